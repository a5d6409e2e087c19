Imports TXTextControl

Namespace Global.Pass2023

''' <summary>Print layout window: a document laid out with the printing page setup.</summary>
Public Class PrintingFrm
    Inherits System.Windows.Forms.Form

    Friend textControl1 As New TextControl() With {.Dock = DockStyle.Fill}
    Friend Viewmode As Integer
    Friend WidthDivide, HeightDivide As Double

    Public Sub New()
        Controls.Add(textControl1)
    End Sub

End Class

End Namespace
