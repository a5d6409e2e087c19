Module ChartBuilder

    Public Enum ContourProjectionKind
        ImageOnly
        LinesAndFill
        LinesOnly
    End Enum

    Public Structure DataLimits3DType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure Layout3DStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Enum LightingKind
        DefaultScheme
    End Enum

    Public Enum PlotSubTypeKind
        BarSubType
        LineSubType
        ScatterSubType
    End Enum

    Public Enum PowerDisplayModes
        AsDecimal
        Beta
        Both
        DefaultDisplay
        EntirePower
        Fixed
        High
        Normal
        OneMinusPower
        PassPower1
        Power
        PowerAfterCalculation
        PowerOnly
        RCDisplay
        Rows
        SampleSize
        SampleSizeFromTable
        SinglePower
        SolvingForPower
        Standard
        TruePower
    End Enum

    Public Enum ShowWhenMode
        None
    End Enum

    Public Enum SurfaceColorKind
        RandomFill
    End Enum

    Public Enum SurfaceLineKind
        EqualSpaced
    End Enum

    Public Structure WallStructure
        Dim Placeholder_ As Integer
    End Structure

End Module
