''' <summary>
''' Parses text column specifications against a spreadsheet's column names. Each bound is either a
''' number or a column name; names are matched uppercased through SeriesSpecParser.FindName and
''' shifted to a 1-based index. ParsePanelRange reads one from/through range and may cut out up to
''' two delimited segments as option text, whose second field picks an audit level.
''' ExpandCellIndices turns a separated list of single columns and ranges into a 1-based index array
''' and raises error 33000 on bad names or bounds. GetFirstSelected wraps ExpandCellIndices to
''' return only the first index.
''' </summary>
Module PanelRangeParser

    ''' <summary>
    ''' Parse a string with from and through
    ''' </summary>
    ''' <param name="from">Output of keyword From</param>
    ''' <param name="through">Output of keyword Through</param>
    Public Sub ParsePanelRange(ByRef input As String, ByRef from As Integer, _
                               ByRef through As Integer, ByRef output As String, _
                               ByRef audit As Integer, ByRef mode As Integer, _
                               ByRef default_audit As Integer, _
                               ByVal i As Pass2023.PanelFrm)

        Dim p() As String, n, l, temp As Integer, q, p1, de As String

        ' The default option text depends on mode: -1, 0 and every other value each pick a
        ' different resource string. Output keeps that default unless an option segment is found
        ' later.
        Select Case mode
            Case -1 : de = StringTable.GetResourceString(323421)
            Case 0 : de = StringTable.GetResourceString(323446)
            Case Else : de = StringTable.GetResourceString(323477)
        End Select
        output = de

        q = ""
        p1 = ""
        from = 0
        through = 0
        Dim copy As String
        copy = Trim(input)
        ' The length test uses the untrimmed input, so only an empty string exits here, leaving
        ' from and through at 0 and output at the default.
        If Len(input) < 1 Then
            Exit Sub
        End If
        ReDim p(1)
        '
        Dim rest As String
        ' Extraction runs only when the opening delimiter is not the first character (l > 1) and a
        ' closing delimiter comes after it. Example: with the opener at position 5 and the closer
        ' at 9 in a 12-character copy, q takes characters 5 to 9, and copy becomes characters 1 to
        ' 4 plus 10 to 12.
        l = InStr(copy, StringTable.GetResourceString(39634))
        If l > 1 Then
            ' The closer is searched from the start of copy, so a closer that sits before the
            ' opener makes l < temp false and nothing is removed.
            temp = InStr(copy, StringTable.GetResourceString(39297))
            If temp > 0 And l < temp Then
                q = Mid(copy, l, temp - l + 1)
                NumberFormatter.RemoveText(q, StringTable.GetResourceString(39634))
                NumberFormatter.RemoveText(q, StringTable.GetResourceString(39297))
                rest = Left(copy, l - 1)
                n = Len(copy)
                If n > temp Then
                    rest = rest + Right(copy, n - temp)
                End If
                copy = rest
            End If
        End If

        Dim aa As Integer
        ' A second pass repeats the same extraction on what remains and keeps that inner text in
        ' p1. This lets a second delimited segment be removed; q still wins over p1 below.
        aa = InStr(copy, StringTable.GetResourceString(39634))
        If aa > 1 Then
            temp = InStr(copy, StringTable.GetResourceString(39297))
            If temp > 0 And aa < temp Then
                p1 = Mid(copy, aa, temp - aa + 1)
                NumberFormatter.RemoveText(p1, StringTable.GetResourceString(39634))
                NumberFormatter.RemoveText(p1, StringTable.GetResourceString(39297))
                rest = Left(copy, aa - 1)
                n = Len(copy)
                If n > temp Then
                    rest = rest + Right(copy, n - temp)
                End If
                copy = rest
            End If
        End If
        '
        Select Case SeriesSpecParser.SplitFields(copy, StringTable.GetResourceString(245083), p)
            Case 1
                If IsNumeric(p(1)) Then
                    from = CInt(MathHelper.ToNumber(p(1)))
                Else
                    from = i.SpreadsheetForm.DataInfo.ColumnCount
                    SeriesSpecParser.FindName(i.SpreadsheetForm.DataInfo.ColumnNames, from, _
                            UCase(p(1)))
                    from = from + 1
                End If
                through = from
            Case 2
                If IsNumeric(p(1)) Then
                    from = CInt(MathHelper.ToNumber(p(1)))
                Else
                    from = i.SpreadsheetForm.DataInfo.ColumnCount
                    SeriesSpecParser.FindName(i.SpreadsheetForm.DataInfo.ColumnNames, from, _
                            UCase(p(1)))
                    from = from + 1
                End If
                If IsNumeric(p(2)) Then
                    through = CInt(MathHelper.ToNumber(p(2)))
                Else
                    through = i.SpreadsheetForm.DataInfo.ColumnCount
                    SeriesSpecParser.FindName(i.SpreadsheetForm.DataInfo.ColumnNames, through, _
                            UCase(p(2)))
                    through = through + 1
                End If
            Case Else
                from = 0
                through = 0
        End Select
        '
        q = Trim(q)
        p1 = Trim(p1)

        output = Trim(output)

        ' Option text priority is the first extracted segment, then the second, otherwise the mode
        ' default set at the start.
        If Len(q) > 0 Then
            output = q
        ElseIf Len(p1) > 0 Then
            output = p1
        End If

        '   Now Parse Options
        If InStr(output, StringTable.GetResourceString(86663)) > 0 Then
            Select Case SeriesSpecParser.SplitFields(output, StringTable.GetResourceString(86663), p)
                Case 0
                    output = de
                    audit = default_audit
                Case 1
                    output = Trim(p(1))
                    audit = default_audit
                Case Else
                    output = Trim(p(1))
                    p(2) = UCase(Trim(p(2)))

                    If Len(p(2)) = 0 Then
                        audit = default_audit
                    Else
                        p(2) = Left(p(2), 1)

                        Select Case p(2)
                            Case StringTable.GetResourceString(3485), StringTable.GetResourceString(2675), StringTable.GetResourceString(276848), StringTable.GetResourceString(3428)
                                audit = 0
                            Case StringTable.GetResourceString(247314)
                                audit = 1
                            Case StringTable.GetResourceString(86682)
                                audit = 2
                            Case StringTable.GetResourceString(323506)
                                audit = 3
                            Case StringTable.GetResourceString(271094)
                                audit = 4
                            Case StringTable.GetResourceString(276830)
                                audit = 5
                            Case Else
                                audit = 0
                        End Select
                    End If
            End Select
        Else
            audit = default_audit
        End If

    End Sub

    ''' <summary>
    ''' Returns the first index produced by ExpandCellIndices, or 0 when the list is empty. The
    ''' one-element p array is replaced by ExpandCellIndices' ReDim before p(1) is read.
    ''' </summary>
    Public Function GetFirstSelected(ByRef default_audit As Integer, ByRef input As String, _
                                     ByRef i As Pass2023.SpreadsheetFrm) As Integer

        Dim et As Integer, p(0) As Integer

        ExpandCellIndices(default_audit, input, et, p, i)
        If et = 0 Then Return 0
        Return p(1)

    End Function

    ''' <summary>
    ''' Parse a column/row/page list.
    ''' </summary>
    ''' <param name="default_audit">Audit mode.</param>
    ''' <param name="input">String to be Parsed.</param>
    ''' <param name="total">Number of elements in list.</param>
    ''' <param name="list">List.</param>
    ''' <param name="f">Domain for parsing.</param>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization Or System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub ExpandCellIndices(ByRef default_audit As Integer, ByRef input As String, _
                                 ByRef total As Integer, ByRef list() As Integer, _
                                 ByRef f As Pass2023.SpreadsheetFrm)

        ' Each element of the list is split into one or two bounds, and every index in the bound
        ' range is appended to list. The result is 1-based with total as the count.
        Dim i, from, through, er, p As Integer, temp As String
        ' Blank input sets total to 0 and jumps to done. There, a nonzero default_audit turns the
        ' empty result into error 32766.
        temp = Trim(input)
        If Len(temp) < 1 Then total = 0 : GoTo done
        Dim local_max_elements As Integer, element(1) As String, e(1) As String, q As String
        ' The list starts with capacity 100 and grows in steps of 100. Example: adding a 101st
        ' index grows it to 200, and a 201st grows it to 300. Slots past total are unused.
        local_max_elements = 100
        ReDim list(local_max_elements)
        ' Two separator resource strings are both rewritten to a third before SplitList, so any of
        ' the three divides the elements.
        temp = Replace(temp, StringTable.GetResourceString(86663), StringTable.GetResourceString(71756))
        temp = Replace(temp, StringTable.GetResourceString(39637), StringTable.GetResourceString(71756))
        er = SeriesSpecParser.SplitList(temp, element)
        total = 0
        For i = 1 To er
            ' Blank elements are skipped without raising an error.
            temp = Trim(element(i)) : If Len(temp) <= 0 Then GoTo tail
            Select Case SeriesSpecParser.SplitFields(temp, StringTable.GetResourceString(245083), e)
                Case 1
                    If IsNumeric(e(1)) Then
                        from = CInt(MathHelper.ToNumber(e(1)))
                    Else
                        from = f.DataInfo.ColumnCount
                        q = UCase(e(1)) : SeriesSpecParser.FindName(f.DataInfo.ColumnNames, from, q)
                        ' A negative FindName result raises error 33000, with the element's text
                        ' at the start of the description.
                        If from < 0 Then Err.Description = e(1) & StringTable.GetResourceString(323509) : Err.Raise(33000)
                        from = from + 1
                    End If
                    through = from
                Case 2
                    If IsNumeric(e(1)) Then
                        from = CInt(MathHelper.ToNumber(e(1)))
                    Else
                        from = f.DataInfo.ColumnCount
                        q = UCase(e(1)) : SeriesSpecParser.FindName(f.DataInfo.ColumnNames, from, q)
                        If from < 0 Then Err.Description = e(1) & StringTable.GetResourceString(323509) : Err.Raise(33000)
                        from = from + 1
                    End If
                    If IsNumeric(e(2)) Then
                        through = CInt(MathHelper.ToNumber(e(2)))
                    Else
                        through = f.DataInfo.ColumnCount
                        q = UCase(e(2)) : SeriesSpecParser.FindName(f.DataInfo.ColumnNames, through, q)
                        If through < 0 Then Err.Description = e(2) & StringTable.GetResourceString(323509) : Err.Raise(33000)
                        through = through + 1
                    End If
                Case Else
                    from = 0
                    through = 0
            End Select
            ' Bounds given in reverse order are swapped, so 5 through 2 expands to 2, 3, 4, 5.
            If from > through Then MathHelper.Swap(from, through)
            ' Both ends must lie in 1 to ColumnCount, or error 33000 is raised. This includes the
            ' 0 and 0 set for an element with too many fields. Example: with 10 columns, 3 through
            ' 12 fails.
            If 0 < from And through <= f.DataInfo.ColumnCount And from <= f.DataInfo.ColumnCount And through > 0 Then
                For p = from To through
                    total = total + 1
                    If total > local_max_elements Then
                        local_max_elements = local_max_elements + 100
                        ReDim Preserve list(local_max_elements)
                    End If
                    list(total) = p
                Next p
            Else
                Err.Description = StringTable.GetResourceString(323590)
                Err.Raise(33000)
            End If
tail:
        Next i
        ReDim element(0) : ReDim e(0) : temp = ""
done:
        ' An empty result with a nonzero default_audit raises error 32766. With default_audit 0,
        ' the caller simply receives total 0.
        If default_audit <> 0 And total = 0 Then GoTo oops
        Exit Sub
oops:
        Error 32766
    End Sub

End Module
