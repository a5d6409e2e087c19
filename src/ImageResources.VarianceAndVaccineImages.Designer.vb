Friend Partial Module ImageResources

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Replicated() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972375), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Replicated_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972420), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Replicated_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972471), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Replicated_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972526), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972577), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972618), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972665), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972716), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972763), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO2_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972806), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO2_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972855), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_CO2_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972908), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_Replicated() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972957), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_Replicated_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973014), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_Replicated_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973077), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_Total_Replicated_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973144), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973207), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_CO() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973236), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_CO_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973271), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_CO_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973318), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_CO_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973359), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_CO_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973404), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973445), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973486), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_Not1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973521), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_2_WS_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973560), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_Bartlett() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973595), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_BrownForsythe() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973632), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_Comparison() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973679), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_Conover() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973720), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Vars_Levene() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973755), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Cohort_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973788), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Composite_Diff() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973823), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Composite_Ratio() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973868), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_NB_2_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973915), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_NB_2_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2973958), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Poisson_2_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974001), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Poisson_2_Ratio_NI_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974054), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Poisson_2_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974115), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Poisson_2_Ratio_SM_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974168), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_PropHazRatio_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974229), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_PropHazRatio_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974276), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Low() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974323), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Low_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974362), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Low_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974407), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974452), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Ratio_NI_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974501), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974558), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_Props_2_Ratio_SM_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974607), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_VE_UCC_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974664), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Weibull_HazRate_Tests_One() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974693), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Weibull_ShapeParm_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974754), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns an Icon.
    '''</summary>
    Friend ReadOnly Property ProcedureIcon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974805), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Assurance() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974832), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Favorites() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974863), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Favorites_Add() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974894), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Favorites_Add_Narrow() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974933), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Favorites_Customize() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2974986), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Favorites_SendtoFavorites() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975037), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Loaded() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975100), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_MultiArm() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975125), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Power() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975154), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_Recent() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975177), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property Procs_TwoGroup() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975202), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_ChiSquare() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975231), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_Kappa() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975290), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_Means2Sm1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975341), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_Probability() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975400), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_Props2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975463), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Returns a Bitmap.
    '''</summary>
    Friend ReadOnly Property ProcTool_Calculator_Survival() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2975516), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
