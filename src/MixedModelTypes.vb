Module MixedModelTypes

    <Serializable()> Public Structure ContrastType
        Dim NumVars As Integer
        Dim V() As ModelTypes.CDetailType
    End Structure

    <Serializable()> Public Structure HypoTestType
        Dim DMat(,) As Double
        Dim Levels() As Integer
        Dim Mu(,) As Integer
        Dim NumDfs As Integer
        Dim NumMuCols As Integer
        Dim NumMuRows As Integer
        Dim VarId() As Integer
        Dim Vars() As PanelObjects.FactorType
    End Structure

    <Serializable()> Public Structure MxM_ComboType
        Dim Group() As Integer
        Dim Mean(,) As Double
        Dim Subject() As MxM_YType
    End Structure

    <Serializable()> Public Structure MxM_DataType
        Dim i() As Integer
        Dim Perm As Integer
        Dim X() As Double
        Dim Row As Integer
        Dim Tm As Double
    End Structure

    <Serializable()> Public Structure MxM_DerivType
        Dim Prec As Double
    End Structure

    <Serializable()> Public Structure MxM_DEType
        Dim Inheritance As Double
        Dim MaxIters As Integer
        Dim MaxObj As Double
        Dim MinIters As Integer
        Dim MinObj As Double
        Dim Mutate As Double
        Dim Mutate1 As Double
        Dim MutDecrease As Double
        Dim NumIndPerParm As Integer
        Dim NumInitialPool As Integer
        Dim NumSupers As Integer
        Dim Time As Double
    End Structure

    <Serializable()> Public Structure MxM_GGrpType
        Dim G(,) As Double
        Dim GOkay As Integer
        Dim ParmG() As Double
    End Structure

    <Serializable()> Public Structure MxM_GMatrixType : Implements ICloneable
        Dim GUid As Integer
        Dim X(,) As Double

        Dim NumVars As Integer
        Dim Var() As MxM_IdLevelType
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_GnzType
        Dim NonZero() As MxM_NonZeroType
        Dim NumNonZero As Integer
        Dim MaxNZ As Integer
    End Structure

    <Serializable()> Public Structure MxM_GrType : Implements ICloneable
        Dim GD() As MxM_GMatrixType
        Dim GDim As Integer
        Dim Gnz As MxM_GnzType
        Dim GroupVar As MxM_VarType
        Dim Grp() As MxM_GGrpType
        Dim GU() As MxM_GUType
        Dim IStart As Integer
        Dim iStructure As Integer
        Dim N As Integer
        Dim NumGrpLevels As Integer
        Dim NumGU As Integer
        Dim NumGUDiag As Integer
        Dim OffDiag As Integer

        Dim MaxG As Integer
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_GUType
        Dim Name As String
        Dim NumTrms As Integer
        Dim Trm() As MxM_GMatrixType
        Dim GroupVar As MxM_VarType
    End Structure

    <Serializable()> Public Structure MxM_GVType
        Dim Total As Integer
        Dim Used As Integer
    End Structure

    <Serializable()> Public Structure MxM_HatType
        Dim Eps As Double
        Dim H(,) As Double
        Dim N As Integer
    End Structure

    <Serializable()> Public Structure MxM_IdLevelType
        Dim Id As Integer
        Dim Level As Integer
    End Structure

    <Serializable()> Public Structure MxM_LevelType
        Dim Level() As Integer
    End Structure

    <Serializable()> Public Structure MxM_MdlDataType
        Dim BaselineMean As Double
        Dim ColLevel() As MxM_LevelType
        Dim Combo() As MxM_ComboType
        Dim grp() As MxM_VcGrpType
        Dim GrpFactor As Integer
        Dim MaxActiveTerm As Integer
        Dim Mean(,,,) As Double
        Dim MeansIn As String
        Dim MeansMatrix As Integer
        Dim MultipleDDiffTerm As Integer
        Dim NArray() As MxM_NArrayType
        Dim NumCols As Integer
        Dim NumDDiffCombos As Integer
        Dim NumNArrays As Integer
        Dim NumRows As Integer
        Dim NumSubjects() As Integer
        Dim NumTerms As Integer
        Dim NumTermsUsed As Integer
        Dim NumVCGrps As Integer
        Dim RowLevel() As MxM_LevelType
        Dim Term() As ModelTypes.MTermType
        Dim TermUsed() As ModelTypes.MTermType
        Dim Tm() As Double
        Dim TMin As Double
        Dim VCIn As String
    End Structure

    <Serializable()> Public Structure MxM_MDLType
        Dim GroupVar As MxM_VarType
        Dim Intercept As Integer
        Dim iStructure As Integer
        Dim MaxOrder As Integer
        Dim Mdl As String
        Dim NumTerms As Integer
        Dim OutModel As String
        Dim Terms() As MxM_RTermType
        Dim SubjectVar As Integer
    End Structure

    <Serializable()> Public Structure MxM_MinType
        Dim Maximum As Double
        Dim Minimum As Double
    End Structure

    <Serializable()> Public Structure MxM_MRType
        Dim BaseModel As ModelTypes.MdlModelType
        Dim ColIndex() As Integer
        Dim CrossVarStart As Integer
        Dim Factors() As PanelObjects.FactorType
        Dim FirstVar As Integer
        Dim GV As MxM_GVType
        Dim LastCol As Integer
        Dim LastVar As Integer
        Dim Mdl As ModelTypes.MdlModelType
        Dim ModelData As ModelTypes.MdlModelType
        Dim MVars() As PanelObjects.FactorType
        Dim NumCols As Integer
        Dim NumD As Integer
        Dim NumFactors As Integer
        Dim NumFixedFactors As Integer
        Dim NumIndex As Integer
        Dim NumMV As Integer
        Dim NumPages As Integer
        Dim NumPredictors As Integer
        Dim NumRows As Integer
        Dim NumVars As Integer
        Dim OffsetMap(,) As Integer
        Dim PageMap(,) As Integer
        Dim PageOffset As Integer
        Dim StartRow As Integer
        Dim VarInfo As ModelTypes.MdlModelType
        Dim VarOffset As Integer
        Dim Ytot As Double
    End Structure

    <Serializable()> Public Structure MxM_NArrayType
        Dim N() As Integer
    End Structure

    <Serializable()> Public Structure MxM_NonZeroType
        Dim GCol As Integer
        Dim GRow As Integer
        Dim GUid As Integer
    End Structure

    <Serializable()> Public Structure MxM_NrType
        Dim Azero As Double
        Dim BestInd As Integer
        Dim BestLike As Double
        Dim Lambda As Double
        Dim LastLike As Double
        Dim Likelihood As Double
        Dim MaxFSIters As Integer
        Dim MaxNRIters As Integer
        Dim SumInc As Double
        Dim SumLikeInc As Double
        Dim SumParms As Double
    End Structure

    <Serializable()> Public Structure MxM_ParmRType
        Dim Grp() As MxM_RpGrpType
        Dim NGrps As Integer
        Dim Rp As MxM_RepeatedType
    End Structure

    <Serializable()> Public Structure MxM_PermType
        Dim Grp() As Integer
        Dim RMat(,) As Double
    End Structure

    <Serializable()> Public Structure MxM_PListType
        Dim Component As Integer
        Dim CType_Renamed As Integer
        Dim FormR As Integer
        Dim grp As Integer
        Dim Parm As Integer
        Dim Value As Double
        Dim Name As String
        Dim DiagType As Integer
        Dim Pattern As Integer
        Dim Hetero As Integer
        Dim Guid1 As Integer
        Dim Guid2 As Integer
    End Structure

    <Serializable()> Public Structure MxM_PmatType : Implements ICloneable
        Dim H1rs As Double
        Dim Hessian As Double
        Dim Hrs2(,) As Double
        Dim Hrs3(,) As Double
        Dim Q(,) As Double
        Dim S(,) As Double
        Dim TrVVrVVs As Double
        Dim VVrs(,) As Double
        Dim VVrsV(,) As Double
        Dim VVrVVs(,) As Double
        Dim VVrVVsV(,) As Double
        Dim H2rs As Double
        Dim H3rs As Double

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_PoolSubjectType
        Dim Ni As Integer
        Dim VI(,) As Double
    End Structure

    <Serializable()> Public Structure MxM_PoolType : Implements ICloneable
        Dim Azero As Double
        Dim B() As Double
        Dim EVE As Double
        Dim GOkay As Integer
        Dim GR() As MxM_GrType
        Dim Hy As MxM_SData2Type
        Dim Likelihood As Double
        Dim LikeTrouble As Integer
        Dim LnV As Double
        Dim NumB As Integer
        Dim NumPerms As Integer
        Dim NumRepeated As Integer
        Dim ParmR() As MxM_ParmRType
        Dim Perm() As MxM_PermType
        Dim RAllDiag As Integer
        Dim RDim As Integer
        Dim ROKay As Integer
        Dim Sigma2 As Double
        Dim T() As Double
        Dim XVX(,) As Double
        Dim XvX1(,) As Double
        Dim XVY() As Double
        Dim YVY As Double

        Dim NumSubjectVis As Integer
        Dim Subject() As MxM_PoolSubjectType
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_PowerType
        Dim Alpha As Double
        Dim N As Integer
        Dim NumRejects As Integer
        Dim NumSimulations As Integer
        Dim Power As Double
    End Structure

    <Serializable()> Public Structure MxM_PvecType
        Dim CP(,) As Double
        Dim CPC(,) As Double
        Dim G1 As Double
        Dim G2 As Double
        Dim G3 As Double
        Dim H2r(,) As Double
        Dim H3r(,) As Double
        Dim P(,) As Double
        Dim VVr(,) As Double
        Dim VVrV(,) As Double
    End Structure

    <Serializable()> Public Structure MxM_RepeatedType : Implements ICloneable
        Dim GroupVar As MxM_VarType
        Dim Heterogeneous As Integer
        Dim Pattern As Integer

        Dim PatternName As String
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_RpGrpType : Implements ICloneable
        Dim Corr() As Double
        Dim Diag() As Double
        Dim NCorr As Integer
        Dim NDiag As Integer
        Dim Pattern As Integer
        Dim RDim As Integer
        Dim V(,) As MxM_ViiDetailType
        Dim RMat(,) As Double
        Dim Hetero As Integer
        Dim PListDiag() As Integer
        Dim PListCorr() As Integer

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_RTermType
        Dim Name As String
        Dim NumVars As Integer
        Dim Vars() As MxM_RVarType
    End Structure

    <Serializable()> Public Structure MxM_RVarType
        Dim VarName As String
        Dim VarNo As Integer
        Dim InternalType As Integer
    End Structure

    <Serializable()> Public Structure MxM_SData2Type : Implements ICloneable
        Dim C(,) As Double
        Dim CP(,) As Double
        Dim CStar(,) As Double
        Dim Gradient() As Double
        Dim H(,) As Double
        Dim Hessian(,) As Double
        Dim HessWarning As Integer
        Dim Ni As Integer
        Dim Pmat(,) As MxM_PmatType
        Dim Pvec() As MxM_PvecType
        Dim V(,) As Double
        Dim V1(,) As Double
        Dim V1X(,) As Double
        Dim Vc(,) As Double
        Dim W(,) As Double

        Dim GHG As Double
        Dim ConvHAbs As Double
        Dim ConvHRel As Double
        Dim HessianSing As Integer
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_SDataType : Implements ICloneable
        Dim EI(,) As Double
        Dim Ni As Integer
        Dim NX As Integer
        Dim XCi(,) As Double
        Dim Xi(,) As Double
        Dim Yi() As Double
        Dim zi() As MxM_ZrType
        Dim Zr() As MxM_ZrType

        Dim Subject As Integer
        Dim Row() As Integer
        Dim nz As Integer
        Dim Ri() As MxM_ZrType
        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_SolVarType
        Dim Var As ConfigValues.ValueType
    End Structure

    <Serializable()> Public Structure MxM_SubjectType
        Dim K() As Integer
        Dim N As Integer
        Dim Perm() As Integer
        Dim Tm() As Double
        Dim Tmi() As Integer
        Dim Kus() As Integer
    End Structure

    <Serializable()> Public Structure MxM_Type
        Dim Alpha As Double
        Dim Alphas() As Double
        Dim Azero As Double
        Dim BestInd As Integer
        Dim Beta() As Double
        Dim BlockPos() As Integer
        Dim CorrPositive As Integer
        Dim Dbl As Integer
        Dim DE As MxM_DEType
        Dim Deriv As MxM_DerivType
        Dim DFmtB As Integer
        Dim DFmtM As Integer
        Dim DFmtP As Integer
        Dim DFmtV As Integer
        Dim Fixed As MxM_MDLType
        Dim FormError As String
        Dim GR() As MxM_GrType
        Dim Hat As MxM_HatType
        Dim Hy As MxM_SData2Type
        Dim InFlag As Integer
        Dim LastObj As Double
        Dim LikeName As String
        Dim LikeType As Integer
        Dim Lvars() As PanelObjects.FactorType
        Dim MaxNi As Integer
        Dim MaxTimeDiff As Double
        Dim Mdl As MxM_MdlDataType
        Dim MdlF As ModelTypes.MdlModelType
        Dim MdlR() As ModelTypes.MdlModelType
        Dim Min As MxM_MinType
        Dim MR As MxM_MRType
        Dim MSE As Double
        Dim Nr As MxM_NrType
        Dim NT As Integer
        Dim NTmU As Integer
        Dim NumAlphas As Integer
        Dim NumBlocks() As Integer
        Dim NumGReTries As Integer
        Dim NumLVars As Integer
        Dim NumPlist As Integer
        Dim NumRandom As Integer
        Dim NumRepeated As Integer
        Dim NumSims As Integer
        Dim NumSubjects As Integer
        Dim NX As Integer
        Dim nz As Integer
        Dim PList() As MxM_PListType
        Dim Pool() As MxM_PoolType
        Dim PoolBest As Double
        Dim Power(,,,) As MxM_PowerType
        Dim Random() As MxM_MDLType
        Dim RandomSeed As Double
        Dim RandomType As Integer
        Dim Raw() As MxM_DataType
        Dim Repeated() As MxM_RepeatedType
        Dim RepeatedType As Integer
        Dim S() As MxM_SDataType
        Dim S2 As Double
        Dim SeedWasGenerated As Integer
        Dim ShowComp As Integer
        Dim ShowCompCombo As Integer
        Dim ShowCompDesign As Integer
        Dim ShowLSMeans As Integer
        Dim ShowLSMeansCombo As Integer
        Dim ShowLSMeansDesign As Integer
        Dim ShowNotes As Integer
        Dim ShowPlots As Integer
        Dim ShowPlotType1 As Integer
        Dim ShowPlotType2 As Integer
        Dim ShowPlotType3 As Integer
        Dim ShowRS As Integer
        Dim ShowVi As Integer
        Dim Sigma2 As Double
        Dim SimAlpha As Double
        Dim SimAlphaStr As String
        Dim SimNo As Integer
        Dim SolInVar As MxM_SolVarType
        Dim SolOutVar As MxM_SolVarType
        Dim SolutionType As Integer
        Dim StartingValues() As Double
        Dim Subject() As MxM_SubjectType
        Dim SubjectPos As Integer
        Dim Tests() As ModelTypes.LinTestType
        Dim Time1 As Double
        Dim Time2 As Double
        Dim TmU() As Double
        Dim UniformScaling As Integer
        Dim ZeroCorr As Double
        Dim ZeroVar As Double
        Dim Combo As Integer
        Dim NArray As Integer
        Dim StartingValueTry As Integer
    End Structure

    <Serializable()> Public Structure MxM_VarType : Implements ICloneable
        Dim Id As Integer
        Dim IRawPos As Integer
        Dim NumLevels As Integer
        Dim Var As PanelObjects.FactorType

        ''' <summary>A deep copy: the copy shares no array or nested record with this one.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Structure

    <Serializable()> Public Structure MxM_VcGrpType
        Dim CantCompute As Integer
        Dim LogDet As Double
        Dim SignDet As Double
        Dim Vc(,) As Double
        Dim VcLower(,) As Double
    End Structure

    <Serializable()> Public Structure MxM_ViiDetailType
        Dim Formula As Integer
        Dim Parm() As MxM_ViiParmType
        Dim D(,) As Double
    End Structure

    <Serializable()> Public Structure MxM_ViiParmType
        Dim PListId As Integer
        Dim Coef As Double
        Dim Power As Double
        Dim Value As Double
    End Structure

    <Serializable()> Public Structure MxM_YType
        Dim Y() As Double
        Dim Col As Integer
    End Structure

    <Serializable()> Public Structure MxM_ZHType
        Dim i() As Integer
        Dim N As Integer
        Dim Z() As Double
    End Structure

    <Serializable()> Public Structure MxM_ZrType
        Dim grp() As Integer
        Dim H() As MxM_ZHType
        Dim i() As Integer
        Dim Z() As Double
    End Structure
End Module
