''' <summary>
''' Loads the program's message table and its shared choice lists at start. Both are hidden
''' resources that this source does not hold: each message is a placeholder made from its number
''' (the same form as StringTable's placeholders), up to the highest message the program shows, and
''' each list, up to the highest list a layout names, is empty, so its fields offer no choices.
''' </summary>
Module ResourceTableLoader

    Private Const LastMessage As Integer = 600
    Private Const LastList As Integer = 4207

    Public Sub LoadTables()
        ReDim Globals.InfoMessages(LastMessage)
        For i As Integer = 0 To LastMessage
            Globals.InfoMessages(i) = "+0." & i
        Next
        ReDim Globals.ComboLists(LastList)
        For i As Integer = 0 To LastList
            Globals.ComboLists(i) = ""
        Next
    End Sub

End Module
