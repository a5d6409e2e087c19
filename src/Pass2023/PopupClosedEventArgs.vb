Namespace Global.Pass2023

Public Class PopupClosedEventArgs
    Inherits System.EventArgs

End Class

End Namespace
