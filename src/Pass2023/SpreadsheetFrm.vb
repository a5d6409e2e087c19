Namespace Global.Pass2023

Public Class SpreadsheetFrm
    Inherits System.Windows.Forms.Form

End Class

End Namespace
