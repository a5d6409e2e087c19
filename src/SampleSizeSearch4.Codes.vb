' Adds to the SampleSizeSearch4 module a private enumeration of thirty-six sequential codes,
' visible only inside the module.
Partial Module SampleSizeSearch4

    ''' <summary>
    ''' No member has an assigned value, so they take Integer values 0 through 35, each equal to its
    ''' numeric suffix.
    ''' </summary>
    Private Enum Codes
        Option00
        Option01
        Option02
        Option03
        Option04
        Option05
        Option06
        Option07
        Option08
        Option09
        Option10
        Option11
        Option12
        Option13
        Option14
        Option15
        Option16
        Option17
        Option18
        Option19
        Option20
        Option21
        Option22
        Option23
        Option24
        Option25
        Option26
        Option27
        Option28
        Option29
        Option30
        Option31
        Option32
        Option33
        Option34
        ''' <summary>
        ''' Inserting a member before this one would shift every later value.
        ''' </summary>
        Option35

    End Enum
End Module
