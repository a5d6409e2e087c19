' Builds the per-group sample-size (Ni) and allocation-ratio (Ri) designs from panel inputs, with
' small helpers for a de-duplicated key/value list, a joined list of formatted numbers and a
' reshaped label. BuildNiDesign and BuildRiDesign each read an input-type selector from the panels
' array and fill state.GeeNi or state.GeeRi with one entry per parsed value or per spreadsheet
' column. Every per-group array is sized from state.GroupCount, so that count must be set before
' either routine runs. Both routines share state.InputType, so whichever runs last leaves its own
' selector there. Arrays are 1-based, and when fewer values than groups are given, the last value
' is repeated for the remaining groups. On bad input a routine puts text in state.ErrorMessage,
' either directly or through the parse call, and returns at once, which can leave the design
' arrays partly filled.
Partial Module PowerDesigner

    ''' <summary>
    ''' Appends key and entryValue as a pair only when key is not already among keys(1..count),
    ''' found by a linear scan. keys and values stay parallel, and capacity tracks their upper
    ''' bound; all of these are updated through ByRef.
    ''' </summary>
    Private Sub AddUniqueEntry(ByRef count As Integer, ByRef capacity As Integer, ByRef key As String, ByRef entryValue As String, ByRef keys() As String, ByRef values() As String)
        Dim found, start As Integer
        Dim i As Integer
        found = 0
        start = 1
        For i = start To count
            If keys(i) = key Then
                found = 1
                Exit For
            End If
        Next
        ' On a duplicate key nothing changes, so the value stored first for that key is kept and
        ' the new entryValue is dropped.
        If found = 0 Then
            count = count + 1
            ' Both arrays grow together in steps of 100. For example, count 100 and capacity 100
            ' plus a new key gives count 101, so capacity becomes 200 and both arrays are resized
            ' to 200 while keeping their contents.
            If count > capacity Then
                capacity = capacity + 100
                ReDim Preserve values(capacity)
                ReDim Preserve keys(capacity)
            End If
            keys(count) = key
            values(count) = entryValue
        End If
    End Sub

    ''' <summary>
    ''' Joins values(1..count), each formatted to the given decimals, with ConfigValues.Separator
    ''' followed by resource string 71756 between neighbours. A count of 0 or below returns an empty
    ''' string. A count of 3 yields the first value followed by two separator-prefixed values.
    ''' </summary>
    Private Function ConcatenateSequence(ByRef count As Integer, ByRef values() As Double, ByRef decimals As Integer) As String
        Dim i As Integer
        Dim result As String
        result = ""
        If count >= 1 Then
            result = NumberFormatter.FormatValue(values(1), decimals)
            For i = 2 To count
                result = result & ConfigValues.Separator & StringTable.GetResourceString(71756) & NumberFormatter.FormatValue(values(i), decimals)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns text unchanged unless it holds the delimiter from resource 117110 and splits into
    ''' exactly two fields on it. It must also split into exactly two fields on the resource 39634
    ''' delimiter. Both splits are taken over the whole text, not over one another's fields.
    ''' </summary>
    Private Function ExtractLabel(ByVal mode As Integer, ByVal text As String) As String
        Dim position As Integer
        Dim parts() As String
        Dim partCount As Integer
        Dim subParts() As String
        Dim result As String
        result = text
        position = InStr(text, StringTable.GetResourceString(117110))
        If position > 0 Then
            ReDim parts(0)
            partCount = SeriesSpecParser.SplitFields(text, StringTable.GetResourceString(117110), parts)
            If partCount = 2 Then
                ReDim subParts(0)
                Dim subCount As Integer
                subCount = SeriesSpecParser.SplitFields(text, StringTable.GetResourceString(39634), subParts)
                If subCount = 2 Then
                    ' Mode 0 joins the two delimiter-117110 fields with resource string 248742,
                    ' then appends the first field of the 39634 split. Every other mode keeps only
                    ' the first field.
                    Select Case mode
                        Case 0
                            result = parts(1) & StringTable.GetResourceString(248742) & parts(2) & subParts(1)
                        Case Else
                            result = parts(1)
                    End Select
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads the Ni input type from panels(39). Type 0 makes one equal-size design per value in a
    ''' sequence. Type 1 scales a base sequence by per-group multipliers. Type 2 makes one design
    ''' from explicit per-group sizes. Type 3 makes one design per spreadsheet column, with rows
    ''' mapping to groups. Each design's N(0) is then set to the sum of its group sizes.
    ''' </summary>
    Private Sub BuildNiDesign(ByRef panels() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.DesignState, ByRef panelForm As Pass2023.PanelFrm)
        Dim nBase() As Double
        Dim setIdx, groupIdx As Integer
        Dim multipliers() As Double
        Dim relValues() As Double
        Dim relCount As Integer
        Dim fillIdx, checkIdx, multIdx As Integer
        Dim nBaseRel() As Double
        Dim relSetIdx, relGroupIdx As Integer
        Dim spec As String
        Dim parseMode As Integer
        Dim totalIdx, sumIdx As Integer
        state.InputType = CInt(panels(39).Values2(0))
        Select Case state.InputType
            Case 0
                ReDim nBase(0)
                ' The parsed count becomes NiCount, and nBase is filled from index 1. A non-empty
                ' ErrorMessage after the call means the sequence was rejected.
                state.NiCount = FormLauncher.ParseSequence(UCase(Trim(CStr(panels(40).Values2(0)))), 1.0E+200, 0.001, nBase, 3, state.ParseStatus, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    Exit Sub
                End If
                ReDim state.GeeNi(state.NiCount)
                For setIdx = 1 To state.NiCount
                    With state.GeeNi(setIdx)
                        .InType = 0
                        .G = state.GroupCount
                        ReDim .N(state.GroupCount)
                        ReDim .Mult(state.GroupCount)
                        .NBase = nBase(setIdx)
                        For groupIdx = 1 To state.GroupCount
                            ' Every group gets the sequence value unchanged, with multiplier 1.
                            ' For example, "10, 20" with 3 groups gives two designs, N =
                            ' (10,10,10) and (20,20,20).
                            .N(groupIdx) = nBase(setIdx)
                            .Mult(groupIdx) = 1
                        Next
                    End With
                Next
            Case 1
                ReDim relValues(0)
                ReDim multipliers(state.GroupCount)
                parseMode = 0
                spec = UCase(Trim(CStr(panels(42).Values2(0))))
                relCount = SeriesSpecParser.ParseValues(parseMode, spec, relValues)
                ' An empty multiplier list means every group uses multiplier 1.
                Select Case relCount
                    Case 0
                        For fillIdx = 1 To state.GroupCount
                            multipliers(fillIdx) = 1
                        Next
                    Case Else
                        For checkIdx = 1 To relCount
                            ' A single zero or negative multiplier rejects the whole input before
                            ' any design is built.
                            If relValues(checkIdx) <= 0 Then
                                state.ErrorFlag = 1
                                state.ErrorMessage = StringTable.GetResourceString(1258751)
                                Exit Sub
                            End If
                        Next
                        For multIdx = 1 To state.GroupCount
                            ' Multipliers past the last given value repeat that value, and any
                            ' extra values beyond GroupCount are ignored. For example, "1, 2" with
                            ' 4 groups gives 1, 2, 2, 2.
                            If multIdx <= relCount Then
                                multipliers(multIdx) = relValues(multIdx)
                            Else
                                multipliers(multIdx) = relValues(relCount)
                            End If
                        Next
                End Select
                ReDim nBaseRel(0)
                state.NiCount = FormLauncher.ParseSequence(UCase(Trim(CStr(panels(49).Values2(0)))), 1.0E+200, 0.001, nBaseRel, 3, state.ParseStatus, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    Exit Sub
                End If
                ReDim state.GeeNi(state.NiCount)
                For relSetIdx = 1 To state.NiCount
                    With state.GeeNi(relSetIdx)
                        .InType = 1
                        .G = state.GroupCount
                        .NBase = nBaseRel(relSetIdx)
                        ReDim .N(state.GroupCount)
                        ReDim .Mult(state.GroupCount)
                        For relGroupIdx = 1 To state.GroupCount
                            ' Scaled sizes are rounded up, and no group drops below 1. For
                            ' example, base 15 with multipliers 1 and 0.5 gives N = 15 and
                            ' Ceiling(7.5) = 8.
                            .N(relGroupIdx) = Math.Ceiling(nBaseRel(relSetIdx) * multipliers(relGroupIdx))
                            If .N(relGroupIdx) < 1 Then
                                .N(relGroupIdx) = 1
                            End If
                            .Mult(relGroupIdx) = multipliers(relGroupIdx)
                        Next
                    End With
                Next
            Case 2
                Dim krtValues() As Double
                Dim krtCount, krtIdx As Integer
                ReDim krtValues(0)
                parseMode = 0
                spec = UCase(Trim(CStr(panels(41).Values2(0))))
                krtCount = SeriesSpecParser.ParseValues(parseMode, spec, krtValues)
                ' Type 2 needs at least one size. There is always exactly one design, so NiCount
                ' is forced to 1.
                If krtCount < 1 Then
                    state.ErrorFlag = 1
                    state.ErrorMessage = StringTable.GetResourceString(1258883)
                    Exit Sub
                End If
                state.NiCount = 1
                ReDim state.GeeNi(1)
                With state.GeeNi(1)
                    .InType = 2
                    .G = state.GroupCount
                    ReDim .N(.G)
                    ReDim .Mult(.G)
                    ' Given sizes are rounded up and must be at least 1; padded groups copy the
                    ' last checked size. For example, "12.2, 20" with 3 groups gives 13, 20, 20.
                    For krtIdx = 1 To state.GroupCount
                        If krtIdx <= krtCount Then
                            .N(krtIdx) = Math.Ceiling(krtValues(krtIdx))
                            If .N(krtIdx) < 1 Then
                                state.ErrorFlag = 1
                                state.ErrorMessage = StringTable.GetResourceString(1258883)
                                Exit Sub
                            End If
                        Else
                            .N(krtIdx) = .N(krtCount)
                        End If
                        .Mult(krtIdx) = 1
                    Next
                End With
            Case 3
                Dim varIdx, varCount As Integer
                Dim rangeSpec As String
                Dim varIndices() As Integer
                Dim lastRow As Integer
                Dim cells() As ConfigValues.ValueType
                Dim rowValues() As Double
                Dim cellValue() As Object
                Dim rowIdx, rowTotal, grpIdx As Integer
                Dim ceilValue As Double
                varCount = 0
                parseMode = 1
                rangeSpec = UCase(Trim(CStr(panels(43).Values2(0))))
                ' Mode 1 expands the range text from panels(43) into spreadsheet variable numbers,
                ' returning their count in varCount. Each variable becomes one design.
                PanelRangeParser.ExpandCellIndices(parseMode, rangeSpec, varCount, varIndices, panelForm.SpreadsheetForm)
                If varCount < 1 Then
                    state.ErrorMessage = StringTable.GetResourceString(1258990)
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                state.NiCount = varCount
                ReDim state.GeeNi(state.NiCount)
                For varIdx = 1 To state.NiCount
                    ReDim cells(1)
                    cells(1).VarNo = varIndices(varIdx)
                    ' A column with no non-empty rows is rejected before its design is filled.
                    lastRow = FormatSettings.FindLastNonEmptyRow(panelForm.SpreadsheetForm, cells(1).VarNo)
                    If lastRow < 1 Then
                        state.ErrorMessage = StringTable.GetResourceString(1259136)
                        state.ErrorFlag = 1
                        Exit Sub
                    End If
                    With state.GeeNi(varIdx)
                        .InType = 3
                        .VarIn = varIndices(varIdx)
                        .VarName = panelForm.SpreadsheetForm.VarInfo.VarNames(varIndices(varIdx))
                        .G = state.GroupCount
                        ReDim .N(.G)
                        ReDim rowValues(lastRow)
                        ReDim cellValue(1)
                        For rowIdx = 1 To lastRow
                            rowTotal = 0
                            cells(1).Row = rowIdx
                            cellValue(1) = FormatSettings.ReadVariableValue(cells(1), panelForm.SpreadsheetForm)
                            ' Cell values are rounded up before the check. 0.3 is accepted as 1,
                            ' while 0 or -0.5 (which rounds to 0) rejects the input.
                            ceilValue = Math.Ceiling(CDbl(cellValue(1)))
                            If ceilValue < 1 Then
                                state.ErrorMessage = StringTable.GetResourceString(1259284)
                                state.ErrorFlag = 1
                                Exit Sub
                            End If
                            rowValues(rowIdx) = ceilValue
                        Next
                        ReDim .N(state.GroupCount)
                        For grpIdx = 1 To state.GroupCount
                            ' Row r supplies group r. Rows beyond GroupCount are ignored, and a
                            ' short column repeats its last row. For example, rows 4, 6 with 3
                            ' groups give 4, 6, 6.
                            If grpIdx <= lastRow Then
                                .N(grpIdx) = rowValues(grpIdx)
                            Else
                                .N(grpIdx) = rowValues(lastRow)
                            End If
                        Next
                    End With
                Next
        End Select
        ' Stores each design's total sample size in N(0). For example, N = (13, 20, 20) gives N(0)
        ' = 53. This step is skipped when any branch above exits early.
        For totalIdx = 1 To state.NiCount
            With state.GeeNi(totalIdx)
                .N(0) = 0
                For sumIdx = 1 To state.GroupCount
                    .N(0) += .N(sumIdx)
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reads the Ri input type from panels(56) and builds allocation ratios R(1..GroupCount) that
    ''' sum to 1. Type 0 gives equal shares. Type 1 uses a relative pattern from panels(57). Type 2
    ''' makes one design per spreadsheet column named in panels(58). Where a pattern is given, Pat
    ''' keeps its values before normalisation.
    ''' </summary>
    Private Sub BuildRiDesign(ByRef panels() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.DesignState, ByRef panelForm As Pass2023.PanelFrm)
        Dim equalIdx, uniformIdx As Integer
        Dim relValues() As Double
        Dim relTotal As Double
        Dim relCount As Integer
        Dim checkIdx, fillIdx, scaleIdx As Integer
        Dim parseMode As Integer
        Dim spec As String
        Dim varCount As Integer
        Dim varIndices() As Integer
        Dim varIdx, lastRow As Integer
        Dim cells() As ConfigValues.ValueType
        Dim rowValues() As Double
        Dim columnTotal As Double
        Dim cellValue() As Object
        Dim rowIdx As Integer
        Dim cellNumber As Double
        Dim rowTotal, grpIdx, normIdx As Integer
        state.InputType = CInt(panels(56).Values2(0))
        Select Case state.InputType
            Case 0
                state.RiCount = 1
                ReDim state.GeeRi(state.RiCount)
                With state.GeeRi(1)
                    .InType = 0
                    .G = state.GroupCount
                    ReDim .R(state.GroupCount)
                    For equalIdx = 1 To state.GroupCount
                        ' Equal shares, so 4 groups get 0.25 each. Pat is not allocated in this
                        ' case.
                        .R(equalIdx) = 1 / state.GroupCount
                    Next
                End With
            Case 1
                ReDim relValues(0)
                parseMode = 0
                spec = UCase(Trim(CStr(panels(57).Values2(0))))
                relCount = SeriesSpecParser.ParseValues(parseMode, spec, relValues)
                Select Case relCount
                    ' No value or one value cannot express unequal shares, so either is treated as
                    ' equal allocation, the same as type 0 but marked InType 1.
                    Case 0, 1
                        state.RiCount = 1
                        ReDim state.GeeRi(state.RiCount)
                        With state.GeeRi(1)
                            .InType = 1
                            .G = state.GroupCount
                            ReDim .R(state.GroupCount)
                            For uniformIdx = 1 To state.GroupCount
                                .R(uniformIdx) = 1 / state.GroupCount
                            Next
                        End With
                    Case Else
                        For checkIdx = 1 To relCount
                            ' Any zero or negative ratio rejects the pattern.
                            If relValues(checkIdx) <= 0 Then
                                state.ErrorFlag = 1
                                state.ErrorMessage = StringTable.GetResourceString(1259383)
                                Exit Sub
                            End If
                        Next
                        state.RiCount = 1
                        ReDim state.GeeRi(state.RiCount)
                        With state.GeeRi(1)
                            .G = state.GroupCount
                            .InType = 1
                            ReDim .R(state.GroupCount)
                            ReDim .Pat(state.GroupCount)
                            relTotal = 0
                            ' The pattern is padded with its last value and summed, and Pat keeps
                            ' the padded raw values. For example, "1, 2" with 3 groups gives Pat =
                            ' 1, 2, 2, total 5, and then R = 0.2, 0.4, 0.4.
                            For fillIdx = 1 To state.GroupCount
                                If fillIdx <= relCount Then
                                    .R(fillIdx) = relValues(fillIdx)
                                Else
                                    .R(fillIdx) = relValues(relCount)
                                End If
                                .Pat(fillIdx) = .R(fillIdx)
                                relTotal += .R(fillIdx)
                            Next
                            For scaleIdx = 1 To state.GroupCount
                                ' Normalising by the total makes the ratios sum to 1. The
                                ' equal-share branch only avoids dividing by a zero total.
                                If relTotal > 0 Then
                                    .R(scaleIdx) /= relTotal
                                Else
                                    .R(scaleIdx) = 1 / state.GroupCount
                                End If
                            Next
                        End With
                End Select
            Case 2
                varCount = 0
                spec = UCase(Trim(CStr(panels(58).Values2(0))))
                parseMode = 1
                ' Mode 1 expands the range text into spreadsheet variable numbers. Each variable
                ' becomes its own ratio design.
                PanelRangeParser.ExpandCellIndices(parseMode, spec, varCount, varIndices, panelForm.SpreadsheetForm)
                If varCount < 1 Then
                    state.ErrorMessage = StringTable.GetResourceString(1259529)
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                state.RiCount = varCount
                ReDim state.GeeRi(state.RiCount)
                For varIdx = 1 To state.RiCount
                    ReDim cells(1)
                    cells(1).VarNo = varIndices(varIdx)
                    lastRow = FormatSettings.FindLastNonEmptyRow(panelForm.SpreadsheetForm, cells(1).VarNo)
                    If lastRow < 1 Then
                        state.ErrorMessage = StringTable.GetResourceString(1259715)
                        state.ErrorFlag = 1
                        Exit Sub
                    End If
                    With state.GeeRi(varIdx)
                        .InType = 2
                        .VarIn = varIndices(varIdx)
                        .VarName = panelForm.SpreadsheetForm.VarInfo.VarNames(varIndices(varIdx))
                        .G = state.GroupCount
                        Select Case lastRow
                            Case Is = 0
                            Case Else
                                ReDim .R(.G)
                                ReDim rowValues(lastRow)
                                ReDim cellValue(1)
                                For rowIdx = 1 To lastRow
                                    rowTotal = 0
                                    cells(1).Row = rowIdx
                                    cellValue(1) = FormatSettings.ReadVariableValue(cells(1), panelForm.SpreadsheetForm)
                                    cellNumber = CDbl(cellValue(1))
                                    ' Unlike the Ni column input, ratio cells are not rounded, but
                                    ' each one must be strictly positive, so 0.3 is kept as 0.3.
                                    If cellNumber <= 0 Then
                                        state.ErrorMessage = StringTable.GetResourceString(1259891)
                                        state.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    rowValues(rowIdx) = cellNumber
                                Next
                                ReDim .R(state.GroupCount)
                                ReDim .Pat(state.GroupCount)
                                columnTotal = 0
                                ' Rows map to groups, padded with the last row, and are then
                                ' normalised. For example, rows 2, 3 with 3 groups give Pat = 2,
                                ' 3, 3, total 8, and R = 0.25, 0.375, 0.375.
                                For grpIdx = 1 To state.GroupCount
                                    If grpIdx <= lastRow Then
                                        .R(grpIdx) = rowValues(grpIdx)
                                    Else
                                        .R(grpIdx) = rowValues(lastRow)
                                    End If
                                    .Pat(grpIdx) = .R(grpIdx)
                                    columnTotal += .R(grpIdx)
                                Next
                                For normIdx = 1 To state.GroupCount
                                    If columnTotal > 0 Then
                                        .R(normIdx) /= columnTotal
                                    Else
                                        .R(normIdx) = 1 / state.GroupCount
                                    End If
                                Next
                        End Select
                    End With
                Next
        End Select
    End Sub

End Module
