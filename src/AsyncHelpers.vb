''' <summary>
''' The update check. The Options window's update button starts it, and so does the start when the
''' Options window's "check for updates" is on and its frequency has passed; both run the program's
''' check, ComplianceUpdater.CheckAndReportAsync, which comes back here quietly for the newer-version
''' look-up and then records the day (CompleteCheck). No list of newer versions is part of this
''' program, so that look-up finds none.
''' </summary>
Module AsyncHelpers

    Private Const LastCheck As String = "LastCheck"

    ''' <summary>
    ''' Quiet, it looks up a newer version and finds none. Started by the user, it runs the
    ''' program's check and then shows the version in use.
    ''' </summary>
    Public Async Function RunAsyncCheck(ByVal quiet As Boolean) As Task(Of Boolean)
        If quiet Then Return False
        Await ComplianceUpdater.CheckAndReportAsync()
        MsgBox(Globals.ReportPrefix & " " & My.Application.Info.Version.ToString(), MsgBoxStyle.Information)
        Return False
    End Function

    Public Sub CompleteCheck()
        ActivityLog.WriteSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, LastCheck, CStr(CInt(Today.ToOADate)), True)
    End Sub

    ''' <summary>
    ''' Runs the check at start when it is switched on (Globals.CheckForUpdatesSetting) and the
    ''' frequency the Options window saved (read at start as Globals.ReportDisplayMode, an index into
    ''' Globals.UpdateCheckFreqOptions) has passed since the last check; index 0 checks at every start.
    ''' </summary>
    Public Sub CheckAtStart()
        If Globals.CheckForUpdatesSetting = 0 Then Exit Sub
        Dim last As Date = Date.FromOADate(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, LastCheck, "0")))
        Dim due() As Date = {last, last.AddDays(1), last.AddDays(7), last.AddDays(14), last.AddMonths(1), last.AddMonths(2), last.AddMonths(3), last.AddMonths(6), last.AddYears(1)}
        Dim frequency As Integer = CInt(Globals.ReportDisplayMode)
        If frequency > 0 AndAlso frequency <= UBound(due) AndAlso Today < due(frequency) Then Exit Sub
        Call ComplianceUpdater.CheckAndReportAsync()
    End Sub

End Module
