Module ConfigGroup

    ''' <summary>
    ''' Where a run continues a report: its mode and stage, the count of continued parts, the page
    ''' counter and subtitle, and the folder last used (read at start into LastEntry, shown and
    ''' compared on the options window as Description and Path).
    ''' </summary>
    Public Structure SettingsCursor
        Public LastEntry As String
        Public Mode As Integer
        Public Stage As Integer
        Public Count As Integer
        Public LayoutSecondary As Integer
        Public Subtitle As String

        Public ReadOnly Property Path As String
            Get
                Return LastEntry
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return LastEntry
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Starts with no continued report: a plain run, no stage, no parts and page counting from 0.
    ''' </summary>
    Public Sub Initialize()
        With Globals.ContinuationState
            .Mode = 0
            .Stage = 0
            .Count = 0
            .LayoutSecondary = 0
            .Subtitle = ""
        End With
    End Sub

End Module
