Namespace Global.Pass2023

Public Class PopupShownEventArgs
    Inherits System.EventArgs

End Class

End Namespace
