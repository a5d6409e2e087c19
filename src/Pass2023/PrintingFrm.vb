Namespace Global.Pass2023

Public Class PrintingFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
