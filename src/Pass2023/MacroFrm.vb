Namespace Global.Pass2023

Public Class MacroFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
