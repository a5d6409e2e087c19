Partial Module ImageResources

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Sensitivity_Two_Sample() As System.Drawing.Bitmap
        Get
            ' The resource name is fetched from StringTable by this integer identifier rather
            ' than written as a literal. Renaming the property therefore does not change which
            ' image loads. The name StringTable returns must match an entry in the embedded
            ' resources. If it matches nothing, GetObject returns Nothing instead of throwing.
            ' The lookup runs again on every read of the property, because nothing is cached
            ' here, so code that reads it repeatedly (for example, while painting) should keep
            ' the result in a local.
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969589), _resourceCulture)
            ' If the lookup found nothing, CType turns Nothing into a Nothing Bitmap and the
            ' property returns Nothing, so callers must allow for that. If the stored object
            ' is not a Bitmap, this line throws InvalidCastException.
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_SensSpec_CI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969644), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Spec_CI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969677), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Spreadsheet() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969702), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969735), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_1_GrpSeq() As System.Drawing.Bitmap
        Get
            ' The identifier passed to StringTable is the only thing that ties a property to
            ' its image. Two properties given the same identifier would return the same image,
            ' and a wrong identifier fails quietly with Nothing from the line below.
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969754), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_1_GrpSeq_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969791), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_1_GrpSeq_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969834), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_2_Sim() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969877), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_CP() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969908), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_CP_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969933), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_CP_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969964), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_CR() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2969995), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_Expo() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970020), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_Expo_Equiv() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970049), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_Expo_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970090), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_Expo_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970125), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_Freedman() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970160), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequential() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970197), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequentialSim() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970248), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequentialSimHR() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970305), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequentialSimMedian() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970366), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequentialSimMort() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970435), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_GroupSequentialSimProp() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970500), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LachinFoulkes() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970565), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosHR() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970612), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosHR1() As System.Drawing.Bitmap
        Get
            ' The numbered variants each pass their own identifier, so each one loads a
            ' separate resource, not the same image as the unnumbered property.
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970651), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosHR2() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970692), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMed() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970733), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMed1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970774), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMed2() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970817), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMort() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970860), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMort1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970903), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosMort2() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970948), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosProp() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2970993), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosProp1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971036), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_LakatosProp2() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971081), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971126), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_PH() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971151), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_PH_Equiv() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971176), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_PH_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971213), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Surv_PH_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971244), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Survival_2_GrpSeq_NI_SimPower() As System.Drawing.Bitmap
        Get
            ' The identifiers increase steadily from the first property to the last. A new
            ' property needs an identifier that StringTable actually holds, not just the next
            ' unused number.
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971275), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Survival_2_GrpSeq_SimPower() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971344), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Survival_2_GrpSeq_SM_SimPower() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971407), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_TolInt_Any() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971476), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_TolInt_Exp() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971507), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_TolInt_Gam() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971538), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_TolInt_Norm() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971569), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Tools() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971602), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Two_Part_Model() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971623), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Two_Part_Model_DL() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971662), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971707), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_One() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971724), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_One_CIRE() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971749), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_One_CITol() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971784), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_One_CIVar() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971821), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_Two() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971858), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_Two_CIRE() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971883), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Var_Two_CIVar() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971918), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_BS_CO() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971955), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_BS_CO_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2971990), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_BS_CO_Not1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972031), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_BS_CO_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972076), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972117), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio_Equiv() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972152), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio_Equiv1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972199), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio_NI() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972248), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio_Not1() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972289), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Proc_Vars_2_Ratio_SM() As System.Drawing.Bitmap
        Get
            Dim object_ As Object = ResourceManager.GetObject(StringTable.GetResourceString(2972334), _resourceCulture)
            Return CType(object_, System.Drawing.Bitmap)
        End Get
    End Property

End Module
