Imports System.IO
Imports System.Reflection

''' <summary>
''' The program's stored settings and screen helpers. Settings live in one INI-style file under the
''' user's application-data folder at Globals.ProjectPath; reads take a default and a buffer length,
''' writes take a flag that saves the file at once.
''' </summary>
Module ActivityLog

    ''' <summary>
    ''' The storage a setting belongs to. Every level is kept in the one settings file, so a value
    ''' written under one level is read back under another with the same section and key.
    ''' </summary>
    Public Enum LogLevel
        Main
        [Default]
        Normal
        Settings
        UserSettings
        CurrentUser
        Personal
        Common
        Info
        Warning
        dvFILE
    End Enum

    Public Enum OutputKind
        Primary
        Secondary
        Multiple
    End Enum

    ''' <summary>
    ''' Stored and compared as its integer value.
    ''' </summary>
    Public Enum DisplayMode
        [Default]
        Second
        Third
        Fourth
    End Enum

    Private _settings As Dictionary(Of String, Dictionary(Of String, String))
    Private _settingsFile As String

    ''' <summary>
    ''' Opens the settings file under the application-data folder, creating the folder if needed.
    ''' </summary>
    Public Sub Initialize()
        Dim baseDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        _settingsFile = Path.Combine(baseDir, Globals.ProjectPath & ".ini")
        Directory.CreateDirectory(Path.GetDirectoryName(_settingsFile))
        _settings = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(_settingsFile) Then Exit Sub
        Dim section As Dictionary(Of String, String) = Nothing
        For Each line As String In File.ReadAllLines(_settingsFile)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                section = GetSection(line.Substring(1, line.Length - 2))
            ElseIf section IsNot Nothing AndAlso line.Contains("=") Then
                Dim pos As Integer = line.IndexOf("="c)
                section(line.Substring(0, pos)) = line.Substring(pos + 1)
            End If
        Next
    End Sub

    Private Function GetSection(ByVal name As String) As Dictionary(Of String, String)
        If _settings Is Nothing Then Initialize()
        If Not _settings.ContainsKey(name) Then _settings(name) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Return _settings(name)
    End Function

    ''' <summary>
    ''' Returns the stored value, or the default when none is stored; at most maxLength characters.
    ''' </summary>
    Public Function ReadSetting(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal defaultValue As Object, Optional ByVal maxLength As Integer = 500) As String
        Dim value As String = Nothing
        If Not GetSection(section).TryGetValue(key, value) Then value = CStr(defaultValue)
        If value IsNot Nothing AndAlso value.Length > maxLength Then value = value.Substring(0, maxLength)
        Return value
    End Function

    Public Function GetSetting(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal defaultValue As Object, Optional ByVal maxLength As Integer = 500) As String
        Return ReadSetting(level, section, key, defaultValue, maxLength)
    End Function

    Public Function ReadEntry(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal defaultValue As Object, Optional ByVal maxLength As Integer = 500) As String
        Return ReadSetting(level, section, key, defaultValue, maxLength)
    End Function

    ''' <summary>
    ''' Stores the value; with saveNow the file is written at once, otherwise at the next save.
    ''' </summary>
    Public Sub WriteSetting(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        GetSection(section)(key) = CStr(value)
        If saveNow Then FlushEntries()
    End Sub

    Public Sub SaveSetting(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        WriteSetting(level, section, key, value, saveNow)
    End Sub

    Public Sub SaveValue(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        WriteSetting(level, section, key, value, saveNow)
    End Sub

    Public Sub WriteEntry(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        WriteSetting(level, section, key, value, saveNow)
    End Sub

    Public Sub WriteValue(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        WriteSetting(level, section, key, value, saveNow)
    End Sub

    Public Sub EditString(ByVal level As LogLevel, ByVal section As String, ByVal key As String, ByVal value As Object, Optional ByVal saveNow As Boolean = True)
        WriteSetting(level, section, key, value, saveNow)
    End Sub

    ''' <summary>
    ''' Writes every stored setting to the settings file.
    ''' </summary>
    Public Sub FlushEntries()
        If _settings Is Nothing Then Exit Sub
        Dim text As New System.Text.StringBuilder
        For Each section In _settings
            text.AppendLine("[" & section.Key & "]")
            For Each entry In section.Value
                text.AppendLine(entry.Key & "=" & Replace(Replace(entry.Value, vbCr, " "), vbLf, " "))
            Next
        Next
        File.WriteAllText(_settingsFile, text.ToString())
    End Sub

    Public Sub CloseLog()
        FlushEntries()
        _settings = Nothing
    End Sub

    ''' <summary>
    ''' The path of a special folder given by its shell folder number (35 is the common
    ''' application-data folder).
    ''' </summary>
    Public Function OpenDirName(ByVal folderId As Integer) As String
        Return Environment.GetFolderPath(CType(folderId, Environment.SpecialFolder))
    End Function

    ''' <summary>
    ''' The program's major version as text, used in folder names.
    ''' </summary>
    Public Function ShowVersionString(ByVal prefix As String) As String
        Return CStr(Globals.Ver)
    End Function

    ''' <summary>
    ''' Reads the leading number of the text the way Val does.
    ''' </summary>
    Public Function ParseValue(ByVal text As Object) As Double
        Return Val(CStr(text))
    End Function

    Public Function ParseSetting(ByVal text As String) As Double
        Return ToNoDash(text)
    End Function

    ''' <summary>
    ''' The key with its dashes taken out, read as a number the way Val reads it.
    ''' </summary>
    Public Function ToNoDash(ByVal text As String) As Double
        Return Val(Replace(text, "-", ""))
    End Function

    ' Nothing in this program stores what these would load at start (the earlier version's data,
    ' Globals.EqpDBPrevName, is named by hidden strings), so there is nothing to show, flag or
    ' refresh.
    Public Sub VisSetComboCtrl(ByVal text As String, ByVal visible As Boolean)
    End Sub

    Public Sub VisSetCombo2Ctrl(ByVal text As String, ByVal visible As Boolean)
    End Sub

    Public Sub VisSetCombo3Ctrl(ByVal text As String, ByVal visible As Boolean)
    End Sub

    Public Sub ChangeOldFilesFlag()
    End Sub

    Public Sub UpdateEqpData()
    End Sub

    ''' <summary>
    ''' Design sizes are in pixels at the program's reference resolution (Globals.ScaleSettings.XDPI,
    ''' YDPI); these give the size on this screen.
    ''' </summary>
    Public Function ScaleX(ByVal value As Double) As Integer
        With Globals.ScaleSettings
            If .XDPI = 0 Then Return CInt(value)
            Return CInt(value * .ScreenDpi_X / .XDPI)
        End With
    End Function

    Public Function ScaleY(ByVal value As Double) As Integer
        With Globals.ScaleSettings
            If .YDPI = 0 Then Return CInt(value)
            Return CInt(value * .ScreenDpi_Y / .YDPI)
        End With
    End Function

    Public Function ScaleDpi(ByVal value As Double) As Integer
        Return ScaleX(value)
    End Function

    Public Function ScaleForDpi(ByVal value As Double) As Integer
        Return ScaleY(value)
    End Function

    Public Function ScalePixelsWidth(ByVal value As Double) As Integer
        Return ScaleX(value)
    End Function

    Public Function ScalePixelsHeight(ByVal value As Double) As Integer
        Return ScaleY(value)
    End Function

    Public Function ScaledValue(ByVal value As Double) As Integer
        Return ScaleX(value)
    End Function

    Public Function FpPoints(ByVal value As Double) As Integer
        Return ScaleX(value)
    End Function

    Public Function PointsToPixels(ByVal points As Double) As Integer
        Return CInt(points * ScreenDpiY() / 72)
    End Function

    Public Function PixelsToTwips(ByVal pixels As Double) As Integer
        Return CInt(pixels * 1440 / ScreenDpiX())
    End Function

    Private Function ScreenDpiX() As Double
        Return If(Globals.ScaleSettings.ScreenDpi_X > 0, Globals.ScaleSettings.ScreenDpi_X, 96)
    End Function

    Private Function ScreenDpiY() As Double
        Return If(Globals.ScaleSettings.ScreenDpi_Y > 0, Globals.ScaleSettings.ScreenDpi_Y, 96)
    End Function

    ''' <summary>
    ''' A copy of the image resized by factor and, with forDpi, by the screen's scale.
    ''' </summary>
    Public Function CropBitmap(ByVal image As Bitmap, ByVal factor As Double, ByVal forDpi As Boolean) As Bitmap
        If image Is Nothing Then Return Nothing
        Dim w As Double = image.Width * factor, h As Double = image.Height * factor
        If forDpi Then w = ScaleX(w) : h = ScaleY(h)
        Return New Bitmap(image, Math.Max(1, CInt(w)), Math.Max(1, CInt(h)))
    End Function

    Public Sub SetForegroundWindow(ByVal form As Form, ByVal topMost As Boolean)
        form.TopMost = topMost
        form.BringToFront()
        form.Activate()
    End Sub

    Public Sub SetDoubleBuffered(ByVal control As Control, ByVal enabled As Boolean)
        GetType(Control).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(control, enabled, Nothing)
    End Sub

    Public Sub SetDoubleBuff(ByVal control As Control, ByVal enabled As Boolean)
        SetDoubleBuffered(control, enabled)
    End Sub

    ''' <summary>
    ''' Stops (False) or restarts (True) the form's layout while it is being filled.
    ''' </summary>
    Public Sub SetFormRedraw(ByVal form As Form, ByVal redraw As Boolean)
        If redraw Then form.ResumeLayout(True) Else form.SuspendLayout()
    End Sub

    ''' <summary>
    ''' Sizes the form to its scaled design size, restoring the size and tab saved for it.
    ''' </summary>
    Public Sub ResizeForm(ByVal form As Form, ByVal width As Integer, ByVal height As Integer, ByVal minWidth As Integer, ByVal minHeight As Integer, ByRef tabIndex As Integer, ByVal flags As Integer)
        form.MinimumSize = New Size(ScaleX(minWidth), ScaleY(minHeight))
        form.Size = New Size(CInt(Val(ReadSetting(LogLevel.Main, form.Name, "Width", ScaleX(width)))), CInt(Val(ReadSetting(LogLevel.Main, form.Name, "Height", ScaleY(height)))))
        tabIndex = CInt(Val(ReadSetting(LogLevel.Main, form.Name, "Tab", tabIndex)))
    End Sub

    ''' <summary>
    ''' Saves the form's size and the given tab so that ResizeForm restores them.
    ''' </summary>
    Public Sub SaveFormDataPosition(ByVal form As Form, ByVal tabText As String)
        WriteSetting(LogLevel.Main, form.Name, "Width", form.Width, False)
        WriteSetting(LogLevel.Main, form.Name, "Height", form.Height, False)
        WriteSetting(LogLevel.Main, form.Name, "Tab", tabText, True)
    End Sub

    ''' <summary>
    ''' Gives the form its scaled design size at the given position (centred when both are 0) and
    ''' title.
    ''' </summary>
    Public Sub SetupForm(ByVal form As Form, ByVal width As Integer, ByVal height As Integer, ByVal left As Integer, ByVal top As Integer, ByVal title As String)
        form.Size = New Size(ScaleX(width), ScaleY(height))
        If left = 0 And top = 0 Then
            form.StartPosition = FormStartPosition.CenterScreen
        Else
            form.StartPosition = FormStartPosition.Manual
            form.Location = New Point(ScaleX(left), ScaleY(top))
        End If
        If title <> "" Then form.Text = title
    End Sub

    ''' <summary>
    ''' Sets the folder chosen on the options window; with copyFiles the files of the old folder are
    ''' copied into the new one. The first folder is kept where LoadSettings reads it.
    ''' </summary>
    Public Sub ApplyPathSetting1(ByVal folder As String, ByVal copyFiles As Boolean)
        ChangeFolder(Globals.ContinuationState.Path, folder, copyFiles)
        Globals.ContinuationState.LastEntry = folder
        WriteSetting(LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(117055), folder, True)
    End Sub

    Public Sub ApplyPathSetting2(ByVal folder As String, ByVal copyFiles As Boolean)
        ChangeFolder(Globals.PathSetting2, folder, copyFiles)
        Globals.PathSetting2 = folder
    End Sub

    Public Sub ApplyPathSetting3(ByVal folder As String, ByVal copyFiles As Boolean)
        ChangeFolder(Globals.PathSetting3, folder, copyFiles)
        Globals.PathSetting3 = folder
    End Sub

    Private Sub ChangeFolder(ByVal oldFolder As String, ByVal newFolder As String, ByVal copyFiles As Boolean)
        Directory.CreateDirectory(newFolder)
        If Not copyFiles OrElse String.IsNullOrEmpty(oldFolder) OrElse Not Directory.Exists(oldFolder) Then Exit Sub
        For Each oldFile As String In Directory.GetFiles(oldFolder)
            Dim newFile As String = Path.Combine(newFolder, Path.GetFileName(oldFile))
            If Not File.Exists(newFile) Then File.Copy(oldFile, newFile)
        Next
    End Sub

End Module
