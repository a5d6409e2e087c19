Imports GroupSequential

Namespace Global.Pass2023

''' <summary>
''' A top window whose title, purchase button and Help menu the registration window sets when it is
''' open.
''' </summary>
Public Class Form_RunAnalysis
    Inherits System.Windows.Forms.Form

    Friend WithEvents Btn_Purchase As New Button With {.Location = New Point(12, 36), .AutoSize = True}
    Friend MenuStrip1 As New MenuStrip
    Friend Menu_Help As New ToolStripMenuItem("?")
    Friend WithEvents Menu_Help_PurchaseInfo As New ToolStripMenuItem
    Friend Menu_Help_DemoVideo As New ToolStripMenuItem
    Friend Menu_Help_FeaturesVideo As New ToolStripMenuItem
    Friend Menu_Alpha As New ToolStripMenuItem

    Public Sub New()
        Menu_Help.DropDownItems.AddRange(New ToolStripItem() {Menu_Help_PurchaseInfo, Menu_Help_DemoVideo, Menu_Help_FeaturesVideo})
        MenuStrip1.Items.AddRange(New ToolStripItem() {Menu_Help, Menu_Alpha})
        Controls.AddRange(New Control() {Btn_Purchase, MenuStrip1})
        MainMenuStrip = MenuStrip1
    End Sub

    Private Sub Purchase_Click(sender As Object, e As EventArgs) Handles Btn_Purchase.Click, Menu_Help_PurchaseInfo.Click
        HelpLauncher.ShowHelp(HelpLauncher.HelpTopic.PurchaseInfo)
    End Sub

End Class

End Namespace
