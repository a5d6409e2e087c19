' Stand-in for the FarPoint spreadsheet grid control (outside library, not served by any registry here).
Namespace FarPoint.Win.Spread
    Public Class FpSpread
        Inherits Control
    End Class
    Public Class SheetView
    End Class
End Namespace
