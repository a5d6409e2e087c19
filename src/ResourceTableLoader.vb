''' <summary>
''' Loads the program's resource tables at start. They are part of the hidden resources, which this
''' source does not hold, so there is nothing to load.
''' </summary>
Module ResourceTableLoader

    Public Sub LoadTables()
    End Sub

End Module
