' Stand-in for the TX Text Control word-processing control (outside library, not served by any registry here).
Namespace TXTextControl
    Public Class TextControl
        Inherits Control
    End Class
End Namespace
