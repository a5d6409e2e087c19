' Declares seven enumerations for this module, each with explicitly numbered members.
Partial Module ClusterSampleCalculator

    ''' <summary>
    ''' Numbering starts at 1, so an uninitialized Stage holds 0, which matches no named member.
    ''' </summary>
    Public Enum Stage

        Step1 = 1
        Step2 = 2
        Step3 = 3
        Step4 = 4
        Step5 = 5
        Step6 = 6
        Step7 = 7
        Step8 = 8
        Step9 = 9

    End Enum

    Public Enum VarianceUsageKind

        Off = 0
        [On] = 1

    End Enum

    Public Enum ClustVarInputKind

        Disabled = 0
        Enabled = 1

    End Enum

    Public Enum Priority

        Low = 0
        Medium = 1
        High = 2

    End Enum

    ''' <summary>
    ''' Start is 0, so it is the default value of a new variable of this type.
    ''' </summary>
    Public Enum DesignEntryKind

        Start = 0
        Queued = 1
        Running = 2
        Paused = 3
        Finished = 4
        Failed = 5

    End Enum

    Public Enum Availability

        Unavailable = 0
        Available = 1

    End Enum

    Public Enum ClusterSizeEntryKind

        Ascending = 0
        Descending = 1

    End Enum

End Module
