' Turns panel selections and spreadsheet columns into analysis inputs, and computes power for a
' continuous-response model. LoadColumnData reads one column into a GEEColumnOfDataType, and
' PrepareColumnPair runs it on two panel-specified columns and requires them to have equal
' lengths. LoadRhoSettings converts the pattern chosen on the panel into an internal type code and
' fills state.RhoSets, either from a parsed list of rho values or from a correlation matrix read
' off the spreadsheet. ComputeActualPower builds the correlation matrix and per-time quantities,
' combines them into a z statistic and stores the resulting power in the detail record. Every
' routine reports failure through an ErrFlag of 1 plus a message and exits early, so callers must
' check the flag before using any outputs.
Partial Module PanelCalc
    ''' <summary>
    ''' Loads the first column named by columnSpec into column.Values, using 1-based rows 1 to
    ''' NumValues, and validates each value as it is read; on any failure it sets ErrFlag to 1 and
    ''' leaves Values partly filled.
    ''' </summary>
    Private Sub LoadColumnData(ByVal columnSpec As String, ByRef sheet As Pass2023.SpreadsheetFrm, ByRef column As StatisticsModule.GEEColumnOfDataType)
        ' Reset the outputs first so an early exit never leaves counts or messages from a previous
        ' call on the same structure.
        column.ErrFlag = 0
        column.ErrMsg = ""
        column.ColNum = 0
        column.NumValues = 0

        Dim colIndices() As Integer
        Dim numCols, valueCount As Integer
        Dim cellRef As ConfigValues.ValueType
        Dim cellValues(1) As Object
        Dim row As Integer

        ' columnSpec may expand to several columns, but only colIndices(1) is used below; an empty
        ' expansion is an error with no message set.
        PanelRangeParser.ExpandCellIndices(1, columnSpec, numCols, colIndices, sheet)
        If numCols < 1 Then
            column.ErrFlag = 1
            Exit Sub
        End If
        column.ColNum = colIndices(1)
        column.ColName = sheet.Sheet.ColumnNames(column.ColNum)
        ' The row count is the last non-empty row, so blank cells above it are still read in the
        ' loop.
        column.NumValues = FormatSettings.FindLastNonEmptyRow(sheet, column.ColNum)
        If column.NumValues < 1 Then
            column.ErrMsg = StringTable.GetResourceString(1260421)
            column.ErrFlag = 1
            Exit Sub
        End If
        ' ReDim to NumValues gives indices 0..NumValues; index 0 stays unused because the loop
        ' starts at 1.
        ReDim column.Values(column.NumValues)
        valueCount = 0
        cellRef.VarNo = column.ColNum
        For row = 1 To column.NumValues
            cellRef.Row = row
            cellValues(1) = FormatSettings.ReadVariableValue(cellRef, sheet)
            column.Values(row) = CDbl(cellValues(1))
            ' A cell that converts to exactly -1.7E+308 aborts the load with its own message.
            If column.Values(row) = -1.7E+308 Then
                column.ErrMsg = StringTable.GetResourceString(1260530)
                column.ErrFlag = 1
                Exit Sub
            End If
            ' DataRangeFlag comes from the caller; when it is 1, each value must lie in the closed
            ' range 0 to 1, so 1.2 or -0.1 fails and 0 or 1 passes.
            If column.DataRangeFlag = 1 Then
                If column.Values(row) > 1.0# Or column.Values(row) < 0.0# Then
                    column.ErrFlag = 1
                    column.ErrMsg = StringTable.GetResourceString(1260617)
                    Exit Sub
                End If
            End If
        Next row
    End Sub
    ''' <summary>
    ''' Loads the two columns named by panelObjs(firstIdx) and panelObjs(secondIdx), with the 0-to-1
    ''' range check turned on, and reports through errFlag/errMsg which step failed.
    ''' </summary>
    Private Sub PrepareColumnPair(ByVal firstIdx As Integer, ByVal secondIdx As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef firstCol As StatisticsModule.GEEColumnOfDataType, ByRef secondCol As StatisticsModule.GEEColumnOfDataType, ByRef sheet As Pass2023.SpreadsheetFrm, ByRef errFlag As Integer, ByRef errMsg As String)
        Dim firstSpec, secondSpec As String

        ' Set before loading because LoadColumnData reads this flag but never resets it.
        firstCol.DataRangeFlag = 1
        secondCol.DataRangeFlag = 1

        ' Specs are trimmed and upper-cased before being passed to the range parser.
        firstSpec = UCase(Trim(CStr(panelObjs(firstIdx).Values2(0))))
        secondSpec = UCase(Trim(CStr(panelObjs(secondIdx).Values2(0))))

        LoadColumnData(firstSpec, sheet, firstCol)
        If firstCol.ErrFlag = 1 Then
            errMsg = StringTable.GetResourceString(1910558)
            errFlag = 1
            Exit Sub
        End If

        LoadColumnData(secondSpec, sheet, secondCol)
        If secondCol.ErrFlag = 1 Then
            errMsg = StringTable.GetResourceString(1910645)
            errFlag = 1
            Exit Sub
        End If

        ' The two columns must have the same row count; for example, 20 values against 19 is
        ' rejected.
        If secondCol.NumValues <> firstCol.NumValues Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910726)
            Exit Sub
        End If

        If firstCol.NumValues = 0 Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910888)
            Exit Sub
        End If

        If secondCol.NumValues = 0 Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910967)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Fills state.RhoSets from the panel: one entry per parsed rho value for list-based patterns,
    ''' or a single entry holding a full matrix for internal type 6; errors go to state.ErrorFlag
    ''' and state.ErrorMessage.
    ''' </summary>
    Private Sub LoadRhoSettings(ByRef panelObjs() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.AnalysisState, ByRef panel As Pass2023.PanelFrm)
        Dim idx0, idx1, idx2, idx3, idx7, idx4, idx8, idx5, maxVarNo, numVars As Integer
        Dim varList As String
        Dim varIndices() As Integer
        Dim varRefs() As ConfigValues.ValueType
        Dim rowValues() As Object

        Dim varIdx, row, rowErr, col As Integer
        ' The panel index maps to the internal type code, but not one-to-one by position: panel
        ' 4→7, 5→4, 6→8, 7→5, 8→6, while 0..3 map to themselves. Any other value leaves
        ' RhoPatternType as it was.
        Select Case panelObjs(79).Values2(0)
            Case 0
                state.RhoPatternType = 0
            Case 1
                state.RhoPatternType = 1
            Case 2
                state.RhoPatternType = 2
            Case 3
                state.RhoPatternType = 3
            Case 4
                state.RhoPatternType = 7
            Case 5
                state.RhoPatternType = 4
            Case 6
                state.RhoPatternType = 8
            Case 7
                state.RhoPatternType = 5
            Case 8
                state.RhoPatternType = 6
        End Select
        Select Case state.RhoPatternType
            Case 0
                ' ParseSequence returns the count and fills state.RhoValues from panel object 7,
                ' with 0.99999999999999 and 0 passed as bounds; a non-empty ErrorMessage is how it
                ' signals failure.
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ' RhoSets is sized count+1 and filled from index 1, and each entry carries the
                ' pattern code as InType; the branches below repeat this with their own code.
                ReDim state.RhoSets(state.NumRhoValues)
                For idx0 = 1 To state.NumRhoValues
                    With state.RhoSets(idx0)
                        .InType = 0
                        .RhoValue = state.RhoValues(idx0)
                    End With
                Next idx0

            Case 1
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx1 = 1 To state.NumRhoValues
                    With state.RhoSets(idx1)
                        .InType = 1
                        .RhoValue = state.RhoValues(idx1)
                    End With
                Next idx1

            Case 2
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx2 = 1 To state.NumRhoValues
                    With state.RhoSets(idx2)
                        .InType = 2
                        .RhoValue = state.RhoValues(idx2)
                    End With
                Next idx2

            Case 3
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx3 = 1 To state.NumRhoValues
                    With state.RhoSets(idx3)
                        .InType = 3
                        .RhoValue = state.RhoValues(idx3)
                    End With
                Next idx3

            Case 7
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx7 = 1 To state.NumRhoValues
                    With state.RhoSets(idx7)
                        .InType = 7
                        .RhoValue = state.RhoValues(idx7)
                    End With
                Next idx7

            Case 4
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx4 = 1 To state.NumRhoValues
                    With state.RhoSets(idx4)
                        .InType = 4
                        .RhoValue = state.RhoValues(idx4)
                        ' Every rho set receives the same Theta string, taken from panel object
                        ' 33.
                        .Theta = UCase(Trim(CStr(panelObjs(33).Values2(0))))
                    End With
                Next idx4

            Case 8
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx8 = 1 To state.NumRhoValues
                    With state.RhoSets(idx8)
                        .InType = 8
                        .RhoValue = state.RhoValues(idx8)
                        .Theta = UCase(Trim(CStr(panelObjs(33).Values2(0))))
                    End With
                Next idx8

            Case 5
                state.NumRhoValues = FormLauncher.ParseSequence(UCase(Trim(CStr(panelObjs(7).Values2(0)))), 0.99999999999999, 0.0#, state.RhoValues, 8, state.RhoValueFlag, state.ErrorMessage, "", True, 0)
                If state.ErrorMessage > "" Then
                    state.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim state.RhoSets(state.NumRhoValues)
                For idx5 = 1 To state.NumRhoValues
                    With state.RhoSets(idx5)
                        .InType = 5
                        .RhoValue = state.RhoValues(idx5)
                        ' For type 5, Theta and BasePct come from panel objects 36 and 37 rather
                        ' than 33.
                        .Theta = UCase(Trim(CStr(panelObjs(36).Values2(0))))
                        .BasePct = UCase(Trim(CStr(panelObjs(37).Values2(0))))
                        ' BasePct must lie strictly between 0 and 0.5, so 0.5 itself and 0 are
                        ' both rejected.
                        If .BasePct <= 0.0# Or .BasePct >= 0.5 Then
                            state.ErrorMessage = StringTable.GetResourceString(1911040)
                            state.ErrorFlag = 1
                            Exit Sub
                        End If
                    End With
                Next idx5

            Case 6
                ' Type 6 uses one rho set whose matrix is read from spreadsheet variables instead
                ' of from the rho list.
                state.NumRhoValues = 1
                ReDim state.RhoSets(1)
                varList = UCase(Trim(CStr(panelObjs(110).Values2(0))))
                numVars = 0
                PanelRangeParser.ExpandCellIndices(1, varList, numVars, varIndices, panel.SpreadsheetForm)
                ' Fewer than two variables cannot form a correlation matrix with an off-diagonal
                ' entry.
                If numVars < 2 Then
                    state.ErrorMessage = StringTable.GetResourceString(1911131)
                    state.ErrorFlag = 1
                    Exit Sub
                End If

                ReDim varRefs(numVars)
                maxVarNo = 0
                For varIdx = 1 To numVars
                    varRefs(varIdx).VarNo = varIndices(varIdx)
                    If maxVarNo < varIndices(varIdx) Then maxVarNo = varIndices(varIdx)
                Next varIdx
                ' rowValues is indexed by variable number (see RhoMat(row, col) below), so it must
                ' reach the largest VarNo rather than numVars.
                ReDim rowValues(maxVarNo)

                ReDim state.RhoSets(1).RhoMat(numVars, numVars)
                With state.RhoSets(1)
                    .M = numVars
                    .InType = 6
                    ' Only the lower triangle is read and mirrored into the upper one, with the
                    ' diagonal forced to 1. With three variables, spreadsheet row 3 supplies
                    ' entries (3,1) and (3,2), and cells right of the diagonal are never used.
                    For row = 1 To .M
                        rowErr = 0
                        FormatSettings.ReadVariableRow(row, .M, varRefs, rowValues, rowErr, panel.SpreadsheetForm)
                        For col = 1 To row
                            If row = col Then
                                .RhoMat(row, row) = 1.0#
                            Else
                                .RhoMat(row, col) = CDbl(rowValues(varRefs(col).VarNo))
                                ' Off-diagonal entries must have an absolute value below 1; for
                                ' example, 0.95 is accepted and -1 is rejected.
                                If System.Math.Abs(.RhoMat(row, col)) >= 1.0# Then
                                    state.ErrorMessage = StringTable.GetResourceString(1911226)
                                    state.ErrorFlag = 1
                                    Exit Sub
                                End If
                                .RhoMat(col, row) = .RhoMat(row, col)
                            End If
                        Next col
                    Next row
                End With


        End Select
    End Sub
    ''' <summary>
    ''' Computes detail.ActualPower for the continuous model from N, Delta, Sigma, Rbar, Alpha and
    ''' the time/correlation setup, and copies the result into detail.Power.
    ''' </summary>
    Private Sub ComputeActualPower(ByRef detail As StatisticsModule.GEEContDetailType)
        Dim delta, denom, sumQ, meanTime, meanTimeSq, totalN, sumW, sumWT, sumWTT, numer, altCount, prob, timeVar, rbarVar, weightedVar, sigmaSq, zAlpha, zValue, w As Double
        Dim t, t1, t2 As Integer
        ' computes power for the continuous response model
        altCount = detail.AltHypo + 1
        ' Alpha is split across AltHypo+1 tails; for example, Alpha 0.05 with AltHypo 1 gives prob
        ' 0.975.
        prob = 1.0# - (detail.Alpha / altCount)
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(prob)
        delta = detail.Delta
        ' rbarVar is Rbar(1−Rbar); for example, Rbar 0.5 gives 0.25, the largest possible value.
        rbarVar = detail.Rbar * (1.0# - detail.Rbar)
        sigmaSq = (detail.Sigma * detail.Sigma)

        totalN = detail.N 'total sample size
        ' The correlation matrix must be built before the weighted sums below, which read
        ' Rhoo.RhoMat; its error is passed up unchanged.
        CorrelationMatrixBuilder.BuildCorrelationMatrix(detail.Tm, detail.Rhoo) ' detail.Rhoo is set of rho matrices
        If detail.Rhoo.ErrFlag = 1 Then
            detail.ErrFlag = 1
            detail.ErrMsg = detail.Rhoo.ErrMsg
            Exit Sub
        End If
        ' Fills Qs.Qi and Qs.Qij for the M time points, and both feed the sums that follow.
        BuildQuantities(detail.Tm.M, detail.Tm.Times, detail.Qs)
        sumQ = 0.0#
        meanTime = 0.0#
        meanTimeSq = 0.0#
        ' Accumulates Qi-weighted sums so that meanTime and meanTimeSq become weighted first and
        ' second moments of the times.
        For t = 1 To detail.Tm.M
            sumQ = sumQ + detail.Qs.Qi(t)
            meanTime = meanTime + (detail.Qs.Qi(t) * detail.Tm.Times(t))
            meanTimeSq = meanTimeSq + (detail.Qs.Qi(t) * detail.Tm.Times(t) * detail.Tm.Times(t))
        Next t
        meanTime = meanTime / sumQ
        meanTimeSq = meanTimeSq / sumQ
        sumW = 0.0#
        sumWT = 0.0#
        sumWTT = 0.0#
        ' w combines the Qij weight with the correlation for each pair of time points; the three
        ' sums collect zeroth, first and second time moments under w.
        For t1 = 1 To detail.Tm.M
            For t2 = 1 To detail.Tm.M
                w = detail.Qs.Qij(t1, t2) * detail.Rhoo.RhoMat(t1, t2)
                sumW = sumW + w
                sumWT = sumWT + (w * detail.Tm.Times(t1))
                sumWTT = sumWTT + (w * detail.Tm.Times(t1) * detail.Tm.Times(t2))
            Next t2
        Next t1
        ' timeVar is the Qi-weighted variance of the times, E[t²]−E[t]².
        timeVar = meanTimeSq - (meanTime * meanTime)
        ' This expands the sum of w(t1−m)(t2−m) into moments, which holds exactly when w is
        ' symmetric in t1 and t2, since sumWT uses only t1.
        weightedVar = sumWTT - (2.0# * meanTime * sumWT) + (meanTime * meanTime * sumW)
        ' this uses Diggle pg. 74 and 90 with Qij * Rhoij replacing Rhoij
        numer = (totalN * delta * delta * sumQ * sumQ * rbarVar) * (timeVar ^ 2.0#)
        denom = (sigmaSq * weightedVar)
        ' The z value is the standardized effect minus the critical value; for example, a
        ' square-root term of 2.8 with zAlpha 1.96 gives 0.84, which NormalCdf2 converts to the
        ' power.
        zValue = System.Math.Sqrt(numer / denom) - zAlpha
        detail.ActualPower = DistributionFunctions.NormalCdf2(zValue)
        ' Both fields hold the same value after this routine.
        detail.Power = detail.ActualPower
    End Sub
End Module
