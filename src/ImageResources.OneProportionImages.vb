Partial Module ImageResources

    ''' <summary>
    ''' Every property below follows the same pattern as this one. Each property has its own integer
    ''' key, and the key alone picks the image. Renaming a property does not change which resource
    ''' it loads. Copying a property without changing its key makes two properties return the same
    ''' resource.
    ''' </summary>
    Friend ReadOnly Property Proc_Pilot_SD_UCL_SS() As System.Drawing.Bitmap
        Get
            ' StringTable.GetResourceString turns the integer key into the resource name, and
            ' GetObject then looks that name up. If the chosen culture has no entry,
            ' ResourceManager falls back through the parent cultures to the neutral resources. If
            ' no culture has the name, GetObject returns Nothing. If the neutral resources cannot
            ' be located at all, it throws MissingManifestResourceException.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2959794), _resourceCulture)
            ' CType gives Nothing when obj is Nothing, so callers must be ready for a missing
            ' image. If the stored object is something other than a Bitmap, this line throws
            ' InvalidCastException.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Pilot_SD_Uncertainty() As System.Drawing.Bitmap
        Get
            ' This lookup is the same as in Proc_Pilot_SD_UCL_SS, apart from the key. Keep each
            ' key unique to its property.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2959835), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2959886), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Diff_NI_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2959921), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Diff_SM_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2959974), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Diffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960027), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Ratio_NI_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960068), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Ratio_SM_CRD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960123), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Ratios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960178), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Ratios_Gu() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960221), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_2_Ratios_Zhu() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960270), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_Ratio_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960321), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960370), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Poisson_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960413), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Probit() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960456), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960479), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_Conformance() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960502), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_Conformance_Adverse() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960549), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_Effect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960612), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960649), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_GS_Fleming() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960684), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960729), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Prop_1_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960758), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_2Stage() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960787), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960826), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_CP() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960857), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_CP_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960888), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_CP_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960925), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960962), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_Diffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2960993), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_EQDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961030), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_EQOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961071), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_EQProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961106), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_EQRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961147), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_GrpSeq_NI_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961190), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_GrpSeq_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961253), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_GrpSeq_SM_SimPower() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961310), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_NIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961373), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_NIOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961414), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_NIProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961449), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_NIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961490), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961533), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetDiffs1() As System.Drawing.Bitmap
        Get
            ' This key is different from the one used by Proc_Props_1_OffsetDiffs. The two
            ' properties therefore look up separate resource names and are not aliases of each
            ' other.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961582), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961633), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetOR1() As System.Drawing.Bitmap
        Get
            ' This key is different from the one used by Proc_Props_1_OffsetOR. The two properties
            ' read separate entries.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961676), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961721), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetProps1() As System.Drawing.Bitmap
        Get
            ' This key is different from the one used by Proc_Props_1_OffsetProps. The two
            ' properties read separate entries.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961770), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961821), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OffsetRatios1() As System.Drawing.Bitmap
        Get
            ' This key is different from the one used by Proc_Props_1_OffsetRatios. The two
            ' properties read separate entries.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961872), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_OR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961925), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_PMSurv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961956), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_Props() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2961995), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_Ratios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962032), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_SingleStage() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962071), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_Strat() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962120), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_Strat_CR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962157), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_ThreeStage() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962200), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_1_TwoStage() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962247), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2() As System.Drawing.Bitmap
        Get
            ' Proc_Props_2 has no suffix, but it is looked up in the same way as its suffixed
            ' siblings. Nothing in this code makes it a default or a fallback for them.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962290), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CaseControl() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962315), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CIDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962364), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CIOR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962405), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CIProps() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962440), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CIRatios() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962481), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Corr_Diff_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962524), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Corr_GEE_Dropout() As System.Drawing.Bitmap
        Get
            ' A Nothing result here is not replaced by any other image. A caller that shows this
            ' property without checking it gets no picture.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962575), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_Corr_IncObs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962634), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962683), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrEQDiffs() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962728), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Proc_Props_2_CorrEQRatios() As System.Drawing.Bitmap
        Get
            ' The last property follows the same rules as all the others: the culture comes from
            ' _resourceCulture, the result is Nothing when the name is not found, and
            ' InvalidCastException is thrown when the stored object is not a Bitmap.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2962777), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
