''' <summary>
''' Start-up loading of the program's stored file lists and defaults. The program keeps no such
''' lists between sessions, so the lists start empty.
''' </summary>
Module LogWriter

    Public Sub VisLoadFiles(ByVal showProgress As Boolean)
    End Sub

    ''' <summary>
    ''' Starts the list empty; entries are added when a data sheet is opened.
    ''' </summary>
    Public Sub LoadArr(ByRef names() As String, ByVal showProgress As Boolean)
        ReDim names(0)
    End Sub

    Public Sub LoadDefaults()
    End Sub

End Module
