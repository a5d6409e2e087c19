Option Strict On
Option Explicit On

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Partial Friend Module ImageResources

    Private _cachedResourceManager As Global.System.Resources.ResourceManager

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(_cachedResourceManager, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringTable.GetResourceString(2935643), GetType(ImageResources).Assembly)
                _cachedResourceManager = temp
            End If
            Return _cachedResourceManager
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return _resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            _resourceCulture = value
        End Set
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property AddtoGallery() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935682), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Arrow_MoveLeft() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935707), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Arrow_MoveRight() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935736), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Arrows_Reverse() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935767), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935796), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_ChiSquare() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935817), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_Kappa() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935858), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_Props() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935891), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_SD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935924), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_Sm() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935951), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Calculator_Survival() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2935978), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property CalculatorIcon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936017), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Check_All() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936046), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Checkmark_Small_Blue() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936065), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Checkmark_Small_Blue_Right() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936106), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Contact() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936159), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DownArrowBlack() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936174), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property dropdown_combobox() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936203), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property dropdown_multval() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936238), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Copy() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936271), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Cut() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936290), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Find() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936307), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Find_Small() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936326), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Font() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936357), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Paste() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936376), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Redo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936397), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Edit_Undo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936416), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Equal_Gradient() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936435), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Export() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936464), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Open() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936487), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Open_Small() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936506), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_PageSetup() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936537), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Print() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936566), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_PrintPreview() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936587), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Reset() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936622), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property File_Save() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936643), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_BorderBoxPlot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936662), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_BorderDensity() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936703), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_BorderDotPlot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936744), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_BorderHistogram() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936785), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_Layout() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936830), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Format_TickMarks() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936857), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property GalleryIcon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936890), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Doc() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936913), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Doc1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936950), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_IQ() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2936989), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_OQ() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937024), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Qualification() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937059), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_QualificationSmall() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937116), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Training() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937183), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Training1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937230), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Validation() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937279), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Video() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937330), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Video_Demo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937371), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GettingStarted_Video1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937422), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937465), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe_Back() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937480), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe_Forward() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937505), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe_Small() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937536), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe_Stop() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937563), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property GuideMe_Stop_Small() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937588), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Help() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(16504), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Help_Examples() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937625), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Help_Medium() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937652), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Help_Small() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937675), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Help_Validation() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937696), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend ReadOnly Property HomeIcon() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937727), _resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Internet() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937744), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property License_Accepted() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937761), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property License_NotAccepted() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2937794), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Module
