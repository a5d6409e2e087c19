' Builds display text and fills a calculation state with time grids normalised to run from 0 to 1.
' AppendIfAbsent keeps two parallel 1-based arrays of unique keys and formatted entries, and
' BuildLabel joins formatted numbers into one string. LoadPanelData reads a type code from panel 2
' and builds one object per grid: evenly spaced grids from a parsed size list, one grid from a
' typed list of values, or one grid per sheet variable from its rows. Any rejected input sets
' state.Message and state.EarlyExit and returns at once, so callers must check EarlyExit before
' using state.Obj.
Partial Module GeeInputReader
    ''' <summary>
    ''' Index 0 of both arrays is unused. The search is linear over 1..count, so a duplicate key
    ''' leaves count and both arrays unchanged.
    ''' </summary>
    Private Sub AppendIfAbsent(ByRef count As Integer, ByRef capacity As Integer, ByRef key As String, ByRef description As String, ByRef keys() As String, ByRef entries() As String)
        Dim index As Integer, found As Integer = 0
        For index = 1 To count
            If keys(index) = key Then
                found = 1
                Exit For
            End If
        Next index
        If found = 0 Then
            count += 1
            ' Both arrays grow together by 100 slots so keys(i) and entries(i) stay paired.
            If count > capacity Then
                capacity += 100
                ReDim Preserve entries(capacity), keys(capacity)
            End If
            keys(count) = key
            entries(count) = key + StringTable.GetResourceString(102516) + description
        End If
    End Sub
    ''' <summary>
    ''' Returns "" when count is below 1. Otherwise the first value is formatted alone and each
    ''' later one is preceded by the separator plus a resource string.
    ''' </summary>
    Private Function BuildLabel(ByRef count As Integer, ByRef values() As Double, ByRef digits As Integer) As String
        Dim index As Integer, label As String = ""
        If count >= 1 Then
            label = NumberFormatter.FormatValue(values(1), digits)
            For index = 2 To count
                label = label + ConfigValues.Separator + StringTable.GetResourceString(71756) + NumberFormatter.FormatValue(values(index), digits)
            Next index
        End If
        BuildLabel = label
    End Function
    ''' <summary>
    ''' A Typ other than 0, 1 or 2 leaves the state untouched apart from Typ.
    ''' </summary>
    Private Sub LoadPanelData(ByRef panels() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.CalcState, ByRef panelForm As Pass2023.PanelFrm)
        state.Typ = CInt(panels(2).Values2(0))
        Select Case state.Typ
            Case 0
                Dim spec As String = UCase(Trim(CStr(panels(74).Values2(0))))
                Dim sizes() As Double = Nothing
                ' The returned count becomes the number of objects, and sizes(1..M) gives each
                ' object's point count.
                state.M = FormLauncher.ParseSequence(spec, 1.0E+200, 2.0, sizes, 5, state.ParseStatus, state.Message, "", True, 0)
                If state.Message > "" Then state.EarlyExit = 1 : Exit Sub
                ReDim state.Obj(state.M)
                Dim look As Integer, spacing As Double, point As Integer
                For look = 1 To state.M
                    With state.Obj(look)
                        .InType = 0
                        .M = CInt(sizes(look))
                        ReDim .Times(.M)
                        ' Points are spaced evenly: with .M = 5 the spacing is 0.25, giving 0,
                        ' 0.25, 0.5, 0.75, 1.
                        spacing = 1.0# / (.M - 1) * 1.0#
                        For point = 1 To .M : .Times(point) = spacing * (point - 1) : Next point
                        ' The ends are set exactly so rounding in the spacing cannot leave them
                        ' off 0 and 1.
                        .Times(1) = 0.0#
                        .Times(.M) = 1.0#
                    End With
                Next look
            Case 1
                state.M = 1 : ReDim state.Obj(state.M)
                Dim valueIndex As Integer
                Dim values() As Double = Nothing
                With state.Obj(1)
                    .InType = 1
                    Dim position As Integer = 0, listSpec As String = UCase(Trim(CStr(panels(6).Values2(0))))
                    Dim valueCount As Integer = SeriesSpecParser.ParseValues(position, listSpec, values)
                    ' At least two values are needed for a nonzero range to divide by.
                    If valueCount < 2 Then state.EarlyExit = 1 : state.Message = StringTable.GetResourceString(1908025) : Exit Sub
                    .M = valueCount
                    For valueIndex = 1 To .M
                        If valueIndex > 1 Then
                            ' Values must rise strictly, which also guarantees the range used
                            ' below is positive.
                            If values(valueIndex) <= values(valueIndex - 1) Then state.Message = StringTable.GetResourceString(1908136) : state.EarlyExit = 1 : Exit Sub
                        End If
                    Next valueIndex
                    Dim first As Double = values(1), last As Double = values(.M), range As Double = last - first
                    ReDim .Times(.M)
                    ' Each value is rescaled against the first and last: 2, 4, 10 gives a range of
                    ' 8 and times 0, 0.25, 1.
                    For valueIndex = 1 To .M : .Times(valueIndex) = (values(valueIndex) - first) / range * 1.0# : Next valueIndex
                    .Times(1) = 0.0#
                    .Times(.M) = 1.0#
                End With
            Case 2
                Dim varIndex As Integer, varCount As Integer = 0, varSpec As String = UCase(Trim(CStr(panels(114).Values2(0))))
                Dim varNumbers() As Integer = Nothing
                ' Turns the variable spec into varNumbers(1..varCount) for the sheet in
                ' panelForm.Frame.
                PanelRangeParser.ExpandCellIndices(1, varSpec, varCount, varNumbers, panelForm.Frame)
                If varCount < 1 Then state.Message = StringTable.GetResourceString(1908249) : state.EarlyExit = 1 : Exit Sub
                state.M = varCount : ReDim state.Obj(state.M)
                Dim lookup() As ConfigValues.ValueType, rowCount As Integer
                Dim cellValues() As Object, cellValue() As Object, row As Integer, numeric As Double
                Dim firstValue As Double, lastValue As Double, span As Double
                For varIndex = 1 To state.M
                    ' One lookup record is reused for every cell, and the variable's last
                    ' non-empty row sets the point count.
                    ReDim lookup(1) : lookup(1).VarNo = varNumbers(varIndex) : rowCount = FormatSettings.FindLastNonEmptyRow(panelForm.Frame, lookup(1).VarNo)
                    If rowCount < 2 Then state.Message = StringTable.GetResourceString(1908439) : state.EarlyExit = 1 : Exit Sub
                    With state.Obj(varIndex)
                        .InType = 2 : .VarIn = varNumbers(varIndex) : .VarName = panelForm.Frame.Sheet.VarNames(varNumbers(varIndex)) : .M = rowCount
                        ReDim .Times(.M)
                        ReDim cellValues(.M), cellValue(1)
                        For row = 1 To .M
                            lookup(1).Row = row : cellValue(1) = FormatSettings.ReadVariableValue(lookup(1), panelForm.Frame) : numeric = CDbl(cellValue(1))
                            ' A cell read as -1.7E+308 stops the load with a message.
                            If numeric = -1.7E+308 Then state.Message = StringTable.GetResourceString(1908560) : state.EarlyExit = 1 : Exit Sub
                            cellValues(row) = numeric
                        Next row
                        For row = 1 To .M
                            If row > 1 Then
                                ' As with the typed list, rows must rise strictly so the span
                                ' below is positive.
                                If cellValues(row) <= cellValues(row - 1) Then state.Message = StringTable.GetResourceString(1908619) : state.EarlyExit = 1 : Exit Sub
                            End If
                        Next row
                        firstValue = CDbl(cellValues(1)) : lastValue = CDbl(cellValues(.M)) : span = lastValue - firstValue : ReDim .Times(.M)
                        ' Same rescaling as the typed list, done for each variable's own column.
                        For row = 1 To .M : .Times(row) = ((cellValues(row) - firstValue) / span) * 1.0# : Next row
                        .Times(1) = 0.0#
                        .Times(.M) = 1.0#
                    End With
                Next varIndex
        End Select
    End Sub
    Private Sub InitializeHeader(ByRef label As String, ByRef count As Integer, ByRef values() As Double, ByRef matrix As Double(,), ByRef rows As Integer, ByRef columns As Integer, ByRef header As PanelObjects.HeType)
    End Sub
End Module
