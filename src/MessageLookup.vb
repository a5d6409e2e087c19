''' <summary>
''' Turns a MessageKind value into display text by passing a fixed integer key to
''' StringTable.GetResourceString. GetMessage is the only method. It keeps no state and has no
''' call-order needs.
''' </summary>
Module MessageLookup
    ''' <summary>
    ''' Members are grouped by tens, with gaps such as 3, 4 and 6 to 9. Code that stores or casts
    ''' these as integers relies on the exact numbers.
    ''' </summary>
    Public Enum MessageKind
        Group0Value0 = 0
        Group0Value1 = 1
        Group0Value2 = 2
        Group0Value5 = 5
        Group1Value10 = 10
        Group1Value11 = 11
        Group1Value12 = 12
        Group2Value20 = 20
        Group2Value21 = 21
        Group2Value22 = 22
        Group3Value30 = 30
        Group3Value31 = 31
        Group3Value32 = 32
        Group3Value33 = 33
        Group4Value40 = 40
        Group4Value41 = 41
        Group4Value42 = 42
        Group4Value43 = 43
        Group4Value44 = 44
    End Enum

    Public Function GetMessage(ByVal kind As MessageKind) As String
        ' Select Case matches by value, so the order of the cases does not change the result. Each
        ' of the 19 enum members has exactly one case, and each key is passed to StringTable
        ' unchanged.
        Select Case kind
            Case MessageKind.Group0Value0
                ' The keys rise in the order the cases are listed, which is not the enum's order.
                Return StringTable.GetResourceString(288093)
            Case MessageKind.Group0Value1
                Return StringTable.GetResourceString(288293)
            Case MessageKind.Group0Value2
                Return StringTable.GetResourceString(288569)
            Case MessageKind.Group4Value40
                Return StringTable.GetResourceString(288855)
            Case MessageKind.Group4Value43
                Return StringTable.GetResourceString(289049)
            Case MessageKind.Group4Value44
                Return StringTable.GetResourceString(289275)
            Case MessageKind.Group4Value41
                Return StringTable.GetResourceString(289499)
            Case MessageKind.Group4Value42
                Return StringTable.GetResourceString(289733)
            Case MessageKind.Group0Value5
                Return StringTable.GetResourceString(290051)
            Case MessageKind.Group1Value10
                Return StringTable.GetResourceString(290257)
            Case MessageKind.Group1Value11
                Return StringTable.GetResourceString(290374)
            Case MessageKind.Group1Value12
                Return StringTable.GetResourceString(290642)
            Case MessageKind.Group2Value20
                Return StringTable.GetResourceString(290759)
            Case MessageKind.Group2Value21
                Return StringTable.GetResourceString(290834)
            Case MessageKind.Group2Value22
                Return StringTable.GetResourceString(290937)
            Case MessageKind.Group3Value30
                Return StringTable.GetResourceString(291056)
            Case MessageKind.Group3Value31
                Return StringTable.GetResourceString(291260)
            Case MessageKind.Group3Value32
                Return StringTable.GetResourceString(291552)
            Case MessageKind.Group3Value33
                Return StringTable.GetResourceString(291806)
        End Select
        ' This is reached only when an integer that names no member is cast to MessageKind, such
        ' as CType(3, MessageKind) or 99. Callers must handle the Nothing that comes back.
        Return Nothing
    End Function
End Module
