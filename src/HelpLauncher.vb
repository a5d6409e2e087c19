Module HelpLauncher

    Public Enum HelpTopic
        PurchaseInfo
    End Enum

    ''' <summary>
    ''' Opens the program's help (Globals.HelpFile, else the help folder Globals.HelpUrl) at the
    ''' topic.
    ''' </summary>
    Public Sub ShowHelp(ByVal topic As HelpTopic)
        Dim helpPath As String = If(String.IsNullOrEmpty(Globals.HelpFile), Globals.HelpUrl, Globals.HelpFile)
        ShellHelper.LoadWebPage(helpPath & "#" & topic.ToString(), 0)
    End Sub

End Module
