''' <summary>
''' Loads stored test tables at start. The program ships none, so Globals.NormalityTestCount stays
''' 0 and KeyValidator.Initialize adds the default set.
''' </summary>
Module TableLoader

    Public Sub LoadTables()
    End Sub

    Public Sub LoadDefaults()
    End Sub

End Module
