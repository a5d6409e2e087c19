Module Messages

    Public Enum MessageIds
        AddProcedure
    End Enum

End Module
