Module PowerSimulationCalculator

    ''' <summary>
    ''' Working values of one exact equivalence/non-inferiority power case: the design inputs read
    ''' from a parameter column, the cell probabilities derived from them and the power found.
    ''' </summary>
    Public Structure ExactTestState
        Dim Alpha As Double
        Dim Beta As Double
        Dim Power As Double
        Dim Mass As Double
        Dim Energy As Double
        Dim Gain As Double
        Dim Total As Double
        Dim Ratio As Double
        Dim Variance As Double
        Dim Offset As Double
        Dim Sigma As Double
        Dim Shift As Double
        Dim Scale As Double
        Dim Margin As Double
        Dim LowerBound As Double
        Dim UpperBound As Double
        Dim Midpoint As Double
        Dim Residual As Double
        Dim Statistic As Double
        Dim Threshold As Double
        Dim Critical As Double
        Dim Weight As Double
        Dim Mean As Double
        Dim MaxN As Double
        Dim TestCount As Integer
        Dim Iterations As Integer
        Dim SampleCount As Integer
        Dim Flag As Integer
        Dim GroupCount As Integer
    End Structure

    ''' <summary>Report, layout and plot settings of an exact power run as read from the panel.</summary>
    Public Structure ScenarioInput
        Dim Columns As Integer
        Dim Rows As Integer
        Dim Sides As Integer
        Dim Orientation As Integer
        Dim Border As Integer
        Dim Precision As Integer
        Dim Caption As String
        Dim ReportTitle As String
        Dim Subtitle As String
        Dim FileName As String
        Dim TargetName As String
        Dim SourceName As String
        Dim YAxisLabel As String
        Dim XAxisLabel As String
        Dim Units As String
        Dim Legend As String
        Dim Notes As String
        Dim Labels() As String
        Dim ColumnWidths() As Integer
        Dim LabelPosition As Integer
        Dim SymbolSize As Integer
        Dim Shading As Integer
        Dim Decimals As Integer
        Dim MarginLeft As Integer
        Dim MarginRight As Integer
        Dim MarginTop As Integer
        Dim MarginBottom As Integer
        Dim LineWeight As Integer
        Dim FontSize As Integer
        Dim TickCount As Integer
        Dim GridLines As Integer
        Dim ChartWidth As Integer
        Dim Padding As Integer
        Dim PlotType As PanelObjects.PassPlotType
        Dim Chart As PanelObjects.PassChartType
        Dim HeaderText As String
        Dim FooterText As String
    End Structure

End Module
