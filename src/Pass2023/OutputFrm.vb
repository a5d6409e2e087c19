Namespace Global.Pass2023

Public Class OutputFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
