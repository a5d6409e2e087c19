Module ReportTypes

    ''' <summary>Style code of a report field (the decimal or width code the report writers take).</summary>
    Public Enum TextStyle
        None = 0
    End Enum

    ''' <summary>Settings cell of a plot panel: counts, start row and display codes.</summary>
    Public Structure PanelCell
        Dim n As Integer
        Dim N1 As Integer
        Dim L1 As Integer
        Dim R1 As Integer
        Dim R2 As Integer
        Dim K As Integer
        Dim D4 As Integer
        Dim A As Integer
        Dim A1 As Integer
        Dim B As Integer
        Dim P1 As Integer
        Dim P2 As Integer
        Dim PSW As Integer
        Dim YP As Integer
        Dim MeanDiffTest As Integer
        Dim rstart As Integer
        Dim StudyType As Integer
        Dim RocType As Integer
        Dim RocTransType As Integer
        Dim NumColumns As Integer
        Dim NumRocColumns As Integer
    End Structure

End Module
