Imports Pass2023.Enums

Partial Module PanelBuilder

    Private Const AboveZero As Double = 1.0E-100
    Private Const BelowOne As Double = 0.9999999999999999

    ''' <summary>
    ''' The limits a field's entries must keep, as its range type's name states them (GT0 above 0,
    ''' GE0 from 0, LT1 below 1, Int_2to500 from 2 to 500, ...), in the form ParseSequence checks
    ''' them (strict bounds as the entries pass them: 1E-100 for above 0, 0.9999999999999999 for
    ''' below 1). Types whose names state no bound, or only an excluded value, keep the full range.
    ''' </summary>
    Public Sub GetRangeLimits(ByVal rangeType As _RangeType, ByRef minValue As Double, ByRef maxValue As Double)
        minValue = Double.MinValue
        maxValue = Double.MaxValue
        Select Case rangeType
            Case _RangeType.Alpha, _RangeType.Beta, _RangeType.Power, _RangeType.CL, _RangeType.CoverageProb, _RangeType.Corr_GT0_LT1,
                 _RangeType.GT0_LT1_NEP5, _RangeType.HR_LT1, _RangeType.Prop01, _RangeType.Prop01_VE, _RangeType.PropGT0LT1,
                 _RangeType.Ratio_LT1, _RangeType.Ratio_LT1_GOR0U, _RangeType.Ratio_LT1_OR0U, _RangeType.Ratio_LT1_ORL,
                 _RangeType.Ratio_LT1_R0U, _RangeType.Ratio_LT1_RL
                minValue = AboveZero : maxValue = BelowOne
            Case _RangeType.Alpha_LTE1, _RangeType.Prop_GT0_LE1, _RangeType.R2_GT0, _RangeType.Rho2_GT0
                minValue = AboveZero : maxValue = 1
            Case _RangeType.AUC, _RangeType.Prop_GE0_LE1, _RangeType.Prop_GE0_LE1_Small, _RangeType.R2_GE0, _RangeType.Rho2_GE0
                minValue = 0 : maxValue = 1
            Case _RangeType.Corr_GE0_LT1, _RangeType.Corr_GE0_LT1_Small, _RangeType.Prop_GE0_LT1, _RangeType.Prop_GE0_LT1_Med, _RangeType.Prop_GE0_LT1_Small
                minValue = 0 : maxValue = BelowOne
            Case _RangeType.Corr_GTNeg1_LT1, _RangeType.Corr_GTNeg1_LT1_CA1
                minValue = -BelowOne : maxValue = BelowOne
            Case _RangeType.Corr_LE_Abs1, _RangeType.GEm1_LTE1, _RangeType.PDiff_Full
                minValue = -1 : maxValue = 1
            Case _RangeType.Corr_GT0_LT2 : minValue = AboveZero : maxValue = 1.9999999999999998
            Case _RangeType.Corr_GT0_LTP5, _RangeType.PropGT0LTp5 : minValue = AboveZero : maxValue = 0.49999999999999994
            Case _RangeType.PropGT0LTp1 : minValue = AboveZero : maxValue = 0.09999999999999999
            Case _RangeType.PropGT0LTp2 : minValue = AboveZero : maxValue = 0.19999999999999998
            Case _RangeType.PropGT0LTp3 : minValue = AboveZero : maxValue = 0.29999999999999993
            Case _RangeType.GE0_LTPt5 : minValue = 0 : maxValue = 0.49999999999999994
            Case _RangeType.Corr_LT_AbsP5 : minValue = -0.49999999999999994 : maxValue = 0.49999999999999994
            Case _RangeType.PDiff_Full_LEP5, _RangeType.PDiff_Full_LEP5_NE0 : minValue = -0.5 : maxValue = 0.5
            Case _RangeType.PDiff_Neg_LEP5 : minValue = -0.5 : maxValue = -AboveZero
            Case _RangeType.PDiff_Pos_LTEP5 : minValue = AboveZero : maxValue = 0.5
            Case _RangeType.PropHalfto1 : minValue = 0.5 : maxValue = 1
            Case _RangeType.GEP05_LEP4 : minValue = 0.05 : maxValue = 0.4
            Case _RangeType.GEP5_LE2 : minValue = 0.5 : maxValue = 2
            Case _RangeType.GE1_LE3 : minValue = 1 : maxValue = 3
            Case _RangeType.Ratio_p7to1p5 : minValue = 0.7 : maxValue = 1.5
            Case _RangeType.Unbounded_0top4 : minValue = 0 : maxValue = 0.4
            Case _RangeType.Unbounded_p25to4 : minValue = 0.25 : maxValue = 4
            Case _RangeType.CL_GT0_LT100_Large, _RangeType.Pcnt_GT0_LT100_Large, _RangeType.Pcnt_GT0_LT100_Middle, _RangeType.Pcnt_GT0_LT100_Small
                minValue = AboveZero : maxValue = 99.99999999999999
            Case _RangeType.Percent, _RangeType.Int_0to100 : minValue = 0 : maxValue = 100
            Case _RangeType.Int_1to100 : minValue = 1 : maxValue = 100
            Case _RangeType.IntegerRange2To100 : minValue = 2 : maxValue = 100
            Case _RangeType.Int_2to500_C00, _RangeType.Int_2to500_C1, _RangeType.Int_2to500_K00, _RangeType.Int_2to500_M00,
                 _RangeType.Int_2to500_M1, _RangeType.IntegerRange2To500, _RangeType.KeyedIntegerRange2To500
                minValue = 2 : maxValue = 500
            Case _RangeType.CountFrom4To1000 : minValue = 4 : maxValue = 1000
            Case _RangeType.GE0_LE1000 : minValue = 0 : maxValue = 1000
            Case _RangeType.GE0, _RangeType.GE0_Accrual, _RangeType.GE0_Accrual_Int, _RangeType.Corr_GE0, _RangeType.N_GE0,
                 _RangeType.Ratio_GE0, _RangeType.Ratio_GE00
                minValue = 0
            Case _RangeType.GT0, _RangeType.GT0_NIM, _RangeType.GT0_Small, _RangeType.G0_Accrual, _RangeType.Diff_Pos, _RangeType.Diff_Small_Pos,
                 _RangeType.HR, _RangeType.HR_No1, _RangeType.NGroup, _RangeType.NGroup2, _RangeType.NGroup_Controls, _RangeType.NGroup_GT0,
                 _RangeType.NGroup_Small, _RangeType.Ratio_Alloc, _RangeType.Ratio_GT0, _RangeType.Ratio_GT0RB, _RangeType.Ratio_GT0RW,
                 _RangeType.Ratio_GT0_Med, _RangeType.Ratio_GT0_NE1, _RangeType.SD0, _RangeType.SD_S1, _RangeType.SD_Sigma1, _RangeType.SD_V1,
                 _RangeType.SDdr, _RangeType.StdDevRange, _RangeType.Times, _RangeType.Times_FollowUp, _RangeType.Times_FollowUpCR,
                 _RangeType.Times_Total_Int, _RangeType.WeibullK
                minValue = AboveZero
            Case _RangeType.GT1, _RangeType.HR_GT1, _RangeType.NGroup_GT1, _RangeType.Ratio_GT1, _RangeType.Ratio_GT1_RU
                minValue = 1.0000000000000002
            Case _RangeType.CountAtLeast1Range, _RangeType.Int_GT0, _RangeType.N_GE1_K_AB : minValue = 1
            Case _RangeType.N_GE2, _RangeType.N_GE2_K1, _RangeType.N_GE2_N1, _RangeType.N_GE2_N_M : minValue = 2
            Case _RangeType.N_GE3 : minValue = 3
            Case _RangeType.N_GE4, _RangeType.N_GE4_100s : minValue = 4
            Case _RangeType.N_GE5_100s : minValue = 5
            Case _RangeType.Int_10toInf : minValue = 10
            Case _RangeType.Corr_GT_P5 : minValue = 0.5000000000000001
            Case _RangeType.Diff_Neg, _RangeType.Diff_Small_Neg, _RangeType.LT0_DOL, _RangeType.LT0_LL : maxValue = -AboveZero
            Case _RangeType.LT1 : maxValue = BelowOne
            Case _RangeType.Corr_LT_P5 : maxValue = 0.49999999999999994
        End Select
    End Sub

End Module
