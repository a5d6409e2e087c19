' Stand-in for the Nevron chart control (outside library, not served by any registry here).
Namespace Nevron.Chart.WinForm
    Public Class NChartControl
        Inherits Control
    End Class
End Namespace
