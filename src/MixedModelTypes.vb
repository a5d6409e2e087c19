Module MixedModelTypes

    Public Structure ContrastType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure HypoTestType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_GrType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_HatType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_MDLType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_PoolType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_RpGrpType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_SDataType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_Type
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_ViiDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MxM_ZrType
        Dim Placeholder_ As Integer
    End Structure

End Module
