Module StatisticsModule

    Public Structure AnalysisState
        Dim ModelType As Integer
        Dim RhoPatternType As Integer
        Dim TimeSource As Integer
        Dim Errors As Integer
        Dim ErrorFlag As Integer
        Dim ErrorMessage As String
        Dim work_field As String
        Dim SequenceStatus As Integer
        Dim SeqMax As Integer
        Dim MTypes As Integer
        Dim TimeVals() As GeeTimeType
        Dim TermCount As Integer
        Dim Terms() As GeeQType
        Dim QValues() As Double
        Dim NumRhoValues As Integer
        Dim RhoValueFlag As Integer
        Dim RhoValues() As Double
        Dim RhoSets() As GeeRhoType
    End Structure

    Public Structure CalcState
        Dim Typ As Integer
        Dim EMPtrn As Integer
        Dim CorrType As Integer
        Dim M As Integer
        Dim Obj() As GeeTimeType
        Dim SeqStatus As Integer
        Dim ParseStatus As Integer
        Dim EarlyExit As Integer
        Dim NQ As Integer
        Dim ndQ As Integer
        Dim Q() As Double
        Dim GeeQj() As GeeQType
        Dim NumRho As Integer
        Dim RhoValues() As Double
        Dim GeeRho() As GeeRhoType
        Dim ErrFnd As Integer
        Dim ErrFlag As Integer
        Dim ErrMsg As String
        Dim msgQ As String
        Dim Message As String
    End Structure

    Public Structure DesignState
        Dim InputType As Integer
        Dim MuInputType As Integer
        Dim ContrastInputType As Integer
        Dim GroupCount As Integer
        Dim NiCount As Integer
        Dim GeeNi() As GeeNiType
        Dim RiCount As Integer
        Dim GeeRi() As GeeRiType
        Dim ErrorFlag As Integer
        Dim ErrorMessage As String
        Dim ParseStatus As Integer
        Dim NumGroups As Integer
        Dim BaseMu As GeeMuiType
        Dim NumMuSets As Integer
        Dim MuSets() As GeeMuiType
        Dim NumContrasts As Integer
        Dim Contrasts() As GeeConType
        Dim ErrFlag As Integer
        Dim ErrMsg As String
    End Structure

    Public Structure DesignState2
        Dim GeeInType As Integer
        Dim M As Integer
        Dim Gee() As GeeTimeType
        Dim StrList As Integer
        Dim QijType As Integer
        Dim CorrType As Integer
        Dim [Error] As Integer
        Dim ErrorMessage As String
        Dim NSegus As Integer
        Dim NLabels As Integer
        Dim NumParsed As Integer
        Dim QValues() As Double
        Dim GeeQ() As GeeQType
        Dim NumRho As Integer
        Dim RhoValues() As Double
        Dim Rho() As GeeRhoType
        Dim ErrorCode As Integer
        Dim ErrFlag As Integer
        Dim ErrMsg As String
    End Structure

    Public Structure GEEBinDetailType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim N As Double
        Dim NExact As Double
        Dim Rbar As Double
        Dim Tm As GeeTimeType
        Dim Qs As GeeQType
        Dim Rhoo As GeeRhoType
        Dim ActualPower As Double
        Dim Power As Double
        Dim ErrFlag As Integer
        Dim ErrMsg As String
        Dim P10 As Double
        Dim P20 As Double
        Dim P11 As Double
        Dim P21 As Double
        Dim i10 As Double
        Dim Slope1 As Double
        Dim Slope2 As Double
        Dim Intercept1 As Double
        Dim Intercept2 As Double
        Dim DiffSlope As Double
        Dim P1() As Double
        Dim P2() As Double
    End Structure

    Public Structure GEECntDetailType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim N As Double
        Dim NExact As Double
        Dim Rbar As Double
        Dim Tm As GeeTimeType
        Dim Qs As GeeQType
        Dim Rhoo As GeeRhoType
        Dim ActualPower As Double
        Dim Power As Double
        Dim ErrFlag As Integer
        Dim ErrMsg As String
        Dim U10 As Double
        Dim U20 As Double
        Dim U11 As Double
        Dim U21 As Double
        Dim i10 As Double
        Dim Slope1 As Double
        Dim Slope2 As Double
        Dim Intercept1 As Double
        Dim Intercept2 As Double
        Dim DiffSlope As Double
        Dim U1() As Double
        Dim U2() As Double
    End Structure

    Public Structure GEEColumnOfDataType
        Dim ColNum As Integer
        Dim ColName As String
        Dim NumValues As Integer
        Dim Values() As Double
        Dim DataRangeFlag As Integer
        Dim ErrFlag As Integer
        Dim ErrMsg As String
    End Structure

    Public Structure GEEContDetailType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim N As Double
        Dim NExact As Double
        Dim Rbar As Double
        Dim Tm As GeeTimeType
        Dim Qs As GeeQType
        Dim Rhoo As GeeRhoType
        Dim ActualPower As Double
        Dim Power As Double
        Dim ErrFlag As Integer
        Dim ErrMsg As String
        Dim Sigma As Double
        Dim Delta As Double
    End Structure

    ''' <summary>Contrast coefficients by group.</summary>
    Public Structure GeeConType
        Dim Coef() As Double
        Dim InType As Integer
        Dim G As Integer
        Dim VarIn As Integer
        Dim VarName As String
    End Structure

    Public Structure GeeMuiType
        Dim InType As Integer
        Dim G As Integer
        Dim K As Double
        Dim Mu() As Double
        Dim VarIn As Integer
        Dim VarName As String
    End Structure

    ''' <summary>One set of group sample sizes; N(0) holds their total.</summary>
    Public Structure GeeNiType
        Dim InType As Integer
        Dim G As Integer
        Dim N() As Double
        Dim Mult() As Double
        Dim NBase As Double
        Dim VarIn As Integer
        Dim VarName As String
    End Structure

    Public Structure GeeQType
        Dim InType As Integer
        Dim Qi() As Double
        Dim Qij(,) As Double
        Dim M As Integer
        Dim IM_MM As Integer
        Dim QValue As Double
        Dim PMi() As Double
        Dim CMP_IM As GEEColumnOfDataType
        Dim CTm_IM As GEEColumnOfDataType
        Dim VarIn_IM As Integer
        Dim CMP_MM As GEEColumnOfDataType
        Dim CTm_MM As GEEColumnOfDataType
        Dim VarIn_MM As Integer
        Dim W As Double
        Dim FirstIM As Double
        Dim LastIM As Double
        Dim NQiIMs As Integer
        Dim PMi_IM() As Double
        Dim FirstMM As Double
        Dim LastMM As Double
        Dim NQiMMs As Integer
        Dim PMi_MM() As Double
    End Structure

    Public Structure GeeRhoType
        Dim InType As Integer
        Dim RhoMat(,) As Double
        Dim ErrFlag As Integer
        Dim ErrMsg As String
        Dim M As Integer
        Dim RhoValue As Double
        Dim Theta As Double
        Dim BasePct As Double
    End Structure

    ''' <summary>One set of group allocation ratios.</summary>
    Public Structure GeeRiType
        Dim InType As Integer
        Dim G As Integer
        Dim R() As Double
        Dim VarIn As Integer
        Dim VarName As String
        Dim Pat() As Double
    End Structure

    Public Structure GeeTimeType
        Dim InType As Integer
        Dim M As Integer
        Dim Times() As Double
        Dim VarIn As Integer
        Dim VarName As String
    End Structure

    Public Structure OneWayDetailType
        Dim G As Integer
        Dim Ni() As Double
        Dim Mu() As Double
        Dim Ri As GeeRiType
        Dim Con As GeeConType
        Dim NumCovars As Integer
        Dim SDType As Integer
        Dim SigmaM As Double
        Dim SigmaE As Double
        Dim Se As Double
        Dim F1 As Double
        Dim Delta As Double
        Dim ContrastValue As Double
        Dim Alpha As Double
        Dim Power As Double
        Dim ActualPower As Double
        Dim NumIntNormal As Integer
        Dim NumIntChi2 As Integer
        Dim SD As Double
        Dim R2 As Double
    End Structure

    Public Structure SimulationSettingsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TableCell
        ''' <summary>Column codes of one report table, in order. The procedures fill and read them under the names below.</summary>
        Dim Order() As Integer
        Property Codes As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ColumnCodes As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ColumnIndices As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ColumnOrder As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property Columns As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ItemCodes As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ItemOrder As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property Items As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property ivar As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property KeyLines As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property Params As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property PanelID As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property TOrder As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property TrailObj As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property V As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property VariableList As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
        Property VariableOrder As Integer()
            Get
                Return Order
            End Get
            Set(value As Integer())
                Order = value
            End Set
        End Property
    End Structure

    ''' <summary>Title lines of one report column.</summary>
    Public Structure TitleColumn
        Dim T() As String
    End Structure

    Public Structure TitleArrayType
        Dim Num As Integer
        Dim A() As TitleColumn
    End Structure
End Module
