Namespace Global.Pass2023
    ''' <summary>Edits the projection settings of a line estimate: years to go, years shown, base
    ''' year, periods per year and the rate time unit.</summary>
    Class LineEstimationFrm
        Inherits PlotDialog

        Public EstimationType As Integer
        Public Group As Integer
        Public YearsToGo As Integer
        Public DisplayYears As Integer
        Public BaseAnalYear As Integer
        Public PeriodsPerYear As Integer
        Public RateUnitTimes As Double
        Private ReadOnly Fields(4) As NumericUpDown

        Public Sub New()
            Dim table As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 1}
            For i As Integer = 0 To 4
                Fields(i) = New NumericUpDown With {.Dock = DockStyle.Top, .Maximum = 100000, .DecimalPlaces = If(i = 4, 4, 0)}
                table.Controls.Add(Fields(i))
            Next
            Controls.Add(table)
        End Sub

        Public Property ManualEstimationAnalysisCanceled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            Dim v() As Double = {YearsToGo, DisplayYears, BaseAnalYear, PeriodsPerYear, RateUnitTimes}
            For i As Integer = 0 To 4
                Fields(i).Value = CDec(Math.Max(0, Math.Min(100000, v(i))))
            Next
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If Cancelled Then Exit Sub
            YearsToGo = CInt(Fields(0).Value) : DisplayYears = CInt(Fields(1).Value) : BaseAnalYear = CInt(Fields(2).Value)
            PeriodsPerYear = CInt(Fields(3).Value) : RateUnitTimes = CDbl(Fields(4).Value)
        End Sub
    End Class
End Namespace
