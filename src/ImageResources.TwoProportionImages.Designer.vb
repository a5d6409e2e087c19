Partial Friend Module ImageResources

    Private _resourceCulture As System.Globalization.CultureInfo

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrNIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CorrNIDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrNIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CorrNIRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CorrOR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CP() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CP", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CP_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CP_NI", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CP_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CP_SM", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_Equiv", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_NI", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_Not0_Diffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_Not0_Diffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_Not1_Ratios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_Not1_Ratios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_SM", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CR_StepWedge() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CR_StepWedge", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CREQDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CREQDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CREQProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CREQProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CREQRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CREQRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRNIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRNIDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRNIProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRNIProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRNIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRNIRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetDiffs1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetDiffs1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetProps1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetProps1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CROffsetRatios1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CROffsetRatios1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CRRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_CRRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Diffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Diffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Effect", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_EQDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_EQDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_EQOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_EQOR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_EQProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_EQProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_EQRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_EQRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_EstimatorTool() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_EstimatorTool", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Fishers_Exact_Test() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Fishers_Exact_Test", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequential() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequential", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequential_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequential_SimPower", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSim", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimNIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimNIDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimNIORs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimNIORs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimNIProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimNIProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimNIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimNIRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetDiffs1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetDiffs1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetORs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetORs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetORs1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetORs1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetProps1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetProps1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimOffsetRatios1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimOffsetRatios1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimORs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimORs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GroupSequentialSimRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GroupSequentialSimRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GrpSeq_NI_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GrpSeq_NI_SimPower", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_GrpSeq_SM_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_GrpSeq_SM_SimPower", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_MatchDiff_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_MatchDiff_CRD", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_NIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_NIDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_NIOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_NIOR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_NIProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_NIProps", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_NIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_NIRatios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Not0_Diffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Not0_Diffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Not1_OR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Not1_OR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Not1_Ratios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_Not1_Ratios", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_OffsetDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_OffsetDiffs", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_OffsetDiffs1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_OffsetDiffs1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_OffsetOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_OffsetOR", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_OffsetOR1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Proc_Props_2_OffsetOR1", _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
