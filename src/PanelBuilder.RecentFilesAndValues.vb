' Keeps the per-list recent-files history in user settings, rewrites product-platform wording in
' display text, and copies each panel object's Data array into Values2. AddRecentFile reads the
' stored list, moves or inserts the name at position 1, writes the count and entries back, then
' refreshes the menu. CopyPanelValues walks objects 1 to count and picks the copy rule from each
' object's Type.
Partial Module PanelBuilder

    Public Sub AddRecentFile(ByVal fileName As String, ByVal listId As Integer)

        ' updates recently used file names

        Dim k, n, i As Integer
        Dim ru(0) As String
        If fileName > "" Then
            ' A zero result from the name check drops the request without touching the stored
            ' list.
            If FileNameHelper.CheckFileName(fileName) = 0 Then Exit Sub
            LoadRecentFiles(n, ru, listId)
            k = 0
            For i = 1 To n
                ' Matching ignores case, and the last match found sets k.
                If UCase(ru(i)) = UCase(fileName) Then k = i
            Next
            Select Case k
                Case 0
                    ' A new name pushes the list down one place, so the twentieth entry is lost.
                    For i = 20 To 2 Step -1
                        ru(i) = ru(i - 1)
                    Next
                    ru(1) = fileName
                    n = n + 1
                Case Else
                    ' An existing name moves to the top and only the entries above it shift down;
                    ' adding C to A,B,C gives ru(3)=B, ru(2)=A, ru(1)=C, so the list becomes C,A,B
                    ' with n unchanged.
                    For i = k To 2 Step -1
                        ru(i) = ru(i - 1)
                    Next
                    ru(1) = fileName
            End Select
            If n > 20 Then n = 20
            ' The count goes under "NumAct" and each entry under "RU1" to "RUn", in the section
            ' "RU" plus the list id.
            ActivityLog.WriteValue(ActivityLog.LogLevel.UserSettings, "RU" & listId, "NumAct", CStr(n), True)
            For i = 1 To n
                ActivityLog.WriteValue(ActivityLog.LogLevel.UserSettings, "RU" & listId, "RU" & i, ru(i), True)
            Next
            ShowRecentMenu(n, ru, listId)
            System.Array.Clear(ru, 0, ru.Length)
        End If

    End Sub
    Public Function SanitizeText(ByVal text As String) As String

        ' cleans string for character or word as "Mac/Linux/Windows product"
        Dim result As String
        result = text
        ' Order matters: the longer patterns such as "/Linux/" and "Windows/" must be replaced
        ' before "/Linux" and "Windows", or the shorter ones would split them.
        result = Replace(result, "/Linux/", StringTable.GetResourceString(168505), 1, -1, CompareMethod.Binary)
        result = Replace(result, "/MacOS", StringTable.GetResourceString(168505), 1, -1, CompareMethod.Binary)
        result = Replace(result, "/Mac", "", 1, -1, CompareMethod.Binary)
        result = Replace(result, "/Win", "", 1, -1, CompareMethod.Binary)
        result = Replace(result, "Windows/", StringTable.GetResourceString(311936), 1, -1, CompareMethod.Binary)
        result = Replace(result, "/ Windows", "", 1, -1, CompareMethod.Binary)
        result = Replace(result, "Windows", StringTable.GetResourceString(311931), 1, -1, CompareMethod.Binary)
        result = Replace(result, "/Linux", StringTable.GetResourceString(168505), 1, -1, CompareMethod.Binary)
        result = Replace(result, StringTable.GetResourceString(117098), StringTable.GetResourceString(168505), 1, -1, CompareMethod.Binary)
        result = Replace(result, StringTable.GetResourceString(172906), StringTable.GetResourceString(168505), 1, -1, CompareMethod.Binary)
        SanitizeText = result

    End Function
    Public Sub CopyPanelValues(ByRef objects() As PanelObjects.PanelObjType, ByRef count As Integer, ByRef sheet As Pass2023.SpreadsheetFrm, ByVal procId As Integer)

        ' Any error in an object is skipped and the loop goes on with the next statement.
        On Error Resume Next
        Dim ii2, jj As Integer
        Dim ss As String

        For ii2 = 1 To count
            Select Case objects(ii2).Type
                ' Type -1 objects are left unchanged.
                Case -1
                Case 45
                    If Globals.RangeMode = 0 Then
                        objects(ii2).Values2(0) = objects(ii2).Data(0)
                    Else
                        ss = CStr(objects(ii2).Data(0))
                        ' When RangeMode is nonzero, slot 0 is passed through InvertRangeText
                        ' before it is stored.
                        InvertRangeText(ss)
                        objects(ii2).Values2(0) = ss
                    End If
                    For jj = 1 To objects(ii2).NumDimensions
                        objects(ii2).Values2(jj) = objects(ii2).Data(jj)
                    Next
                ' Type 48 copies every slot but does not call ApplyTrialDefault.
                Case 48
                    For jj = 0 To objects(ii2).NumDimensions
                        objects(ii2).Values2(jj) = objects(ii2).Data(jj)
                    Next
                Case Else
                    ' for all other field type
                    For jj = 0 To objects(ii2).NumDimensions
                        objects(ii2).Values2(jj) = objects(ii2).Data(jj)
                    Next
                    ApplyTrialDefault(objects(ii2), procId)
            End Select
        Next

    End Sub

End Module
