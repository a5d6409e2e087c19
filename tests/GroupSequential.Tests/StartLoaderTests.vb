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

    <Fact>
    Public Sub CheckForUpdatesAtEveryStartRunsTheCheckWithoutTouchingTheLicence()
        ' As the Options window saves "check for updates" on, at every start (frequency index 0).
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(31298), StringTable.GetString(31403), "1", True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(31298), StringTable.GetString(135905), "0", True)
        ActivityLog.WriteSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", "0", True)
        Try
            Call New Restart().Start()
            Assert.Equal(CStr(CInt(Today.ToOADate)), ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", ""))
            Assert.Equal(LicenseModel.myLicense.Trial_ExpiredDate, Globals.LicenseStatus.License)
            Assert.False(Globals.LicenseStatus.IsTrial)
            Assert.Equal(Globals.ReportPrefix, Program.MainForm.Text)
        Finally
            ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(31298), StringTable.GetString(31403), "0", True)
        End Try
    End Sub
End Class
