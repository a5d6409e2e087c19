Imports GroupSequential

''' <summary>
''' What one run stores comes back at the next start, and the update check ends the way the
''' program's check handles a check it cannot make. A test stores settings the way the program's
''' windows store them and starts again through the program's start.
''' </summary>
<Collection("Program")>
Public Class StartLoaderTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Starts again the way the program starts (My.MyApplication.OnCreateMainForm).</summary>
    Private Class Restart
        Inherits GroupSequential.My.MyApplication
        Public Sub Start()
            OnCreateMainForm()
        End Sub
    End Class

    <Fact>
    Public Sub ReportDefaultsTheSettingsPopupLoggedComeBackAtTheNextStart()
        ' As ToolbarPopupFrm logs its changed values when it closes.
        ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "FooterSize", "11", True)
        ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "SolveFor_Color", CStr(Color.Red.ToArgb), True)
        ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "Highlight_Result_Text", "1", True)
        ActivityLog.WriteEntry(ActivityLog.LogLevel.Settings, "Settings", "PageBreaksBetweenScenario", "1", True)
        Call New Restart().Start()
        Assert.Equal(11, Globals.FooterFontSize)
        Assert.Equal(Color.Red.ToArgb, Globals.SolveForTextColor)
        Assert.Equal(1, Globals.HighlightSolvedForText)
        Assert.Equal(1, Globals.AddPageBreakBetweenScenarios)
    End Sub

    ''' <summary>
    ''' Procedure 861, Options: in the popup, highlighting on and a click on the blue cell of its
    ''' colour drop-down. The popup closes with the drop-down, keeping the colour, which the next start
    ''' reads back; the next click (on File, Save's dialog) passes the program's message loop, which
    ''' still holds the closed drop-down.
    ''' </summary>
    <Fact>
    Public Sub ColourPickedInTheSettingsPopupComesBackAtTheNextStart()
        Dim frm = Program.Open(861)
        frm.Btn_Options.PerformClick()
        Dim popup = CType(CType(frm.popupHelper.Items(0), ToolStripControlHost).Control, Pass2023.ToolbarPopupFrm)
        popup.CheckBox_HighlightSolveFor.Checked = True
        popup.Btn_HighlightSolveForColor.ShowDropDown()
        Dim gallery = CType(popup.Btn_HighlightSolveForColor.popupHelper.Items(0), ToolStripControlHost).Control
        ' The fifth cell of the first row, under the label: blue.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(gallery, {New MouseEventArgs(MouseButtons.Left, 1, 127, 33, 0)})
        Assert.True(popup.IsDisposed)

        ' Mono's message loop hands a mouse press (WM_LBUTTONDOWN) to the last drop-down shown; the
        ' click is posted to the dialog as the user's next one.
        Dim xplat = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI"), msg = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        Dim post = xplat.GetMethod("PostMessage", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        Dim clicked = False
        Program.Answer = Function(f)
                             If clicked Then Return False
                             clicked = True
                             post.Invoke(Nothing, {f.Handle, [Enum].ToObject(msg, &H201), IntPtr.Zero, IntPtr.Zero})
                             post.Invoke(Nothing, {f.Handle, [Enum].ToObject(msg, &H202), IntPtr.Zero, IntPtr.Zero})
                             Return True
                         End Function
        Try
            frm.Menu_Save.PerformClick()
        Finally
            Program.Answer = Nothing
        End Try
        Assert.True(clicked)

        Call New Restart().Start()
        Assert.Equal(Color.Blue.ToArgb, Globals.SolveForTextColor)
    End Sub

    Private Function LastCheck() As String
        Return ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", "")
    End Function

    ''' <summary>
    ''' Procedure 861, Options, the update button: the program's check is not made for a copy that
    ''' is not a running trial, the licence stays as it was, the day is recorded and the version in
    ''' use is shown.
    ''' </summary>
    <Fact>
    Public Sub UpdateButtonRunsTheCheckAndShowsItsOutcome()
        Dim before = Globals.LicenseStatus
        ActivityLog.WriteSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", "0", True)
        Dim frm = Program.Open(861)
        Program.Messages.Clear()
        Program.OpenOptions(frm, Sub(options)
                                     Dim page = options.Btn_Update.Parent
                                     While Not TypeOf page Is TabPage
                                         page = page.Parent
                                     End While
                                     CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                                     options.Btn_Update.PerformClick()
                                     options.Btn_Cancel.PerformClick()
                                 End Sub)
        Assert.Contains(Program.Messages, Function(m) m.StartsWith(Globals.ReportPrefix & " "))
        Assert.Equal(CStr(CInt(Today.ToOADate)), LastCheck())
        Assert.Equal(before.License, Globals.LicenseStatus.License)
        Assert.Equal(before.IsTrial, Globals.LicenseStatus.IsTrial)
        Assert.Equal(before.IsEnabled, Globals.LicenseStatus.IsEnabled)
    End Sub

    ''' <summary>
    ''' "Check for updates" switched on in the Options window (its frequency list is hidden, so the
    ''' first frequency, every start, is kept): the next start runs the check.
    ''' </summary>
    <Fact>
    Public Sub CheckForUpdatesSwitchedOnRunsTheCheckAtTheNextStart()
        Program.OpenOptions(Program.Open(861), Sub(options)
                                                   options.Check_CheckForUpdates.Checked = True
                                                   options.Btn_OK.PerformClick()
                                               End Sub)
        ActivityLog.WriteSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", "0", True)
        Call New Restart().Start()
        Assert.Equal(CStr(CInt(Today.ToOADate)), LastCheck())
        Assert.Equal(LicenseModel.myLicense.Trial_ExpiredDate, Globals.LicenseStatus.License)
    End Sub
End Class
