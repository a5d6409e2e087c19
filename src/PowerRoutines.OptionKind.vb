' Declares a private, Integer-backed enumeration of thirty-three sequential option codes, usable
' only within this module, including its other partial parts.
Partial Module PowerRoutines

    ''' <summary>
    ''' Each member's value equals the number in its name, so any Integer from 0 through 32 maps to
    ''' a named member.
    ''' </summary>
    Private Enum OptionKind As Integer
        Option0 = 0
        Option1 = 1
        Option2 = 2
        Option3 = 3
        Option4 = 4
        Option5 = 5
        Option6 = 6
        Option7 = 7
        Option8 = 8
        Option9 = 9
        Option10 = 10
        Option11 = 11
        Option12 = 12
        Option13 = 13
        Option14 = 14
        Option15 = 15
        Option16 = 16
        Option17 = 17
        Option18 = 18
        Option19 = 19
        Option20 = 20
        Option21 = 21
        Option22 = 22
        Option23 = 23
        Option24 = 24
        Option25 = 25
        Option26 = 26
        Option27 = 27
        Option28 = 28
        Option29 = 29
        Option30 = 30
        Option31 = 31
        ''' <summary>
        ''' Option32 is the highest value.
        ''' </summary>
        Option32 = 32
    End Enum

End Module
