Namespace Global.Pass2023

Public Class Means2SmFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
