''' <summary>
''' Start-up values: mode 3 reads a stored value (section, key, default); mode 4 asks the user for
''' one, showing the prompt and the default.
''' </summary>
Module PromptDialog

    Public Function Init(ByVal mode As Integer, ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        If mode = 4 Then Return InputBox(key, section, defaultValue)
        Return ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, section, key, defaultValue, 500)
    End Function

End Module
