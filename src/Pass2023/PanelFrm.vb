Namespace Global.Pass2023

Public Class PanelFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
