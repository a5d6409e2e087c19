Namespace Global.Pass2023

Public Class PopupCancelEventArgs
    Inherits System.EventArgs

End Class

End Namespace
