Namespace Global.Pass2023

Public Class OddsRatioFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
