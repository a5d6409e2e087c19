''' <summary>
''' Hands web addresses and help pages to the system's default program.
''' </summary>
Module ShellHelper

    Public Sub StartWebSite(ByVal address As String, ByVal windowStyle As Integer)
        Try
            Process.Start(If(address.Contains("://"), address, "http://" & address))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub LoadWebPage(ByVal page As String, ByVal windowStyle As Integer)
        StartWebSite(page, windowStyle)
    End Sub

    ' Nothing is left behind by the pages handed on, so there is nothing to remove at exit.
    Public Sub Cleanup()
    End Sub

End Module
