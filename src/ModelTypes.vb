Module ModelTypes

    <Serializable()> Public Structure CDetailType
        Dim Estimable() As Integer
        Dim NCols As Integer
        Dim Nrows As Integer
        Dim X(,) As Double
        Dim Rank As Integer
    End Structure

    <Serializable()> Public Structure DensityPoint
        Dim X As Double
        Dim Y As Double
    End Structure

    ''' <summary>An estimate with its lower and upper limits.</summary>
    <Serializable()> Public Structure EffectLimits
        Dim Value As Double
        Dim Lower As Double
        Dim Upper As Double
    End Structure

    <Serializable()> Public Structure LevelPattern
        Dim Pattern() As Double
    End Structure

    <Serializable()> Public Structure LinTestType : Implements ICloneable
        Dim Active As Integer
        Dim C As MixedModelTypes.ContrastType
        Dim L As CDetailType
        Dim Ls As MLLsType
        Dim Name As String
        Dim NumBonferroni As Integer
        Dim SkipLine As Integer

        Dim F As MLFTestType
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MdlModelType : Implements ICloneable
        Dim Cat() As MLCatType
        Dim CatVarIdUsed() As Integer
        Dim COV As MLCovType
        Dim df() As MLDFType
        Dim FormError As String
        Dim H As MixedModelTypes.HypoTestType
        Dim Intercept As Integer
        Dim NoInt As Integer
        Dim NumCatVarIdUsed As Integer
        Dim NumTerms As Integer
        Dim NumXs As Integer
        Dim NumXVars As Integer
        Dim OutModel As String
        Dim Terms() As MTermType
        Dim Vars() As PanelObjects.FactorType
        Dim VLab() As String
        Dim XLab() As String
        Dim XLab1() As String
        Dim XLab2() As String

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MLCatType
        Dim C() As Object
        Dim NumC As Integer
        Dim RefIndex As Integer
        Dim CI() As Integer
        Dim CIS() As Integer
    End Structure

    <Serializable()> Public Structure MLCovType
        Dim CovVarId() As Integer
        Dim NumCombos As Integer
        Dim NumCovVars As Integer
        Dim Value(,) As Double
    End Structure

    <Serializable()> Public Structure MLDFType : Implements ICloneable
        Dim Active As Integer
        Dim GUid As Integer
        Dim Label As String
        Dim LSMean() As LinTestType
        Dim Lvl() As Integer
        Dim NameVars() As String
        Dim NumVars As Integer
        Dim SubjectType() As Integer
        Dim V As MLVarCCType
        Dim VarId() As Integer

        Dim Term As Integer
        Dim Type As Integer
        Dim NameLevels() As String
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MLFTestType
        Dim DenDF As Double
        Dim ProbLevel As Double
        Dim NumDF As Double
        Dim Value As Double
    End Structure

    <Serializable()> Public Structure MLLsType
        Dim Alpha As Double
        Dim Label As String
        Dim Mean As Double
        Dim SE As Double
    End Structure

    <Serializable()> Public Structure MLTestInfoType
        Dim BaseId() As Integer
        Dim CType_Renamed() As Integer
        Dim NumLevels() As Integer
        Dim NumTests As Integer
        Dim NumVars As Integer
        Dim V1 As Integer
        Dim V2 As Integer
        Dim VarId() As Integer
        Dim Level2 As Integer
    End Structure

    <Serializable()> Public Structure MLVarCCType : Implements ICloneable
        Dim ClassLvl() As Integer
        Dim ClassVarId() As Integer
        Dim ContinuousVarId() As Integer
        Dim NumClassVars As Integer
        Dim NumContinuousVars As Integer
        Dim NumLevels As Integer

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MTermType : Implements ICloneable
        Dim df() As Integer
        Dim NameCase As String
        Dim NumDF As Integer
        Dim NumVars As Integer
        Dim Test(,) As LinTestType
        Dim Test0 As LinTestType
        Dim TestInfo As MLTestInfoType
        Dim Trm As Integer
        Dim TrmUsed As Integer
        Dim Type As Integer
        Dim V As MLVarCCType
        Dim VarId() As Integer
        Dim Name As String
        Dim Active As Integer
        Dim Order As Integer
        Dim NumSubTerms As Integer
        Dim SubTerms() As Integer
        Dim NumTestVar1 As Integer
        Dim NumTestVar2 As Integer
        Dim DDiff() As Integer
        Dim DDiffCombo() As Integer
        Dim Factor() As Integer
        Dim InputLabel As String
        Dim Lab() As String
        Dim Label As String
        Dim LabelNoStar As String
        Dim LabExt() As String
        Dim NumDDiffs As Integer
        Dim NumFactors As Integer
        Dim NumLevels As Integer
        Dim NumLevelsExt As Integer
        Dim Pattern() As Double
        Dim PatternExt() As Double
        Dim TrmMdlF As Integer
        Dim Input_Renamed As Integer
        Dim List As String
        Dim NumItems As Integer
        Dim Item() As Double
        Dim VarNum() As Integer

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure ProbabilityResult
        Dim Table As PanelObjects.ProbabilityState
        Dim Counts As PanelObjects.ProbabilityState
        Dim Proportions As PanelObjects.ProbabilityState
        Dim n As PanelObjects.ProbabilityState
        Dim EffectSize As EffectLimits
        Dim Alpha As Double
        Dim BestEffect As Double
        Dim BestPower As Double
        Dim ConstrainedP1 As Double
        Dim ConstrainedP2 As Double
        Dim Difference As Double
        Dim Difference0 As Double
        Dim Epsilon As Double
        Dim IotaLimit As Double
        Dim LogP1 As Double
        Dim LogP2 As Double
        Dim LogQ1 As Double
        Dim LogQ2 As Double
        Dim ObservedStatistic As Double
        Dim OddsRatio As Double
        Dim OddsRatio0 As Double
        Dim OddsRatioRelativeRiskRatioROR As Double
        Dim Or12 As Double
        Dim P1 As Double
        Dim P1Hat As Double
        Dim P2 As Double
        Dim P2Hat As Double
        Dim Parameter5 As Double
        Dim Parameter6 As Double
        Dim Probability As Double
        Dim Rate1 As Double
        Dim Rate2 As Double
        Dim RateP1_P2 As Double
        Dim Ratio As Double
        Dim Ratio0 As Double
        Dim RatioBound As Double
        Dim Statistic As Double
        Dim TableProbability As Double
        Dim TailProbability As Double
        Dim ZeroAdjustment As Double
        Dim z As Double
        Dim ErrorCode As Integer
        Dim GridPoints As Integer
        Dim Method As Integer
        Dim Passes As Integer
        Dim StatisticType As Integer
        Dim TestType As Integer
        Dim WarningCode As Integer
        Dim ZeroMode As Integer
        Dim iMethod As Integer
    End Structure

    <Serializable()> Public Structure SectionResults
        Dim Table As FisherTypes.Parameters
        Dim CellCounts As FisherTypes.Parameters
        Dim BcaLimits As ConfidenceLimitTypes.ConLimType
        Dim BcaLogLimits As ConfidenceLimitTypes.ConLimType
        Dim BootFiellerLimits As ConfidenceLimitTypes.ConLimType
        Dim DeltaLimits As ConfidenceLimitTypes.ConLimType
        Dim FiellerLimits As ConfidenceLimitTypes.ConLimType
        Dim PercentileLimits As ConfidenceLimitTypes.ConLimType
        Dim RobinsLimits As ConfidenceLimitTypes.ConLimType
        Dim CellA As Double
        Dim CellB As Double
        Dim CellC As Double
        Dim CellD As Double
        Dim Events1 As Double
        Dim Events2 As Double
        Dim NonEvents1 As Double
        Dim NonEvents2 As Double
        Dim Successes1 As Double
        Dim Successes2 As Double
        Dim Failures1 As Double
        Dim Failures2 As Double
        Dim SuccessTotal As Double
        Dim FailureTotal As Double
        Dim TotalSuccesses As Double
        Dim TotalFailures As Double
        Dim TotalEvents As Double
        Dim TotalNonEvents As Double
        Dim GrandTotal As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NTotal As Double
        Dim TotalN As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim PooledP As Double
        Dim PooledProportion As Double
        Dim Proportion2 As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim ZValue As Double
        Dim Limits1 As ConfidenceLimitTypes.ConLimType
        Dim Limits2 As ConfidenceLimitTypes.ConLimType
        Dim Limits3 As ConfidenceLimitTypes.ConLimType
        Dim Limits4 As ConfidenceLimitTypes.ConLimType
        Dim Limits5 As ConfidenceLimitTypes.ConLimType
        Dim Limits6 As ConfidenceLimitTypes.ConLimType
        Dim Limits7 As ConfidenceLimitTypes.ConLimType
        Dim Limits20 As ConfidenceLimitTypes.ConLimType
        Dim Limits120 As ConfidenceLimitTypes.ConLimType
        Dim LimitsMethod5 As ConfidenceLimitTypes.ConLimType
        Dim LimitsMethod6 As ConfidenceLimitTypes.ConLimType
        Dim LimitsMethod19 As ConfidenceLimitTypes.ConLimType
        Dim LimitsMethod119 As ConfidenceLimitTypes.ConLimType
        Dim LimitsMethod219 As ConfidenceLimitTypes.ConLimType
        Dim Proportion1 As Double
    End Structure

    Public Structure SegmentBlock
        Dim Placeholder_ As Integer
    End Structure
End Module
