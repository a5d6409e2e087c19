' Builds the normalised time grids that an analysis run uses, plus two small helpers: one keeps a
' de-duplicated list of names with matching text entries, and one joins formatted numbers into a
' single string. InitializeTimeGrid reads the time source selector from panelObjs(2) and fills
' state.MTypes and state.TimeVals from one of three sources: a design sequence, one user-typed
' list of times, or the rows of one or more model variables in frm.PanelData. Every grid it fills
' runs from exactly 0 to exactly 1. On bad input it sets state.Errors to 1, puts a message in
' state.work_field and returns early, so callers must check Errors before using TimeVals. Arrays
' are used from index 1, and slot 0 is left unused.
Partial Module PanelCalc


    ''' <summary>
    ''' Appends name only if it is not already in names(1..count), keeping names and entries
    ''' parallel, so entries(i) always describes names(i).
    ''' </summary>
    Private Sub AddUniqueName(ByRef count As Integer, ByRef capacity As Integer, ByRef name As String,
                        ByRef info As String, ByRef names() As String, ByRef entries() As String)

        Dim found As Integer

        Dim index As Integer

        found = 0

        ' This is a linear search, so the cost grows with count. Duplicates are dropped silently,
        ' and their info is not merged into the existing entry.
        For index = 1 To count

            If names(index) = name Then
                found = 1

                Exit For

            End If

        Next

        If found = 0 Then

            count = count + 1

            ' Both arrays grow together in steps of 100. For example, with count=100 and
            ' capacity=100, the 101st name raises capacity to 200 before it is stored. ReDim
            ' Preserve keeps the existing names.
            If count > capacity Then

                capacity = capacity + 100

                ReDim Preserve entries(capacity)

                ReDim Preserve names(capacity)

            End If

            names(count) = name

            ' The stored entry is the name, then a resource-string delimiter, then the caller's
            ' info text.
            entries(count) = name & StringTable.GetResourceString(102516) & info

        End If

    End Sub
    ''' <summary>
    ''' Formats values(1..count) with the given number of decimals and joins them into one string.
    ''' </summary>
    Private Function JoinFormattedValues(ByRef count As Integer, ByRef values() As Double, ByRef decimals As Integer) As String

        Dim index As Integer

        Dim part As String

        JoinFormattedValues = ""

        ' A count of zero or less yields an empty string rather than an error.
        If count < 1 Then Exit Function

        part = NumberFormatter.FormatValue(values(1), decimals)

        JoinFormattedValues = part

        ' Only values after the first are prefixed with the separator. For example, count=3 gives
        ' v1, separator, v2, separator, v3, with no leading or trailing separator.
        For index = 2 To count

            part = ConfigValues.Separator & StringTable.GetResourceString(71756) & NumberFormatter.FormatValue(values(index), decimals)

            JoinFormattedValues = JoinFormattedValues & part

        Next

    End Function
    Private Sub InitializeTimeGrid(ByRef panelObjs() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.AnalysisState,
         ByRef frm As Pass2023.PanelFrm)

        Dim specText As String

        Dim seqValues() As Double

        Dim typeIndex As Integer

        Dim spacing As Double

        Dim pointIndex As Integer

        Dim userText As String

        Dim parseMode As Integer

        Dim pointCount As Integer

        Dim firstValue As Double

        Dim lastValue As Double

        Dim valueSpan As Double

        Dim userValues() As Double

        Dim timeIndex As Integer

        Dim varCount As Integer

        Dim varNos() As Integer

        Dim rowCount As Integer

        Dim itemIndex As Integer

        Dim cellRef() As ConfigValues.ValueType

        Dim lastVar As Double

        Dim firstVar As Double

        Dim varSpan As Double

        Dim varValues() As Object

        Dim cellValue() As Object

        Dim rowIndex As Integer

        Dim readFlag As Integer

        Dim checkIndex As Integer

        Dim scaleIndex As Integer

        Dim number As Double

        ' The selector value 0, 1 or 2 picks the branch below. Any other value leaves
        ' state.TimeVals unchanged.
        state.TimeSource = panelObjs(2).Values2(0)

        Select Case state.TimeSource

            Case 0

                '   Design system string file

                specText = UCase(Trim(panelObjs(74).Values2(0)))

                ' ParseSequence returns how many time types were given and fills seqValues with
                ' the point count of each. Any non-empty text it leaves in work_field is treated
                ' as a parse failure.
                state.MTypes = FormLauncher.ParseSequence(specText, 1.0E+200, 2, seqValues, 5, state.SeqMax, state.work_field, "", True, 0)

                If state.work_field > "" Then

                    state.Errors = 1

                    Exit Sub

                End If

                ReDim state.TimeVals(state.MTypes)

                For typeIndex = 1 To state.MTypes

                    With state.TimeVals(typeIndex)

                        .InType = 0                           '   A design generated time

                        .M = seqValues(typeIndex)

                        ReDim .Times(.M)

                        ' The points are spaced evenly. For example, M=5 gives spacing 0.25 and
                        ' times 0, 0.25, 0.5, 0.75 and 1.
                        spacing = 1 / (.M - 1) * 1

                        For pointIndex = 1 To .M

                            .Times(pointIndex) = spacing * (pointIndex - 1)

                        Next

                        ' The endpoints are pinned so that accumulated rounding cannot leave the
                        ' last point slightly off 1.
                        .Times(1) = 0

                        .Times(.M) = 1

                    End With

                Next

            Case 1

                '   A user defined set of nn times is read from design system string file

                state.MTypes = 1                                        '   Specially, only one defined time is acceptable if user defined

                ' There is only one grid here, so TimeVals has a single used slot.
                ReDim state.TimeVals(state.MTypes)

                With state.TimeVals(1)

                    .InType = 1                               '   Type user defined

                    parseMode = 0

                    userText = UCase(Trim(panelObjs(6).Values2(0)))

                    pointCount = SeriesSpecParser.ParseValues(parseMode, userText, userValues)

                    ' At least two points are needed, because normalising divides by the gap
                    ' between the first and last point.
                    If pointCount < 2 Then

                        state.Errors = 1

                        state.work_field = StringTable.GetResourceString(1908025)

                        Exit Sub

                    End If

                    .M = pointCount

                    ' The values must rise strictly. That also makes valueSpan positive, so the
                    ' division below cannot be by zero.
                    For itemIndex = 1 To .M

                        If itemIndex > 1 Then

                            If userValues(itemIndex) <= userValues(itemIndex - 1) Then

                                state.work_field = StringTable.GetResourceString(1908136)

                                state.Errors = 1

                                Exit Sub

                            End If

                        End If

                    Next

                    firstValue = userValues(1)

                    lastValue = userValues(.M)

                    valueSpan = lastValue - firstValue

                    ReDim .Times(.M)

                    For timeIndex = 1 To .M

                        ' The times are rescaled linearly onto 0..1. For example, the user values
                        ' 10, 20 and 40 become 0, 1/3 and 1.
                        .Times(timeIndex) = (userValues(timeIndex) - firstValue) / valueSpan * 1

                    Next

                    .Times(1) = 0

                    .Times(.M) = 1

                End With

            Case 2

                '   Time vals ought to be those of a model variable. Must convert row

                '   values to equally spaced

                varCount = 0

                parseMode = 1

                specText = UCase(Trim(panelObjs(114).Values2(0)))

                ' Turns the typed variable list into variable numbers in varNos and sets varCount.
                PanelRangeParser.ExpandCellIndices(parseMode, specText, varCount, varNos, frm.PanelData)

                If varCount < 1 Then

                    state.work_field = StringTable.GetResourceString(1908249)

                    state.Errors = 1

                    Exit Sub

                End If

                state.MTypes = varCount                                       '   Number of time reference variables

                ReDim state.TimeVals(state.MTypes)

                ' Each listed variable becomes its own time type, and its row values supply that
                ' grid's points.
                For itemIndex = 1 To state.MTypes

                    ReDim cellRef(1)

                    cellRef(1).VarNo = varNos(itemIndex)

                    ' The grid takes as many points as the variable has rows, up to its last
                    ' non-empty row. Each variable may therefore give a grid of a different
                    ' length.
                    rowCount = FormatSettings.FindLastNonEmptyRow(frm.PanelData, cellRef(1).VarNo)

                    If rowCount < 2 Then

                        state.work_field = StringTable.GetResourceString(1908439)

                        state.Errors = 1

                        Exit Sub

                    End If

                    With state.TimeVals(itemIndex)

                        .InType = 2                              '   A model variable

                        .VarIn = varNos(itemIndex)

                        .VarName = frm.PanelData.TtModel.VarNames(varNos(itemIndex))

                        .M = rowCount

                        ReDim .Times(.M)

                        ReDim varValues(.M)

                        ReDim cellValue(1)

                        For rowIndex = 1 To .M

                            readFlag = 0

                            cellRef(1).Row = rowIndex

                            cellValue(1) = FormatSettings.ReadVariableValue(cellRef(1), frm.PanelData)

                            number = CDbl(cellValue(1))

                            ' A row whose value is exactly -1.7E+308 stops the whole
                            ' initialisation.
                            If number = -1.7E+308 Then

                                state.work_field = StringTable.GetResourceString(1908560)

                                state.Errors = 1

                                Exit Sub

                            End If

                            varValues(rowIndex) = number

                        Next

                        ' As with user-typed times, the row values must rise strictly down the
                        ' column. This keeps varSpan positive.
                        For checkIndex = 1 To .M

                            If checkIndex > 1 Then

                                If varValues(checkIndex) <= varValues(checkIndex - 1) Then

                                    state.work_field = StringTable.GetResourceString(1908619)

                                    state.Errors = 1

                                    Exit Sub

                                End If

                            End If

                        Next

                        firstVar = varValues(1)

                        lastVar = varValues(.M)

                        varSpan = lastVar - firstVar

                        ReDim .Times(.M)

                        For scaleIndex = 1 To .M

                            ' Same 0..1 rescaling as the user-defined case. For example, rows
                            ' holding 2, 3 and 6 become 0, 0.25 and 1.
                            .Times(scaleIndex) = (varValues(scaleIndex) - firstVar) / varSpan * 1

                        Next

                        .Times(1) = 0

                        .Times(.M) = 1

                    End With

                Next

        End Select

    End Sub

    Private Sub ParseHeader(ByRef spec As String, ByRef count As Integer, ByRef values() As Double,
                            ByRef table(,) As Double, ByRef rows As Integer, ByRef cols As Integer,
                            ByRef headerType As PanelObjects.HeType)

    End Sub

End Module
