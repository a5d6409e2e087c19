Partial Module WinRatioTypes

    ''' <summary>Alternative hypothesis codes of the multi-group tests (the AltHypo field).</summary>
    Public Enum AltHypoCodes
        GreaterThanHypo = 1
        LessThanHypo = 2
        NotEqualHypo = 3
    End Enum

    ''' <summary>Bonferroni choices: none, alpha over the comparisons with the control, or over a given count.</summary>
    Public Enum BonferroniOptions
        None = 0
        Alpha = 1
        SetValue = 2
    End Enum

    Public Enum BonCuts
        BonNone = 0
        BonGroups = 1
        BonMore = 2
    End Enum

    Public Enum Prop1TestCodes
        TwoSample = 0
        PairedSample = 1
    End Enum

    ''' <summary>Win-ratio alternative: right-sided, left-sided, two-sided.</summary>
    Public Enum AltHypoEnum
        GT = 1
        LT = 2
        NE = 3
    End Enum

    Public Enum SolveForEnum
        Power = 1
        SampleSize = 2
    End Enum

    ''' <summary>Standard deviations of a repeated-measures design: how they were entered and the values.</summary>
    <Serializable()>
    Public Structure RM1WaySRType
        Dim SdInput As Integer
        Dim SDType As Integer
        Dim SdPattern As Integer
        Dim SDInputMode As Integer
        Dim SdList As String
        Dim FirstSd As Double
        Dim LastSd As Double
        Dim SdStep As Double
        Dim SDFirst As Double
        Dim SDLast As Double
        Dim Rho As Double
        Dim Sd As FisherTypes.VectorState
        Dim Sigmas As FisherTypes.VectorState
        Dim Covariance(,) As Double
    End Structure

    ''' <summary>Working values of one stratified Wilcoxon-Mann-Whitney calculation; per-stratum arrays run 0 (total) to NumStrata.</summary>
    Public Structure StrataWmwWorkspace
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim SAPType As Integer
        Dim GAPType As Integer
        Dim P1Type As Integer
        Dim N1Type As Integer
        Dim N2Type As Integer
        Dim NumStrata As Integer
        Dim StrataCount As Integer
        Dim Alpha As Double
        Dim Power As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Nh As Double
        Dim NTotal As Double
        Dim Nstr() As Double
        Dim N1str() As Double
        Dim N2str() As Double
        Dim P1str() As Double
        Dim GAPstr() As Double
        Dim PropStr() As Double
    End Structure

End Module
