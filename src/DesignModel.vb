Module DesignModel

    Public Structure GSMeanType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GSSubjectType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GroupSequenceIndex
        Dim Placeholder_ As Integer
    End Structure

    Public Structure GroupSequentialType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LookType
        Dim Placeholder_ As Integer
    End Structure

End Module
