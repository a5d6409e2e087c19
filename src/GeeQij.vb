''' <summary>
''' Input forms of the GEE design's within-subject layout (panel values 0 to 7).
''' </summary>
Public Enum GeeQij
    None = 0
    IM = 1
    SS = 2
    MIX = 3
    Matrix = 4
    Cost = 5
    Metric = 6
    Covars = 7
End Enum
