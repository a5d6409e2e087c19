''' <summary>
''' Loads the program's message table at start. The messages are hidden resources that this source
''' does not hold, so each one is a placeholder made from its number (the same form as StringTable's
''' placeholders), up to the highest message the program shows.
''' </summary>
Module ResourceTableLoader

    Private Const LastMessage As Integer = 600

    Public Sub LoadTables()
        ReDim Globals.InfoMessages(LastMessage)
        For i As Integer = 0 To LastMessage
            Globals.InfoMessages(i) = "+0." & i
        Next
    End Sub

End Module
