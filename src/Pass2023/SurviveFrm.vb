Namespace Global.Pass2023

Public Class SurviveFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
