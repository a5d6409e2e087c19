Namespace Global.Pass2023

Public Class ChiSquareFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
