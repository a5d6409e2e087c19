Partial Module BoundaryProbabilityCalculator

    ''' <summary>Text pieces of the spending-row labels: tb a tab, DS the day/month part of an unset date.</summary>
    Private NotInheritable Class T
        Public Const tb As String = vbTab
        Public Const DS As String = "00/00"
    End Class

End Module
