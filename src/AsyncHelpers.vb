''' <summary>
''' The check for a newer version of the program. No update service is reachable from the program,
''' so the check finds none; CompleteCheck records the day it ran.
''' </summary>
Module AsyncHelpers

    Public Async Function RunAsyncCheck(ByVal quiet As Boolean) As Task(Of Boolean)
        Await Task.Yield()
        If Not quiet Then MsgBox(Globals.ReportPrefix & " " & My.Application.Info.Version.ToString(), MsgBoxStyle.Information)
        Return False
    End Function

    Public Sub CompleteCheck()
        ActivityLog.WriteSetting(ActivityLog.LogLevel.Main, Globals.CheckForUpdates, "LastCheck", CStr(CInt(Today.ToOADate)), True)
    End Sub

End Module
