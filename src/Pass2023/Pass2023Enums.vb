Namespace Global.Pass2023

Public Module Enums

    Public Enum ProcId
        P157_MultComp = 157
        P185_WilliamsTest = 185
    End Enum

    Public Enum _AltHypo
        OneSidedRight = 1
        OneSidedLeft = 2
        TwoSided = 3
        Equivalence = 4
    End Enum

    Public Enum _AltHypo2
        OneSided = 1
        TwoSided = 2
    End Enum

    Public Enum _AltHypoDirection2
        Up = 1
        Down = 2
        TwoSided = 3
        UpAndDown = 4
        Equivalence = 5
    End Enum

    Public Enum _AltHypoDirection3
        HigherBetter = 1
        HigherWorse = 2
    End Enum

    ''' <summary>
    ''' A field's type in a layout record. ParsePanelRecord reads ListBox2 (1) like List_40, TextBox2
    ''' (3) like TextBoxScro1l_33 in one line, ComboBox2 (4) like Combo_41, and MultiLineTextBox as 33.
    ''' </summary>
    Public Enum _ButtonType
        Button3DScatterPlot_61 = 61
        ButtonGrpSeq_74 = 74
        ButtonHistogram_47 = 47
        ButtonScatterPlotGS_50 = 50
        ButtonScatterPlot_46 = 46
        ButtonScatterPlot_60 = 60
        ButtonSpreadSheet_48 = 48
        ButtonTools_24 = 24
        CheckBox_2 = 2
        ComboBox2 = 4
        ComboMultValKM_83 = 83
        ComboMultVal_80 = 80
        ComboMultVal_Indexed_83 = 83
        ComboMultVal_VarSel_1_44 = 44
        ComboMultVal_VarSel_N_43 = 43
        ComboPowerBeta_45 = 45
        Combo_41 = 41
        Combo_VarSel_1_82 = 82
        Combo_VarSel_N_81 = 81
        HeadingPanel_36 = 36
        LabelTitle_72 = 72
        Label_6 = 6
        ListBox2 = 1
        List_40 = 40
        List_42 = 42
        MultiLineTextBox = 33
        RadioButton_25 = 25
        SolveForList_70 = 70
        Spin_7 = 7
        SubHeadingPanel_71 = 71
        TextBox2 = 3
        TextBoxDataBaseName_32 = 32
        TextBoxScro1l_33 = 33
        TextBoxSingleVar_13 = 13
        TextBoxSingleVar_31 = 31
        TextBoxSingleVar_49 = 49
        TextBoxSingleVar_5 = 5
        TextBoxVarsMultiLine_30 = 30
        TextBox_15 = 15
        VertSpacer_73 = 73
    End Enum

    Public Enum ComponentKind
        ImComponent = 0
        MmComponent = 1
        MIX = 2
    End Enum

    Public Enum FormOpenedorClosed
        Closed = 0
    End Enum

    Public Enum _FormType
        ScatterPlot3DFrm
    End Enum

    Public Enum _GSample
        AHWithNullSuccess = 1
        SelHighWithNullSuccess = 2
        SelLowWithNullSuccess = 3
        AHWithExcludedSuccess = 4
        SelHighAHexcSucc = 5
        SelLowAHexcSucc = 6
        SelHighWSExclSucc = 7
        SelHighAHexcSelHigh = 8
        SelLowAHexcSelLow = 9
    End Enum

    Public Enum _Justification
        Center = 1
        Right = 2
    End Enum

    Public Enum _ListInType
        List = 0
        Range = 1
        Sequence = 2
    End Enum

    Public Enum _LRType
        None
    End Enum

    Public Enum _OutLineTop
        Favorites
    End Enum

    Public Enum _PanelControlType
        NoSet = 0
        CheckBox
        ComboBox
        Heading
        Label
        Label_Title
        MultValTextBox
        PlotButton
        RadioButton
        SolveForSection
        SubHeading
        TextBox
        ToolButton
        VertSpacer
    End Enum

    Public Enum _ParmEntryType
        Unknown = 0
        List
        Series
        [Single]
        Spreadsheet
        [Text]
        TextList
    End Enum

    Public Enum _ParmType
        Prop = 0
        Diff = 1
        Ratio = 2
        [OR] = 3
    End Enum

    Public Enum _PlotDataInputType
        Regular = 0
        TwoSample
        TwoSampleOld
        CategoricalGroups
    End Enum

    Public Enum _Precision
        [Single] = 0
        [Double] = 1
    End Enum

    Public Enum _ProcedureNames_PASS2023
        _ComparisonOtherGroup = 534
        _ComparisonOtherGroupSignUnknown = 535
        _ComparisonOtherGroupMedDurUnknown = 536
        _ComparisonOtherGroupSignUnknownMedDurUnknown = 537
        _ComparisonOtherGroupMedVarUnknown = 538
    End Enum

    Public Enum _RangeType
        Unbounded
        AUC
        Alpha
        Alpha_LTE1
        Beta
        CL
        CL5
        CL975
        CL_GT0_LT100_Large
        COV
        CR_CV1
        CR_CV2
        CVdr
        CohenD
        CohenF2
        CohenH
        Corr_GE0
        Corr_GE0_LT1
        Corr_GE0_LT1_Small
        Corr_GT0_LT1
        Corr_GT0_LT2
        Corr_GT0_LTP5
        Corr_GTNeg1_LT1
        Corr_GTNeg1_LT1_CA1
        Corr_GT_P5
        Corr_Kappa
        Corr_Kappa_NE0
        Corr_LE_Abs1
        Corr_LT_AbsP5
        Corr_LT_P5
        CountAtLeast1Range
        CountFrom4To1000
        CoverageProb
        CoverageRange
        Delta_Std
        Diff_Neg
        Diff_Pos
        Diff_Small_NE0
        Diff_Small_Neg
        Diff_Small_Pos
        DoseSet
        EffSiz
        FC0
        FC1
        G0_Accrual
        GE0
        GE0_Accrual
        GE0_Accrual_Int
        GE0_LE1000
        GE0_LTPt5
        GE1_LE3
        GEP05_LEP4
        GEP5_LE2
        GEm1_LTE1
        GT0
        GT0_LT1_NEP5
        GT0_NIM
        GT0_Small
        GT1
        HR
        HR_GT1
        HR_LT1
        HR_No1
        Int_0to100
        Int_10toInf
        Int_1to100
        Int_2to500_C00
        Int_2to500_C1
        Int_2to500_K00
        Int_2to500_M00
        Int_2to500_M1
        Int_GT0
        IntegerRange2To100
        IntegerRange2To500
        Intercept
        KeyedIntegerRange2To500
        LT0_DOL
        LT0_LL
        LT1
        LogHaz
        LogHaz_Not0
        MaxMin
        NCHaz_H1
        NCHaz_H2
        NCHaz_M1
        NCHaz_M2
        NCHaz_S1
        NCHaz_S2
        NCHaz_T1
        NCHaz_T2
        NE0_Small
        NGroup
        NGroup2
        NGroup_Controls
        NGroup_GT0
        NGroup_GT1
        NGroup_Small
        N_GE0
        N_GE1_K_AB
        N_GE2
        N_GE2_K1
        N_GE2_N1
        N_GE2_N_M
        N_GE3
        N_GE4
        N_GE4_100s
        N_GE5_100s
        NotEq0
        PDiff_Full
        PDiff_Full_LEP5
        PDiff_Full_LEP5_NE0
        PDiff_Full_NE0
        PDiff_Neg_D0U
        PDiff_Neg_DeltaU
        PDiff_Neg_LEP5
        PDiff_Pos_LTEP5
        Pcnt_GT0_LT100_Large
        Pcnt_GT0_LT100_Middle
        Pcnt_GT0_LT100_Small
        Percent
        Phi
        Power
        Prop01
        Prop01_VE
        Prop0p05
        Prop0to1_Half
        PropGT0LT1
        PropGT0LTp1
        PropGT0LTp2
        PropGT0LTp3
        PropGT0LTp5
        PropHalfto1
        Prop_GE0_LE1
        Prop_GE0_LE1_Small
        Prop_GE0_LT1
        Prop_GE0_LT1_Med
        Prop_GE0_LT1_Small
        Prop_GT0_LE1
        R2_GE0
        R2_GT0
        RE
        RateDiff
        RateRatio
        Ratio_Alloc
        Ratio_Diff
        Ratio_GE0
        Ratio_GE00
        Ratio_GT0
        Ratio_GT0RB
        Ratio_GT0RW
        Ratio_GT0_Med
        Ratio_GT0_NE1
        Ratio_GT1
        Ratio_GT1_RU
        Ratio_LT1
        Ratio_LT1_GOR0U
        Ratio_LT1_OR0U
        Ratio_LT1_ORL
        Ratio_LT1_R0U
        Ratio_LT1_RL
        Ratio_NE0
        Ratio_NE1
        Ratio_p7to1p5
        Rho2_GE0
        Rho2_GT0
        SD0
        SD_S1
        SD_Sigma1
        SD_V1
        SDdr
        Slope
        StdDevRange
        Times
        Times_FollowUp
        Times_FollowUpCR
        Times_Total_Int
        Unbounded_0top4
        Unbounded_LL
        Unbounded_Not0
        Unbounded_Small
        Unbounded_Z
        Unbounded_p25to4
        WeibullK
    End Enum

    Public Enum _SampleSizeType
        N1andN2 = 0
        N1andR = 1
        NandPercent = 2
    End Enum

    Public Enum _Search
        None
    End Enum

    Public Enum _SimDist
        Beta
        Exponential
        Gamma
        Gumbel
        Laplace
        Logistic
        Lognormal
        Normal
        Poisson
        TukeyGH
        Uniform
        Weibull
    End Enum

    Public Enum _ToolButton
        ChiSquare
        InputSpreadsheet
        Kappa
        OddsRatio
        OutputSpreadsheet
        SDMeans
        StdDev
        Survival
    End Enum

    Public Enum _UseRType
        N2 = 0
        R = 1
    End Enum

    Public Enum _YesNo
        No2 = 0
        Yes = 1
    End Enum

End Module

End Namespace
