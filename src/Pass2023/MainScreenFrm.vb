Namespace Global.Pass2023

''' <summary>
''' The screen form that the start measures the display's resolution with.
''' </summary>
Public Class MainScreenFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
