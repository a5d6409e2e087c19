Module HelpLauncher

    Public Enum HelpTopic
        PurchaseInfo
    End Enum

End Module
