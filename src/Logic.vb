Module Logic

    ''' <summary>
    ''' The texts of the licence activation window and its log lines.
    ''' </summary>
    Public NotInheritable Class C_LicenseManagement
        Public Const cs_ActivationSucceeded As String = "License activated"
        Public Const cs_UninstallSucceeded As String = "License removed"
        Public Const cs_MessageWhenActivate As String = "The license has been activated on this computer."
        Public Const cs_MessageWhenActivateFail As String = "The license could not be activated."
        Public Const cs_MessageWhenUninstall As String = "The license has been removed from this computer."
    End Class

End Module
