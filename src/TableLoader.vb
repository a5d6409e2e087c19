''' <summary>
''' Loads the normality-test tables (Globals.NormalityTests) at start. They are data that is not
''' part of this source, and nothing in the program writes them, so Globals.NormalityTestCount stays
''' 0 and KeyValidator.Initialize adds the default set.
''' </summary>
Module TableLoader

    Public Sub LoadTables()
    End Sub

    Public Sub LoadDefaults()
    End Sub

End Module
