Namespace Global.Pass2023

Public Class SigmaFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
