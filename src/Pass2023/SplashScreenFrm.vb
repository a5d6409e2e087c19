Namespace Global.Pass2023

''' <summary>
''' Shown while the start loads settings, licence data and tables.
''' </summary>
Public Class SplashScreenFrm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        Size = New Size(400, 240)
        BackColor = Color.White
    End Sub

End Class

End Namespace
