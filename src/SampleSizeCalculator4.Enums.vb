' Declares four private integer enumerations, usable by every partial part of this module, each
' with a zero member as its default value.
Partial Module SampleSizeCalculator4

    Private Enum ModeKind2 As Integer
        Idle = 0
        Running = 1
        Stopped = 2
    End Enum

    ''' <summary>
    ''' Values are sparse, so a converted integer such as 2 or 1302 yields a ResultCode matching no
    ''' named member.
    ''' </summary>
    Private Enum ResultCode As Integer
        Zero = 0
        One = 1
        Ten = 10
        Eleven = 11
        Twelve = 12
        Code1300 = 1300
        Code1301 = 1301
        Code1310 = 1310
        Code1311 = 1311
    End Enum

    Private Enum LevelKind As Integer
        Low = 0
        Medium = 1
        High = 2
        Critical = 3
    End Enum

    ''' <summary>
    ''' Values rise by one in declaration order, from 0 to 8.
    ''' </summary>
    Private Enum StageKind As Integer
        Initial = 0
        Loading = 1
        Loaded = 2
        Parsing = 3
        Parsed = 4
        Validating = 5
        Validated = 6
        Saving = 7
        Saved = 8
    End Enum

End Module
