Option Strict On
Option Explicit On

Partial Friend Module ImageResources

    Friend ReadOnly Property Proc_Means_2_ZTest_Equal_Means() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950347), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_2_ZTest_Unequal_Diff() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950408), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_2_ZTest_Unequal_Means() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950471), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_2x2_UnEqVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950536), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_3_Ratio_Equiv_Norm() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950581), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_ANCOVA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950640), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Factorial_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950675), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_FixedANOVA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950730), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_HotelT2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950773), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_HotelT2_One() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950810), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_MANOVA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950855), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_MixedModels() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950890), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Mult_GEE_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950935), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_MultComp() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2950980), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_MultContrasts() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951019), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Multicenter() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951068), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Contrasts_EqualVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951113), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Contrasts_UnequalVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951186), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951263), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_EqualVar_F() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951312), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Equiv_EqualVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951369), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Equiv_StudRange() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951434), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Equiv_UnequalVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951501), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_F_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951570), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Not0_EqualVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951623), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_Not0_StudRange() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951686), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_StudRange() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951751), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWay_UnequalVar() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951806), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayANOVA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951863), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayANOVASim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951908), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayFTest() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2951959), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayKWSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952004), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayTHSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952049), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_OneWayVDWSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952094), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Pair() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952141), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Pair_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952172), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Pair_CITol() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952209), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Pair_EQSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952252), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Pair_Sim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952295), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_CP() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952334), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_CP_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952375), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_CP_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952422), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Diff_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952469), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952526), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_T() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952575), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_T_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952614), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_T_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952659), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Wilcoxon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952704), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Wilcoxon_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952757), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Wilcoxon_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952816), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Z() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952875), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Z_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952914), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Z_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2952965), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Paired_Z_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953010), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_PairwiseSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953055), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Poisson_2_CR_Vary() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953100), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Poisson_Mult() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953157), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Poisson_Mult_GEE_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953204), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_RandBlock() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953265), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_RMANOVA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953306), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Two_EqualVar_Bayes() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953343), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Two_Ratio_Equiv_Cross_Normal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953402), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Two_Ratio_NI_Normal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953481), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Two_Ratio_Normal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953542), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Two_Ratio_SM_Normal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953597), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_vsControlSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953658), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Means_Williams() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953705), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Mediation_Cox() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953744), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Mediation_Joint() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2953781), _resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Module
