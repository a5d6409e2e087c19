' Reads the correlation settings and paired data columns for a GEE calculation from panel controls
' and a spreadsheet. ValidateColumnPair loads two columns through LoadColumnData and requires both
' to load, to have equal nonzero lengths and to hold values in [0, 1]. ConfigureRhoStructure turns
' the correlation-type selector into state.CorrType and fills state.GeeRho, either with one entry
' per parsed rho value or with a single symmetric matrix read from the sheet. Each routine reports
' failure through an error flag set to 1 and a message, and returns at the first problem, so
' callers must check the flag before using the outputs.
Partial Module GeeInputReader
    Private Sub ValidateColumnPair(firstIndex As Integer, secondIndex As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef firstColumn As StatisticsModule.GEEColumnOfDataType, ByRef secondColumn As StatisticsModule.GEEColumnOfDataType, ByRef spreadsheet As Pass2023.SpreadsheetFrm, ByRef errFlag As Integer, ByRef errMsg As String)
        Dim firstRange As String = vbNullString

        Dim secondRange As String = vbNullString


        ' Both columns get the range flag before loading, so LoadColumnData rejects any value
        ' above 1 or below 0 in either column.
        firstColumn.DataRangeFlag = 1
        secondColumn.DataRangeFlag = 1
        ' The range text comes from the first value of each panel object, trimmed and uppercased
        ' before it is expanded into column indices.
        firstRange = UCase(Trim(panelObjs(firstIndex).Values2(0)))
        secondRange = UCase(Trim(panelObjs(secondIndex).Values2(0)))
        LoadColumnData(firstRange, spreadsheet, firstColumn)
        ' The checks run in a fixed order and stop at the first failure, so only one message is
        ' ever reported: first column load, second column load, length mismatch, then empty
        ' columns.
        If (firstColumn.ErrFlag = 1) Then
            errMsg = StringTable.GetResourceString(1910558)
            errFlag = 1
            Exit Sub
        End If
        LoadColumnData(secondRange, spreadsheet, secondColumn)
        If (secondColumn.ErrFlag = 1) Then
            errMsg = StringTable.GetResourceString(1910645)
            errFlag = 1
            Exit Sub
        End If
        ' The columns are compared by row count only; for example 20 values against 18 fails here
        ' even if each column loaded without error.
        If (secondColumn.NumValues <> firstColumn.NumValues) Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910726)
            Exit Sub
        End If
        If (firstColumn.NumValues = 0) Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910888)
            Exit Sub
        Else

            If (secondColumn.NumValues = 0) Then
                errFlag = 1
                errMsg = StringTable.GetResourceString(1910967)
                Exit Sub
            End If
        End If


    End Sub

    ''' <summary>
    ''' Resets the column's error state, count and column number first, so a failed call never
    ''' leaves values from an earlier load in those fields.
    ''' </summary>
    Private Sub LoadColumnData(ByVal rangeText As String, ByRef spreadsheet As Pass2023.SpreadsheetFrm, ByRef column As StatisticsModule.GEEColumnOfDataType)
        Dim colIndices() As Integer
        Dim numCols As Integer
        Dim unused As Integer
        Dim startIndex As Integer
        Dim cellRef As ConfigValues.ValueType
        Dim cellValues() As Object
        Dim row As Integer
        column.ErrFlag = 0
        column.ErrMsg = ""
        column.ColNum = 0
        column.NumValues = 0
        startIndex = 1
        ' Only the first index the range expands to is used; any further columns in the range are
        ' ignored.
        PanelRangeParser.ExpandCellIndices(startIndex, rangeText, numCols, colIndices, spreadsheet)
        ' A range that expands to no columns sets the flag but leaves ErrMsg empty.
        If (numCols < 1) Then
            column.ErrFlag = 1
            Exit Sub
        End If
        column.ColNum = colIndices(1)
        column.ColName = spreadsheet.DataInfo.ColNames(column.ColNum)
        ' The count is the last non-empty row of the column, so rows 1 through that row are all
        ' read, including any empty cells that lie above it.
        column.NumValues = FormatSettings.FindLastNonEmptyRow(spreadsheet, column.ColNum)
        If (column.NumValues < 1) Then
            column.ErrMsg = StringTable.GetResourceString(1260421)
            column.ErrFlag = 1
            Exit Sub
        End If

        'Get the data
        ReDim column.Values(column.NumValues)
        ReDim cellValues(1)
        unused = 0
        ' Only the row changes inside the loop; the variable number stays fixed to the chosen
        ' column.
        cellRef.VarNo = column.ColNum
        For row = 1 To column.NumValues
            cellRef.Row = row
            cellValues(1) = FormatSettings.ReadVariableValue(cellRef, spreadsheet)


            'let's see if we can convert the number
            column.Values(row) = CDbl(cellValues(1))
            If (column.Values(row) = -1.7E+308) Then
                column.ErrMsg = StringTable.GetResourceString(1260530)
                column.ErrFlag = 1
                Exit Sub
            End If
            'Need to check the upper and lower bounds
            If (column.DataRangeFlag = 1) Then
                If (column.Values(row) > 1.0# Or column.Values(row) < 0.0#) Then
                    column.ErrFlag = 1
                    column.ErrMsg = StringTable.GetResourceString(1260617)
                    Exit Sub
                End If
            End If
        Next row
    End Sub

    ''' <summary>
    ''' Selects the correlation structure and builds state.GeeRho, leaving state.ErrFlag at 1 and
    ''' state.ErrMsg set on the first invalid input.
    ''' </summary>
    Private Sub ConfigureRhoStructure(ByRef panelObjs() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.CalcState, ByRef panel As Pass2023.PanelFrm)
        Dim typeIdx0, typeIdx1, typeIdx2, typeIdx3, typeIdx7, typeIdx4, typeIdx8, typeIdx5, maxVarNo, numVars As Integer
        Dim rangeText As String
        Dim varIndices() As Integer
        Dim varRefs() As ConfigValues.ValueType
        Dim rowValues() As Object
        Dim varIdx, rowIdx, rowFlag, colIdx As Integer

        ' The selector index does not match CorrType one to one: 0 to 3 map to themselves, but 4
        ' maps to 7, 5 to 4, 6 to 8, 7 to 5 and 8 to 6. A selector value outside 0 to 8 leaves
        ' CorrType unchanged.
        Select Case panelObjs(79).Values2(0)
            Case 0
                state.CorrType = 0
            Case 1
                state.CorrType = 1
            Case 2
                state.CorrType = 2
            Case 3
                state.CorrType = 3
            Case 4
                state.CorrType = 7
            Case 5
                state.CorrType = 4
            Case 6
                state.CorrType = 8
            Case 7
                state.CorrType = 5
            Case 8
                state.CorrType = 6
        End Select

        Select Case state.CorrType
            Case 0
                ' Every branch except 6 parses the same rho text from panel object 7 into
                ' state.RhoValues and creates one GeeRho entry per parsed value; a non-empty
                ' ErrMsg from the parser stops here before GeeRho is resized.
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ' ReDim discards any earlier GeeRho contents; entries run from 1 to NumRho,
                ' matching RhoValues.
                ReDim state.GeeRho(state.NumRho)
                For typeIdx0 = 1 To state.NumRho
                    With state.GeeRho(typeIdx0)
                        .InType = 0
                        .RhoValue = state.RhoValues(typeIdx0)
                    End With
                Next typeIdx0
            Case 1
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx1 = 1 To state.NumRho
                    With state.GeeRho(typeIdx1)
                        .InType = 1
                        .RhoValue = state.RhoValues(typeIdx1)
                    End With
                Next typeIdx1
            Case 2
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx2 = 1 To state.NumRho
                    With state.GeeRho(typeIdx2)
                        .InType = 2
                        .RhoValue = state.RhoValues(typeIdx2)
                    End With
                Next typeIdx2
            Case 3
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx3 = 1 To state.NumRho
                    With state.GeeRho(typeIdx3)
                        .InType = 3
                        .RhoValue = state.RhoValues(typeIdx3)
                    End With
                Next typeIdx3
            Case 7
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx7 = 1 To state.NumRho
                    With state.GeeRho(typeIdx7)
                        .InType = 7
                        .RhoValue = state.RhoValues(typeIdx7)
                    End With
                Next typeIdx7
            Case 4
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx4 = 1 To state.NumRho
                    With state.GeeRho(typeIdx4)
                        .InType = 4
                        .RhoValue = state.RhoValues(typeIdx4)
                        ' Types 4 and 8 copy the same Theta, from panel object 33, into every
                        ' entry; a text that CDbl cannot convert raises a conversion error rather
                        ' than setting ErrFlag.
                        .Theta = CDbl(UCase(Trim(panelObjs(33).Values2(0))))
                    End With
                Next typeIdx4
            Case 8
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx8 = 1 To state.NumRho
                    With state.GeeRho(typeIdx8)
                        .InType = 8
                        .RhoValue = state.RhoValues(typeIdx8)
                        .Theta = CDbl(UCase(Trim(panelObjs(33).Values2(0))))
                    End With
                Next typeIdx8
            Case 5
                state.NumRho = FormLauncher.ParseSequence(UCase(Trim(panelObjs(7).Values2(0))), 0.99999999999999, 0.0#, state.RhoValues, 10, state.SeqStatus, state.ErrMsg, "", True, 0)
                If state.ErrMsg > "" Then
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim state.GeeRho(state.NumRho)
                For typeIdx5 = 1 To state.NumRho
                    With state.GeeRho(typeIdx5)
                        .InType = 5
                        .RhoValue = state.RhoValues(typeIdx5)
                        ' Type 5 takes Theta from panel object 36 and BasePct from panel object
                        ' 37, both converted again for each rho entry.
                        .Theta = CDbl(UCase(Trim(panelObjs(36).Values2(0))))
                        .BasePct = CDbl(UCase(Trim(panelObjs(37).Values2(0))))
                        ' BasePct must lie strictly between 0 and 0.5; for example 0.25 passes
                        ' while 0 or 0.5 fail. On failure, entries filled before this one stay in
                        ' GeeRho.
                        If .BasePct <= 0.0# Or .BasePct >= 0.5 Then
                            state.ErrMsg = StringTable.GetResourceString(1911040)
                            state.ErrFlag = 1
                            Exit Sub
                        End If
                    End With
                Next typeIdx5
            Case 6
                ' Type 6 uses one GeeRho entry holding a full matrix, read from spreadsheet
                ' columns named by the range in panel object 110, instead of a list of rho values.
                state.NumRho = 1
                ReDim state.GeeRho(1)
                rangeText = UCase(Trim(panelObjs(110).Values2(0)))
                numVars = 0
                PanelRangeParser.ExpandCellIndices(1, rangeText, numVars, varIndices, panel.Spreadsheet)
                ' At least two variables are needed, since a one-by-one matrix has no off-diagonal
                ' correlations to read.
                If numVars < 2 Then
                    state.ErrMsg = StringTable.GetResourceString(1911131)
                    state.ErrFlag = 1
                    Exit Sub
                End If
                ReDim varRefs(numVars)
                ' The largest variable number sizes rowValues, because values from each row read
                ' are looked up by variable number rather than by position.
                maxVarNo = 0
                For varIdx = 1 To numVars
                    varRefs(varIdx).VarNo = varIndices(varIdx)
                    If maxVarNo < varIndices(varIdx) Then
                        maxVarNo = varIndices(varIdx)
                    End If
                Next varIdx
                ReDim rowValues(maxVarNo)
                ' The matrix is numVars by numVars, with indices 1 through M matching the order of
                ' variables in the range.
                ReDim state.GeeRho(1).RhoMat(numVars, numVars)
                With state.GeeRho(1)
                    .M = numVars
                    .InType = 6
                    For rowIdx = 1 To .M
                        rowFlag = 0
                        ' Row rowIdx of the sheet supplies row rowIdx of the matrix, so the matrix
                        ' occupies the first M rows of the chosen columns.
                        FormatSettings.ReadVariableRow(rowIdx, .M, varRefs, rowValues, rowFlag, panel.Spreadsheet)
                        ' Only the lower triangle and diagonal are read. With three variables, row
                        ' 2 reads column 1 and row 3 reads columns 1 and 2; sheet cells above the
                        ' diagonal are ignored.
                        For colIdx = 1 To rowIdx
                            If rowIdx = colIdx Then
                                ' The diagonal is always set to 1 regardless of what the sheet
                                ' holds there.
                                .RhoMat(rowIdx, rowIdx) = 1.0#
                            Else
                                .RhoMat(rowIdx, colIdx) = CDbl(rowValues(varRefs(colIdx).VarNo))
                                ' Off-diagonal values must have absolute value below 1; for
                                ' example 0.95 is accepted while 1.0 or -1.0 stop with an error,
                                ' leaving the matrix partly filled.
                                If Math.Abs(.RhoMat(rowIdx, colIdx)) >= 1.0# Then
                                    state.ErrMsg = StringTable.GetResourceString(1911226)
                                    state.ErrFlag = 1
                                    Exit Sub
                                End If
                                ' Each accepted value is mirrored into the upper triangle, which
                                ' keeps the matrix symmetric.
                                .RhoMat(colIdx, rowIdx) = .RhoMat(rowIdx, colIdx)
                            End If
                        Next colIdx
                    Next rowIdx
                End With
        End Select
    End Sub
End Module
