Partial Module ImageResources

    ''' <summary>
    ''' Friend and ReadOnly: only this assembly can read these images, and nothing in this module
    ''' can replace one. Every property does a fresh lookup on each read and keeps no reference of
    ''' its own. A caller that needs the same image several times, for example in a paint handler,
    ''' should hold the result rather than reading the property again.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_793() As System.Drawing.Bitmap
        Get
            ' The resource name is fetched from StringTable by id instead of being written as a
            ' literal. Renaming an embedded image therefore means changing the entry behind the
            ' id, not this line. Each property here uses its own id; if two properties shared an
            ' id, both would return the same image. If no resources can be found at all for the
            ' culture or its fallbacks, GetObject throws MissingManifestResourceException rather
            ' than returning Nothing.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940706), _resourceCulture)
            ' CType turns Nothing into Nothing, so a name with no matching resource reaches the
            ' caller as a null Bitmap rather than an exception. A PictureBox given that value
            ' simply shows no image. An entry stored under the name with any type other than
            ' Bitmap raises InvalidCastException here.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Proc_Assurance_794 returns whatever entry id 2940743 names. The property's own name takes no
    ''' part in the lookup, so renaming this member changes its call sites but not the image they
    ''' receive.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_794() As System.Drawing.Bitmap
        Get
            ' A wrong id and a wrong name fail differently. A wrong id may silently name some
            ' other existing image. A wrong name finds nothing, and the property then yields
            ' Nothing.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940743), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' With no Set block, an assignment such as Proc_Assurance_795 = someBitmap does not compile.
    ''' To give this property a different picture, change the stored resource or the entry the id
    ''' resolves to.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_795() As System.Drawing.Bitmap
        Get
            ' _resourceCulture is read on each call, not captured once, so changing it between two
            ' reads makes the second read search another culture. When it is Nothing, GetObject
            ' searches the calling thread's CurrentUICulture instead.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940780), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Members of a module can be called without the module name, so code elsewhere in the assembly
    ''' may write Proc_Assurance_796 on its own. A search only for ImageResources.Proc_Assurance_796
    ''' can miss such callers.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_796() As System.Drawing.Bitmap
        Get
            ' The search walks from the requested culture through its parent cultures to the
            ' neutral resources. For example, with fr-CA requested and this image stored only for
            ' fr and neutral, the fr entry is returned.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940817), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_797() As System.Drawing.Bitmap
        Get
            ' GetObject compares names case-sensitively unless the ResourceManager's IgnoreCase is
            ' set. An entry stored under a name that differs only in capitalization is therefore
            ' not found, and this property returns Nothing.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940854), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_798() As System.Drawing.Bitmap
        Get
            ' If the id resolved to Nothing, GetObject would throw ArgumentNullException before
            ' searching at all. That failure is distinct from a name that matches no entry, which
            ' only returns Nothing.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940891), _resourceCulture)
            ' obj is typed Object because GetObject returns Object. With Option Strict On,
            ' assigning that call directly to a Bitmap would not compile, which is why the
            ' conversion is written out.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' No Try/Catch surrounds these lookups. Any exception from StringTable.GetResourceString,
    ''' GetObject or the cast reaches the code that read the property, for example a form's Load
    ''' handler.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_799() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940928), _resourceCulture)
            ' Code that reads Width, Height or Size from this result has to test it for Nothing
            ' first. A missing entry arrives as Nothing, and the member access would throw
            ' NullReferenceException.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_800() As System.Drawing.Bitmap
        Get
            ' Declaration order plays no part in the result. Each Get depends only on its own id,
            ' the culture in force and the stored resources, so properties can be reordered or
            ' sorted without changing what any of them returns.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2940965), _resourceCulture)
            ' TryCast in place of CType would turn a wrongly typed entry into Nothing without an
            ' exception, making it look the same as a missing one. CType keeps the two cases
            ' apart.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_801() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941002), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Where _resourceCulture is Nothing, two threads with different CurrentUICulture values
    ''' reading Proc_Assurance_802 can each receive the image stored for their own culture.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_802() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941039), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_803() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941076), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_804() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941113), _resourceCulture)
            ' Bitmap derives from Image, so the result can be assigned straight to Image-typed
            ' properties such as PictureBox.Image or Button.Image with no further cast.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_805() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941150), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Widening the return type to Image would accept more kinds of stored entry. Every caller that
    ''' uses Bitmap-only members such as GetPixel or SetPixel would then need its own cast.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_806() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941187), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_807() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941224), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_808() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941261), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_809() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941298), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_810() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941335), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_811() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941372), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_812() As System.Drawing.Bitmap
        Get
            ' A read placed in form construction, such as in InitializeComponent, runs both
            ' lookups there. A MissingManifestResourceException at that point stops the form from
            ' being created.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941409), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Because the property takes no parameters, callers may write Proc_Assurance_813 or
    ''' Proc_Assurance_813() and get the same lookup. Adding a parameter later would turn every such
    ''' use into a call that needs an argument.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_813() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941446), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_814() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941483), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_815() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941520), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_816() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941557), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_817() As System.Drawing.Bitmap
        Get
            ' The cast target is written as System.Drawing.Bitmap in full, so the property does
            ' not depend on an Imports of System.Drawing in this file.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941594), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_818() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941631), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_819() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941668), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' A test that reads each property once and checks for a non-Nothing result catches, in one
    ''' pass, a missing entry (which returns Nothing) and a wrongly typed one (which throws). An id
    ''' that names a valid but different image still passes such a test.
    ''' </summary>
    Friend ReadOnly Property Proc_Assurance_820() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941705), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Assurance_821() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941742), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' This follows the same pattern as the numbered series above, with only the id differing. To
    ''' add an image for another procedure, add a property with a new id and a resource entry that
    ''' the id resolves to.
    ''' </summary>
    Friend ReadOnly Property Proc_Bayesian_Adjustment() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941779), _resourceCulture)
            ' CType only checks the runtime type. It does not resize the image or change its pixel
            ' format, so any scaling to fit a control has to happen in the caller.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bland_Altman() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941828), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' The Equiv and NI variants of each bridging image use separate ids. Swapping the ids between
    ''' them would show one procedure's illustration under the other's name without any error.
    ''' </summary>
    Friend ReadOnly Property Proc_Bridging_2_Binary_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941863), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bridging_2_Binary_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941920), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bridging_2_Continuous_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2941971), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bridging_2_Continuous_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942036), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bridging_Sensitivity_2_Continuous_T() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942095), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Bridging_Sensitivity_Index() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942176), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CoefficientAlpha_One() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942239), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CoefficientAlpha_OneCI() As System.Drawing.Bitmap
        Get
            ' Fallback happens per name. If a localized set holds an image for
            ' Proc_CoefficientAlpha_One but not for this one, the first comes from that culture
            ' and this one from the neutral resources, so one screen can mix cultures.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942290), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CoefficientAlpha_Two() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942345), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Proc_Corr_Lin and the Proc_Correlation_* properties are distinct members with distinct ids.
    ''' Merging or renaming one breaks every caller that binds to it by name.
    ''' </summary>
    Friend ReadOnly Property Proc_Corr_Lin() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942396), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation() As System.Drawing.Bitmap
        Get
            ' Proc_Correlation is not a fallback for the Proc_Correlation_* members. When one of
            ' them finds no entry, it returns Nothing rather than this general image.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942423), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_CompareSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942456), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_Intraclass() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942511), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_KTauSim() As System.Drawing.Bitmap
        Get
            ' Every property passes the same _resourceCulture field, so setting it to localize one
            ' image changes the culture searched by all of them. No property here can pick its
            ' culture independently.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942566), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_One() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942615), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_OneCI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942656), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_OneCI_Intraclass() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942701), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_OneCI_PointBiserial() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942768), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_OneCIKTau() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942841), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_OneCISpearman() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942894), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_Pearson() As System.Drawing.Bitmap
        Get
            ' StringTable.GetResourceString is evaluated before GetObject because it supplies
            ' GetObject's first argument. An exception from it means no resource search happens at
            ' all.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2942955), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_PearsonSim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943004), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_PointBiserial() As System.Drawing.Bitmap
        Get
            ' Proc_Correlation_PointBiserial and Proc_Correlation_OneCI_PointBiserial are looked
            ' up separately. Where both are meant to appear together, each still needs its own
            ' entry, or one shows and the other stays blank.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943059), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Correlation_Two() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943120), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Proc_Cp and Proc_Cpk are separate lookups. A missing entry for one still yields Nothing only
    ''' for that property, not for the other.
    ''' </summary>
    Friend ReadOnly Property Proc_Cp() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943161), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Cpk() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943176), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_Cure_1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943193), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CV() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943216), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CV_Equiv() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943231), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CV_NI() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943258), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CV_Not0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943279), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_CV_SM() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943304), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DataSimulator() As System.Drawing.Bitmap
        Get
            ' The Get writes no field of this module. The result therefore depends on the id, the
            ' culture and the stored resources, not on which other properties were read before.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943325), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Proc_DOE and the Proc_DOE_* properties each resolve their own resource. Deleting the general
    ''' image does not affect the specific designs, and the reverse holds too.
    ''' </summary>
    Friend ReadOnly Property Proc_DOE() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943362), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_BIB() As System.Drawing.Bitmap
        Get
            ' GetObject matches whole names only. A name that merely begins like a stored one
            ' finds nothing, so Proc_DOE cannot pick up an entry meant for one of the Proc_DOE_*
            ' images.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943379), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_DesignGenerator() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943404), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_DOptimal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943453), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_FracFactorial() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943488), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_LatinSquare() As System.Drawing.Bitmap
        Get
            ' The name is matched exactly as returned for the id, including any spaces. A name
            ' with a trailing space differs from the stored one without it and does not find the
            ' entry.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943533), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property Proc_DOE_RespSurf() As System.Drawing.Bitmap
        Get
            ' A property added after this one follows the same two steps. For the image to appear
            ' in every culture, its id must resolve to a name present in the neutral resources,
            ' because the fallback search ends there.
            Dim obj As Object = ResourceManager.GetObject(StringTable.GetResourceString(2943574), _resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

End Module
