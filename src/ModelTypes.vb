Module ModelTypes

    Public Structure CDetailType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DensityPoint
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LinTestType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MLDFType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MTermType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MdlModelType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ProbabilityResult
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SectionResults
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SegmentBlock
        Dim Placeholder_ As Integer
    End Structure

End Module
