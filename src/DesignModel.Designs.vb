Partial Module DesignModel

    ''' <summary>
    ''' The nine design types (GSDesign values, as SSFType) under the names of the reports that
    ''' test them: 1 efficacy bound only, 2 and 3 efficacy and harm, 4 and 7 efficacy and futility,
    ''' 5, 6, 8 and 9 all four bounds. Designs 2, 5 and 8 force the upper-bound alternative.
    ''' </summary>
    Public Enum GSDesignType
        _1PointNull = 1 : _2OneSided = 2 : _3AsymmetricTwoSided = 3 : _4SymmetricBoundedGroupSeq = 4 : _5GroupSequentialWithFutility = 5
        _6AsymmetricBoundedGroupSeq = 6 : _7BoundedInverseNormal = 7 : _8InverseNormalWithFutility = 8 : _9BoundedInverseNormal = 9
        Response = 1 : BinomExp = 2 : MuDiff_S2Known = 3 : CountsRate = 4 : MuDiff_S1Known = 5
        MuDiff_NoKnowledge = 6 : MuSingle_S2Known = 7 : MuSingle_S1Known = 8 : MuSingle_NoKnowledge = 9
        OneSided_Efficacy = 1 : OneSided_Futility = 2 : TwoSided_Efficacy_Futility = 3 : TwoSided_Futility = 4 : FutilityHarmAversion = 5
        TwoSided_Harm_Aversion = 6 : OneSided_Harm_Aversion = 7 : IUT_OneSided_Harm_Aversion = 8 : IUT_TwoSided_Harm_Aversion = 9
        NC = 1 : NC_2 = 2 : TS = 3 : BF = 4 : CF = 5 : CF_2 = 6 : BF_2 = 7 : CF_3 = 8 : TS_2 = 9
    End Enum

    Public Enum GSDes
        CMLN = 1 : LN = 2 : LNP = 3 : TTCLN = 4 : LL = 5 : LLP = 6 : TTCEV = 7 : EV = 8 : EVP = 9
    End Enum

    Public Enum PASS_Design
        GS_1 = 1 : GS_2 = 2 : GS_3 = 3 : GS_4 = 4 : GS_5 = 5 : GS_6 = 6 : GS_7 = 7 : GS_8 = 8 : GS_9 = 9
    End Enum

    Public Enum GS
        TypeB = 1 : TypeBBEBF = 2 : TypeNP_LU = 3 : TypeAEAF = 4 : TypeEAEBF = 5 : TypeAEBF = 6 : TypeAE_BF = 7 : TypeZEAF = 8 : Type_9 = 9
    End Enum

    Public Enum GroupSeq
        ErrorSpend = 1 : OBrienFleming = 2 : Pocock = 3 : Triangular = 4 : Fixed = 5
        Haybittle_Peto = 6 : Wang_Tsiatis_Delta = 7 : Lan_DeMets_O_Brien_Fleming = 8 : Lan_DeMets_Pocock = 9
    End Enum

    ''' <summary>The AlternativeHypo value (2) whose efficacy bound is the upper one (HiBndZ).</summary>
    Public Enum AlternativeHyp
        Ha1 = 2
    End Enum
    Public Enum AlternativeHypoType
        OneSided_GT = 2
    End Enum
    Public Enum AlternativeHypoEnum
        greaterHi = 2
    End Enum

    ''' <summary>A spending table's TestDirection: 1 tests the upper bound (Hi columns), 0 the lower.</summary>
    Public Enum TestDirectionType
        _0Lower = 0 : _1Upper = 1 : Down = 0 : Up = 1
    End Enum
    Public Enum CSpTestDir1
        Lower = 0 : Upper = 1
    End Enum

End Module
