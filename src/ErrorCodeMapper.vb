''' <summary>Report labels of the comparison procedures routed here.</summary>
Module ErrorCodeMapper

    ''' <summary>The procedure's title and the standard column labels, as LabelBuilder gives them.</summary>
    Public Sub GetErrorDetails(ByRef procedureId As Integer, ByRef labels As String())
        LabelBuilder.BuildLabels(procedureId, labels)
    End Sub

End Module
