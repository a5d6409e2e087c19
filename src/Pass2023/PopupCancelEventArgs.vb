Namespace Global.Pass2023

Public Class PopupCancelEventArgs
    Inherits System.EventArgs

    ''' <summary>Set by a handler to keep the popup open.</summary>
    Public Property Cancel As Boolean

End Class

End Namespace
