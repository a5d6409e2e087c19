' Handles the options form's title-bar Help button by opening a help web page instead of the
' standard WinForms help mode.
Imports GroupSequential
Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
    Inherits System.Windows.Forms.Form

    Private Sub OnOptionsFormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Dim Topic$ = ""

        Call GroupSequential.ShellHelper.LoadWebPage(Topic, 0)
        ' Cancelling stops WinForms from switching to the question-mark help cursor.
        e.Cancel = True
    End Sub
End Class
End Namespace
