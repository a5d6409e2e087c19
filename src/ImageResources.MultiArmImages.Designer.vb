Option Strict On
Option Explicit On


Partial Module ImageResources

    Friend ReadOnly Property Proc_Mediation_LinReg() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mediation_LinReg", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Mediation_Logistic() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mediation_Logistic", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Mediation_Poisson() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mediation_Poisson", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Mediation_Sobel() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mediation_Sobel", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Mend_Rand_Binary() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mend_Rand_Binary", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Mend_Rand_Contin() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Mend_Rand_Contin", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MichaelisMenten_CI() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MichaelisMenten_CI", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MPeriod_CO() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MPeriod_CO", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_825() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_825", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_826() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_826", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_827() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_827", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_828() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_828", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_829() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_829", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_830() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_830", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_831() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_831", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_832() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_832", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_833() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_833", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_834() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_834", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_835() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_835", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_836() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_836", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_837() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_837", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_838() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_838", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_839() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_839", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_840() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_840", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_841() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_841", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_842() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_842", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_843() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_843", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_844() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_844", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_845() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_845", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_846() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_846", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_847() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_847", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_848() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_848", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_849() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_849", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_850() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_850", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_851() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_851", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_852() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_852", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_853() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_853", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_854() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_854", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_855() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_855", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_856() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_856", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_857() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_857", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_858() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_858", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_863() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_863", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_864() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_864", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_865() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_865", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MultiArm_866() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MultiArm_866", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_MxM_CO() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_MxM_CO", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_NB_Ratio_Equiv() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_NB_Ratio_Equiv", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_NB_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_NB_Ratio_NI", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_NB_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_NB_Ratio_SM", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_NegBin_2_Ratio() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_NegBin_2_Ratio", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_Normality() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_Normality", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_NormalityCat() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_NormalityCat", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OC_Curves() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OC_Curves", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OneWay_ANOVA_Contrasts() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OneWay_ANOVA_Contrasts", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OneWay_RM() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OneWay_RM", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OneWay_RM_Contrast() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OneWay_RM_Contrast", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OneWay_RM_Contrast_CI() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OneWay_RM_Contrast_CI", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OR_MCC_Bin() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OR_MCC_Bin", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OR_MCC_X() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OR_MCC_X", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_OrderedCat_Two_NPO_WMW() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_OrderedCat_Two_NPO_WMW", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P440_LogRegNorm() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P440_LogRegNorm", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P441_LogRegNormMultX() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P441_LogRegNormMultX", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P442_LogRegBinMultX() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P442_LogRegBinMultX", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P443_GEE_Mean() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P443_GEE_Mean", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P444_GEE_Prop() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P444_GEE_Prop", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P445_GEE_Count() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P445_GEE_Count", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P446_GEETAD_Mean() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P446_GEETAD_Mean", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P447_GEETAD_Prop() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P447_GEETAD_Prop", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P448_GEETAD_Count() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P448_GEETAD_Count", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property Proc_P449_Mix3L2FixSlope() As System.Drawing.Bitmap
        Get
            Dim objectValue As Object = ResourceManager.GetObject("Proc_P449_Mix3L2FixSlope", _resourceCulture)
            Return CType(objectValue,System.Drawing.Bitmap)
        End Get
    End Property
End Module
