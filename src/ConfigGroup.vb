Module ConfigGroup

    Public Structure SettingsCursor
        Dim Placeholder_ As Integer
    End Structure

End Module
