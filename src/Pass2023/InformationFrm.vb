Imports GroupSequential

Namespace Global.Pass2023

''' <summary>Small window beside an output window that shows the last problem message of a run.</summary>
Public Class InformationFrm
    Inherits System.Windows.Forms.Form

    Private ReadOnly InfoText As New TextBox() With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Size = New Size(320, 160)
        Controls.Add(InfoText)
    End Sub

    ''' <summary>Shows Globals.LastMessage at the top right of the output window; with no message it stays hidden.</summary>
    Friend Sub ShowInfoFrm(ByVal outputForm As OutputFrm)
        If String.IsNullOrEmpty(Globals.LastMessage) Then
            Hide()
            Exit Sub
        End If
        InfoText.Text = Globals.LastMessage
        If outputForm IsNot Nothing Then
            Owner = outputForm
            Location = New Point(outputForm.Right - Width - 20, outputForm.Top + 60)
        End If
        Show()
    End Sub

End Class

End Namespace
