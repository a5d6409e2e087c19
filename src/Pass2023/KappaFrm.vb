Namespace Global.Pass2023

Public Class KappaFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
