'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
Partial Friend Module ImageResources

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property ListView_Icons() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937833), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property ListView_List() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937862), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property ListView_Tiles() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937889), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property Macro() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937918), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property NavPane() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937929), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property NavPane_Hide() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937944), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property NavPane_Show() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937969), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Options() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(68660), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Options_Tall() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937994), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property OutputIcon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938019), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Page_Next() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938040), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Page_Previous() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938059), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PageSize_Maintain() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938086), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PageSize_ResizeBoth() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938121), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PageSize_ResizeWidth() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938160), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PageView_Continuous() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938201), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PageView_Pages() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938240), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Panel_Collapse_Dark() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938269), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Panel_Collapse_Light() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938308), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Panel_Expand_Dark() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938349), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Panel_Expand_Light() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938384), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property PASS_Headings() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(2938421), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property PASS_Icon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938448), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property PASS_Lists() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(2938467), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property PASS_Notes_Graphics() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(2938488), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PASS_Splash() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938527), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property PASS_Status() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(2938550), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property PASS_Tooltips() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(2938573), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property Plot_View() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938600), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938619), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_1_Efficacy() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938670), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_2_Efficacy2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938743), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_3_Efficacy2Asym() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938818), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_4_Eff_Fut() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938901), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_5_Eff_Fut2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2938972), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_6_Eff_Fut2Asym() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939045), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_7_Futility() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939126), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_8_Futility2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939199), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_GroupSequential_9_Futility2Asym() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939274), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_Histogram() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939357), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property PlotSetup_Scatterplot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939396), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend ReadOnly Property ProbCalc() As String
        Get
            Return ResourceManager.GetString(StringTable.GetResourceString(367474), _resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_AcceptSamp_Attr() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939439), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_AcceptSamp_Attr_Fixed() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939480), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_AcceptSamp_Attr_Zero() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939533), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Agreement_BlandAlt_Assur_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939584), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Agreement_BlandAlt_ExpWidth_CI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939649), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Agreement_MCStudies_Exact() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939720), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_ANCOVA_Contrasts() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939781), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_ANCOVA_New() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939824), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_770() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939855), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_771() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939892), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_772() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939929), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_773() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2939966), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_774() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940003), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_775() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940040), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_776() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940077), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_777() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940114), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_778() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940151), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_779() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940188), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_780() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940225), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_781() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940262), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_782() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940299), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_783() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940336), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_784() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940373), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_785() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940410), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_786() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940447), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_787() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940484), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_788() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940521), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_789() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940558), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_790() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940595), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_791() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940632), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Gets an object looking up a localized resource.
    '''</summary>
    Friend ReadOnly Property Proc_Assurance_792() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940669), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
