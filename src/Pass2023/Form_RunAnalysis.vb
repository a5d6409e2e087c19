Imports GroupSequential

Namespace Global.Pass2023

''' <summary>
''' The program's main window: it opens a procedure window by the procedure's number and carries the
''' title, purchase button and Help menu that the registration window sets. Closing it ends the
''' program through KeyValidator.ExitApplication.
''' </summary>
Public Class Form_RunAnalysis
    Inherits System.Windows.Forms.Form

    Friend WithEvents ProcedureNumber As New NumericUpDown With {.Minimum = 0, .Maximum = 9999, .Location = New Point(12, 40), .Width = 80}
    Friend WithEvents Btn_Open As New Button With {.Text = "Open", .Location = New Point(100, 38)}
    Friend WithEvents Btn_Purchase As New Button With {.Location = New Point(190, 38), .AutoSize = True}
    Friend MenuStrip1 As New MenuStrip
    Friend Menu_Help As New ToolStripMenuItem("Help")
    Friend WithEvents Menu_Help_PurchaseInfo As New ToolStripMenuItem("Purchase")
    Friend Menu_Help_DemoVideo As New ToolStripMenuItem("Demo")
    Friend Menu_Help_FeaturesVideo As New ToolStripMenuItem("Features")
    Friend Menu_Alpha As New ToolStripMenuItem("Alpha")

    Public Sub New()
        Text = Globals.ReportPrefix
        ClientSize = New Size(480, 120)
        Btn_Purchase.Text = Menu_Help_PurchaseInfo.Text
        Menu_Help.DropDownItems.AddRange(New ToolStripItem() {Menu_Help_PurchaseInfo, Menu_Help_DemoVideo, Menu_Help_FeaturesVideo})
        MenuStrip1.Items.AddRange(New ToolStripItem() {Menu_Help, Menu_Alpha})
        Controls.AddRange(New Control() {ProcedureNumber, Btn_Open, Btn_Purchase, MenuStrip1})
        MainMenuStrip = MenuStrip1
        AcceptButton = Btn_Open
    End Sub

    Private Sub Btn_Open_Click(sender As Object, e As EventArgs) Handles Btn_Open.Click
        FormLauncher.OpenWindow(CInt(ProcedureNumber.Value))
    End Sub

    Private Sub Purchase_Click(sender As Object, e As EventArgs) Handles Btn_Purchase.Click, Menu_Help_PurchaseInfo.Click
        HelpLauncher.ShowHelp(HelpLauncher.HelpTopic.PurchaseInfo)
    End Sub

    Private Sub Form_RunAnalysis_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Globals.IsClosing Then Exit Sub
        e.Cancel = True
        BeginInvoke(New MethodInvoker(AddressOf KeyValidator.ExitApplication))
    End Sub

End Class

End Namespace
