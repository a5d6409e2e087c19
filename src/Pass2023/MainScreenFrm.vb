Imports GroupSequential

Namespace Global.Pass2023

''' <summary>
''' The program's main window, made first at start (which measures the screen's resolution with it):
''' it opens a procedure window by the procedure's number (FormLauncher.OpenWindow). Closing it ends
''' the program through KeyValidator.ExitApplication.
''' </summary>
Public Class MainScreenFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ProcedureNumber As New NumericUpDown With {.Minimum = 0, .Maximum = UBound(Globals.Procs), .Location = New Point(12, 12), .Width = 80}
    Friend WithEvents Btn_Open As New Button With {.Text = "Open", .Location = New Point(100, 10)}

    Public Sub New()
        ClientSize = New Size(300, 48)
        Controls.AddRange(New Control() {ProcedureNumber, Btn_Open})
        AcceptButton = Btn_Open
    End Sub

    Private Sub MainScreenFrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = Globals.ReportPrefix
    End Sub

    Private Sub Btn_Open_Click(sender As Object, e As EventArgs) Handles Btn_Open.Click
        FormLauncher.OpenWindow(CInt(ProcedureNumber.Value))
    End Sub

    Private Sub MainScreenFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Globals.IsClosing Then Exit Sub
        e.Cancel = True
        BeginInvoke(New MethodInvoker(AddressOf KeyValidator.ExitApplication))
    End Sub

End Class

End Namespace
