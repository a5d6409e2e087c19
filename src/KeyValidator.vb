' Runs the application's startup sequence in a fixed order while a splash screen and wait cursor
' are shown. It sets the license expiry and DPI scaling, builds the user data and binary folder
' paths, then loads files, defaults and locale separators into shared Globals and ConfigValues
' state. Next it loads and validates the license and shows the registration form when the license
' status calls for it. It then initialises the plotting, database and output subsystems. Each
' later step reads paths and settings written by the earlier ones, so the order of calls matters.
Partial Module KeyValidator

    Public Sub RunStartup()

        Dim binPath As String
        Dim dir1 As String
        Dim expiryDay As Integer
        Dim expiryMonth As Integer = 5
        expiryDay = 4
        Dim expiryYear As Integer = 2023

        ' The expiry is kept as an OLE Automation date, a Double counting days, built from the
        ' three integers above.
        With Globals.LicenseStatus
            .Expiry = DateSerial(expiryYear, expiryMonth, expiryDay).ToOADate
        End With

        ' 120 is the reference DPI on both axes. The ratios below compare the live screen DPI
        ' against it.
        Globals.ScaleSettings.XDPI = 120
        Globals.ScaleSettings.YDPI = 120
        ' The Graphics object comes from the main form only to read the screen DPI, and the Using
        ' block disposes it straight after.
        Using dpiGraphics As System.Drawing.Graphics = My.Forms.MainScreenFrm.CreateGraphics()
            Globals.ScaleSettings.ScreenDpi_X = dpiGraphics.DpiX
            Globals.ScaleSettings.ScreenDpi_Y = dpiGraphics.DpiY
        End Using

        ' Worked example: a 96 DPI screen gives 1.03 * 96 / 120 = 0.824, and a 120 DPI screen
        ' gives 1.03.
        Globals.ScaleSettings.XScreenToPrinterResol = 1.03 * Globals.ScaleSettings.ScreenDpi_X / Globals.ScaleSettings.XDPI
        Globals.ScaleSettings.YScreenToPrinterResol = 1.03 * Globals.ScaleSettings.ScreenDpi_Y / Globals.ScaleSettings.YDPI

        ' The flag is only ever set to True here, when either axis differs from 120. It is never
        ' cleared.
        If (Globals.ScaleSettings.ScreenDpi_X <> Globals.ScaleSettings.XDPI) Or (Globals.ScaleSettings.ScreenDpi_Y <> Globals.ScaleSettings.YDPI) Then Globals.ScaleSettings.DpiResolutionNonStandard = True

        FormLauncher.ShowWaitCursor()
        DataFileUtils.CenterFormOnScreen(My.Forms.SplashScreenFrm)
        My.Forms.SplashScreenFrm.Show()

        ' Pumping messages here lets the splash screen paint before the long work below blocks the
        ' UI thread.
        Application.DoEvents()
        Globals.Mode = Globals.PlotMode.Secondary
        Globals.ReportPrefix = My.Application.Info.AssemblyName
        Globals.Ver = 7
        Globals.Iter = 30

        Dim dirFile = StringTable.GetResourceString(273781) & Globals.ReportPrefix

        Globals.ProjectPath = StringTable.GetResourceString(273794) & dirFile
        ActivityLog.Initialize()

        With Globals.LicenseStatus
            ' Key, Proxy and Server are read by the same call with the same first, second and
            ' fourth arguments. Only the third resource string differs between them.
            .Key = PromptDialog.Init(3, StringTable.GetResourceString(273811), StringTable.GetResourceString(273826), StringTable.GetResourceString(273855))
        End With

        With Globals.LicenseStatus
            .Proxy = PromptDialog.Init(3, StringTable.GetResourceString(273811), StringTable.GetResourceString(273870), StringTable.GetResourceString(273855))
        End With

        With Globals.LicenseStatus
            .Server = PromptDialog.Init(3, StringTable.GetResourceString(273811), StringTable.GetResourceString(273887), StringTable.GetResourceString(273855))
        End With

        FormLauncher.ShowWaitCursor()
        dir1 = ActivityLog.OpenDirName(35)

        ' When no stored directory name is returned, the user is prompted for one. A message is
        ' shown if that answer is also empty.
        If dir1 = "" Then
            dir1 = PromptDialog.Init(4, "", StringTable.GetResourceString(273910), "")

            If dir1 = "" Then MsgBox(StringTable.GetResourceString(273939))
        End If

        SeriesSpecParser.MakeDirectories(dir1)
        FormLauncher.ShowWaitCursor()
        Globals.WinDir = dir1 & StringTable.GetResourceString(274002)

        ' Each base folder is created if it is missing before the per-version subpath is added.
        ' Only the base folder is created here.
        If Not FileNameHelper.FolderExists(Globals.WinDir) Then FileNameHelper.CreateFolder(Globals.WinDir)

        ' The suffix joins the first character of ReportPrefix with the version string that
        ' ActivityLog returns for that prefix.
        Globals.WinDir = Globals.WinDir & Left(Globals.ReportPrefix, 1) & StringTable.GetResourceString(274033) & ActivityLog.ShowVersionString(Globals.ReportPrefix) & StringTable.GetResourceString(274042)

        Globals.VFDir = dir1 & StringTable.GetResourceString(274051)

        If Not FileNameHelper.FolderExists(Globals.VFDir) Then FileNameHelper.CreateFolder(Globals.VFDir)

        Globals.VFDir = Globals.VFDir & Left(Globals.ReportPrefix, 1) & StringTable.GetResourceString(259206) & ActivityLog.ShowVersionString(Globals.ReportPrefix) & StringTable.GetResourceString(274042)
        ' DataFolder is given the same per-version path as VFDir.
        Globals.DataFolder = Globals.VFDir

        ' LoadLicense runs before myStr is rewritten on the next line, so the replacement acts on
        ' whatever that call leaves in myStr.
        LoadLicense()
        Globals.myStr = Replace(Globals.myStr, StringTable.GetResourceString(274074), LCase(Replace(Globals.ReportPrefix, StringTable.GetResourceString(71756), StringTable.GetResourceString(168505))))
        Globals.EqpDBPrevName = StringTable.GetResourceString(274089) & Replace(Globals.ReportPrefix, StringTable.GetResourceString(71756), StringTable.GetResourceString(87980))
        binPath = My.Application.Info.DirectoryPath
        SeriesSpecParser.MakeDirectories(binPath)
        ' The resource string is searched for in the uppercased install path. The result is stored
        ' as a Boolean.
        Globals.pDirType = InStr(UCase(binPath), StringTable.GetResourceString(274148)) > 0
        FormLauncher.ShowWaitCursor()
        Globals.HelpUrl = binPath
        Globals.BinDir2 = Globals.HelpUrl & StringTable.GetResourceString(274169)
        Globals.BinDir = Globals.HelpUrl & StringTable.GetResourceString(274224)
        Globals.VFBinDir = Globals.HelpUrl & StringTable.GetResourceString(23199) & Globals.ReportPrefix & StringTable.GetResourceString(274233)
        ActivityLog.VisSetComboCtrl("", False)
        ActivityLog.ChangeOldFilesFlag()
        ActivityLog.VisSetCombo2Ctrl("", False)
        ActivityLog.VisSetCombo3Ctrl("", False)
        FormLauncher.ShowWaitCursor()
        LogWriter.VisLoadFiles(False)
        LogWriter.LoadArr(Globals.AvailableVariables, False)
        FormLauncher.ShowWaitCursor()
        ActivityLog.UpdateEqpData()
        FormLauncher.ShowWaitCursor()
        LogWriter.LoadDefaults()
        ConfigValues.NumberInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Globals.DecimalSepLocal = ConfigValues.NumberInfo.NumberDecimalSeparator
        ConfigValues.DateInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        ConfigValues.ListSepLocal = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator

        ' The list separator is only changed when it clashes with the decimal separator. Only the
        ' three listed decimal separators are remapped, and any other value is left as it is.
        If ConfigValues.ListSepLocal = Globals.DecimalSepLocal Then

            Select Case Globals.DecimalSepLocal

                Case StringTable.GetResourceString(87409)
                    ConfigValues.ListSepLocal = StringTable.GetResourceString(39637)

                Case StringTable.GetResourceString(39637)
                    ConfigValues.ListSepLocal = StringTable.GetResourceString(86663)

                Case StringTable.GetResourceString(86663)
                    ConfigValues.ListSepLocal = StringTable.GetResourceString(39637)

            End Select

        End If

        ' The raw command line is saved before Initialize and the table loading that follow.
        Globals.SysStartCmdLine = Command()
        FormLauncher.ShowWaitCursor()
        Initialize()
        FormLauncher.ShowWaitCursor()

        ResourceTableLoader.LoadTables()
        FormLauncher.ShowWaitCursor()
        ' The license data is loaded, validated and its registration refreshed before
        ' LicenseStatus is tested below.
        LoadLicenseData(0, Globals.LicenseStatus)
        ValidateLicense(Globals.LicenseStatus)
        RefreshRegistration()

        ' The registration form is shown when the license is not a trial or is not enabled. The
        ' splash screen is closed first and reopened afterwards, so the dialog is not hidden
        ' behind it.
        If Not Globals.LicenseStatus.IsTrial Or Not Globals.LicenseStatus.IsEnabled Then

            My.Forms.SplashScreenFrm.Close()
            Application.DoEvents()
            DataFileUtils.CenterFormOnScreen(My.Forms.RegistrationFrm)
            My.Forms.RegistrationFrm.ShowRegistration()
            DataFileUtils.CenterFormOnScreen(My.Forms.SplashScreenFrm)
            My.Forms.SplashScreenFrm.Show()
            Application.DoEvents()

        End If

        FormLauncher.ShowWaitCursor()
        ' The symbol, plot-layout, database and palette setup runs only after the license step,
        ' and LoadSettings comes after all of it.
        ArrowRenderer.InitializeSymbolTables()
        PlotSerializer.InitializeHeaders()
        PlotSerializer.InitializeColumns()
        PlotSerializer.InitializeRows()
        PlotSerializer.InitializeStyles()
        PlotSerializer.InitializeFormats()
        PlotSerializer.InitializeTemplates()
        PlotSerializer.InitializeDefaults()
        FormLauncher.ShowWaitCursor()
        Globals.AlarmDB.Setup(0)
        Globals.ReportDB.Setup()
        PlotDrawing.InitializePresets()
        PlotDrawing.BuildPalettes()
        PlotDrawing.BuildFills()
        PlotDrawing.BuildDefaultLines()
        Globals.SchemaDB.Setup()
        Globals.ClsCDB.Setup()
        LoadSettings()
        FormLauncher.ShowWaitCursor()
        Application.DoEvents()

        ConfigGroup.Initialize()
        ' The first output state slot is reset before InitializeOutputs runs.
        Globals.OutputState(0) = 0
        ArgumentBridge.InitializeOutputs()
        Application.DoEvents()
        FormLauncher.ShowWaitCursor()
        ' This is the last startup step, run after every subsystem above has been initialised.
        AsyncHelpers.CheckAtStart()

    End Sub

End Module
