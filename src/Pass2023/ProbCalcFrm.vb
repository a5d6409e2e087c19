Namespace Global.Pass2023

Public Class ProbCalcFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
