Imports TXTextControl

Namespace Global.Pass2023

''' <summary>
''' Print layout window: a document laid out with the printing page setup (ArgumentBridge.
''' ApplyPrintingLayout), shown as a white page of that size with the text inside its margins.
''' </summary>
Public Class PrintingFrm
    Inherits System.Windows.Forms.Form

    Friend textControl1 As New TextControl() With {.BorderStyle = BorderStyle.None}
    Private ReadOnly Page As New Panel() With {.BackColor = Color.White, .Location = New Point(20, 20)}
    Friend Viewmode As Integer
    Friend WidthDivide, HeightDivide As Double

    Public Sub New()
        Page.Controls.Add(textControl1)
        Controls.Add(Page)
        AutoScroll = True
        BackColor = SystemColors.AppWorkspace
        Size = New Size(900, 700)
    End Sub

    ' Page sizes and margins are in hundredths of an inch; landscape turns the page.
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        With textControl1
            Dim w As Single = If(.Landscape, .PageSize.Height, .PageSize.Width), h As Single = If(.Landscape, .PageSize.Width, .PageSize.Height)
            Using g As Graphics = CreateGraphics()
                Dim x As Single = g.DpiX / 100, y As Single = g.DpiY / 100
                Page.Size = New Size(CInt(w * x), CInt(h * y))
                .Bounds = Rectangle.FromLTRB(CInt(.PageMargins.Left * x), CInt(.PageMargins.Top * y), CInt((w - .PageMargins.Right) * x), CInt((h - .PageMargins.Bottom) * y))
            End Using
        End With
        MyBase.OnLoad(e)
    End Sub

End Class

End Namespace
