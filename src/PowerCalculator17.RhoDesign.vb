' Reads the inputs for a correlation design from panel controls and spreadsheet columns, and
' reports failures through ErrFlag and ErrMsg fields instead of raising exceptions. LoadColumn
' turns a cell-range spec into a single column and reads its rows into a 1-based Values array,
' rejecting missing values and, when DataRangeFlag is 1, values outside [0,1]. ValidateColumnPair
' turns that range check on for two columns, loads them in order and requires them to have equal
' lengths. LoadRhoDesign maps the panel's correlation-structure choice to an internal CorrType
' code. It then either parses a list of rho values into design.Rho or, for PEX, builds a symmetric
' correlation matrix from spreadsheet rows. Every routine returns at the first error and leaves
' its records partly filled, so callers must test the flags before using any result.
Partial Module PowerCalculator17
    ''' <summary>
    ''' Fills column from the spreadsheet column named by columnSpec; the caller must set
    ''' column.DataRangeFlag first, because it is read here but never reset.
    ''' </summary>
    Private Sub LoadColumn(ByVal columnSpec As String, ByRef spreadsheet As Pass2023.SpreadsheetFrm, ByRef column As StatisticsModule.GEEColumnOfDataType)
        ' Clears the results of any earlier load so an early exit cannot leave stale counts or
        ' messages.
        column.ErrFlag = 0
        column.ErrMsg = ""
        column.ColNum = 0
        column.NumValues = 0

        ' ExpandCellIndices parses columnSpec starting at position p and returns the number of
        ' indices in v and the indices themselves, 1-based, in X.
        Dim p As Integer = 1
        Dim v, np As Integer
        Dim X() As Integer

        PanelRangeParser.ExpandCellIndices(p, columnSpec, v, X, spreadsheet)
        ' No column resolved: the flag is set but ErrMsg stays empty, so the caller has to supply
        ' the message.
        If v < 1 Then
            column.ErrFlag = 1
            Exit Sub
        End If

        ' Only the first resolved column is used; any further columns in the spec are ignored.
        column.ColNum = X(1)
        column.ColName = spreadsheet.SheetData.ColumnNames(column.ColNum)
        ' Reads down to the last non-empty row, so blank cells above that row are still read
        ' inside the loop.
        column.NumValues = FormatSettings.FindLastNonEmptyRow(spreadsheet, column.ColNum)
        If column.NumValues < 1 Then
            column.ErrMsg = StringTable.GetResourceString(1260421)
            column.ErrFlag = 1
            Exit Sub
        End If
        ' ReDim gives indices 0 to NumValues; slot 0 stays unused and values sit at 1 to
        ' NumValues.
        ReDim column.Values(column.NumValues)
        Dim Cm(1) As Object
        np = 0
        Dim cell As New ConfigValues.ValueType

        cell.VarNo = column.ColNum
        For i As Integer = 1 To column.NumValues
            cell.Row = i
            Cm(1) = FormatSettings.ReadVariableValue(cell, spreadsheet)
            column.Values(i) = CDbl(Cm(1))
            ' The exact value -1.7E+308 is treated as the missing-value marker; the first one
            ' stops the load and leaves later slots unset.
            If column.Values(i) = -1.7E+308 Then
                column.ErrMsg = StringTable.GetResourceString(1260530) 'There is a missing value for rho[j].
                column.ErrFlag = 1
                Exit Sub
            End If
            ' The bounds are inclusive: 0.0 and 1.0 pass, while 1.0001 or -0.01 fail.
            If column.DataRangeFlag = 1 Then
                If (column.Values(i) > 1.0 Or column.Values(i) < 0.0) Then
                    column.ErrFlag = 1
                    column.ErrMsg = StringTable.GetResourceString(1260617)
                    Exit Sub
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Loads two columns named by the first entries of two panel objects and checks that they line
    ''' up; errFlag and errMsg are only written on failure, so the caller should clear them
    ''' beforehand.
    ''' </summary>
    Private Sub ValidateColumnPair(ByVal firstIndex As Integer, ByVal secondIndex As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef firstColumn As StatisticsModule.GEEColumnOfDataType, ByRef secondColumn As StatisticsModule.GEEColumnOfDataType, ByRef spreadsheet As Pass2023.SpreadsheetFrm, ByRef errFlag As Integer, ByRef errMsg As String)

        ' Both columns must be set to range-check before loading, so every value must fall within
        ' [0,1].
        firstColumn.DataRangeFlag = 1
        secondColumn.DataRangeFlag = 1
        ' Specs are trimmed and upper-cased before parsing, so the range text is matched without
        ' regard to case.
        Dim firstSpec As String = UCase(Trim(panelObjects(firstIndex).Values2(0)))
        Dim secondSpec As String = UCase(Trim(panelObjects(secondIndex).Values2(0)))
        LoadColumn(firstSpec, spreadsheet, firstColumn)
        ' Any message set by LoadColumn is replaced here by a generic message for the first
        ' column.
        If firstColumn.ErrFlag = 1 Then
            errMsg = StringTable.GetResourceString(1910558) 'Error in first spreadsheet column assignment.
            errFlag = 1
            Exit Sub
        End If
        LoadColumn(secondSpec, spreadsheet, secondColumn)
        If secondColumn.ErrFlag = 1 Then
            errMsg = StringTable.GetResourceString(1910645) 'Error in 2nd spreadsheet column assignment.
            errFlag = 1
            Exit Sub
        End If
        ' Rows are paired by index, so a length mismatch stops the pair; for example, 12 values
        ' against 10 fails.
        If secondColumn.NumValues <> firstColumn.NumValues Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910726) 'Data value lengths are not the same.
            Exit Sub
        End If
        If firstColumn.NumValues = 0 Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910888) 'There are no data to analyze in the vector 1
            Exit Sub
        End If
        If secondColumn.NumValues = 0 Then
            errFlag = 1
            errMsg = StringTable.GetResourceString(1910967) 'There are no data to analyze in the vector 2
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds design from the panel inputs: panelObjects(79) selects the structure, panelObjects(7)
    ''' holds the rho list, and the PEX matrix comes from panel.DataSheet.
    ''' </summary>
    Private Sub LoadRhoDesign(ByRef panelObjects() As PanelObjects.PanelObjType, ByRef design As StatisticsModule.DesignState2, ByRef panel As Pass2023.PanelFrm)

        Dim i, j, j1, dt, total, nPar, startPos As Integer
        Dim rangeText As String
        Dim XX() As Integer
        'Get the correlation structure.
        Select Case panelObjects(79).Values2(0)
            Case 0  'Exchangeable
                design.CorrType = 0
            Case 1
                design.CorrType = 1
            Case 2
                design.CorrType = 2
            Case 3
                design.CorrType = 3
            Case 4
                design.CorrType = 7
            Case 5
                design.CorrType = 4
            Case 6
                design.CorrType = 8
            Case 7
                design.CorrType = 5
            Case 8  'PEX
                design.CorrType = 6
        End Select
        Dim seqText As String
        Dim upperLimit, lowerLimit As Double
        ' Every case except 6 parses the same rho list with bounds 0 to 0.99999999999999 and gives
        ' each entry an InType equal to CorrType.
        Select Case design.CorrType
            Case 0  'Exchangeable
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                ' Any non-empty message from ParseSequence counts as a failure.
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ' ReDim discards the previous Rho entries; entries 1 to NumRho are then filled
                ' from RhoValues in order.
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 0
                    design.Rho(j).RhoValue = design.RhoValues(j)
                Next j
            Case 1
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 1
                    design.Rho(j).RhoValue = design.RhoValues(j)
                Next j
            Case 2
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 2
                    design.Rho(j).RhoValue = design.RhoValues(j)
                Next j
            Case 3
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 3
                    design.Rho(j).RhoValue = design.RhoValues(j)
                Next j
            Case 7
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 7
                    design.Rho(j).RhoValue = design.RhoValues(j)
                Next j
            Case 4
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 4
                    design.Rho(j).RhoValue = design.RhoValues(j)
                    ' The same Theta text from panelObjects(33) is stored on every rho entry.
                    design.Rho(j).Theta = UCase(Trim(panelObjects(33).Values2(0)))
                Next j
            Case 8
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 8
                    design.Rho(j).RhoValue = design.RhoValues(j)
                    design.Rho(j).Theta = UCase(Trim(panelObjects(33).Values2(0)))
                Next j
            Case 5
                seqText = UCase(Trim(panelObjects(7).Values2(0)))
                upperLimit = 0.99999999999999
                lowerLimit = 0.0
                design.NumRho = FormLauncher.ParseSequence(seqText, upperLimit, lowerLimit, design.RhoValues, 10, design.NumParsed, design.ErrMsg, "", True, 0)
                If design.ErrMsg > "" Then
                    design.ErrFlag = 1
                    Exit Sub
                End If
                ReDim design.Rho(design.NumRho)
                For j = 1 To design.NumRho
                    design.Rho(j).InType = 5
                    design.Rho(j).RhoValue = design.RhoValues(j)
                    ' Case 5 takes Theta and BasePct from panelObjects(36) and (37) instead, and
                    ' converts the BasePct text to a number on assignment.
                    design.Rho(j).Theta = UCase(Trim(panelObjects(36).Values2(0)))
                    design.Rho(j).BasePct = UCase(Trim(panelObjects(37).Values2(0)))
                    ' BasePct must lie strictly between 0 and 0.5: 0.25 passes, while 0 or 0.5 is
                    ' rejected.
                    If design.Rho(j).BasePct <= 0.0 Or design.Rho(j).BasePct >= 0.5 Then
                        design.ErrMsg = StringTable.GetResourceString(1911040) 'The exponential Pearson QIF requires Base Pct value to be (0.0 to 0.5).
                        design.ErrFlag = 1
                        Exit Sub
                    End If
                Next j
            Case 6
                ' PEX produces a single Rho entry that carries a full matrix instead of a list of
                ' scalar values.
                design.NumRho = 1
                ReDim design.Rho(1)
                'Read the pexchangeable matrix in the spread
                rangeText = UCase(Trim(panelObjects(110).Values2(0)))
                nPar = 0
                startPos = 1
                ' nPar receives the number of columns in the range and XX their 1-based column
                ' numbers.
                PanelRangeParser.ExpandCellIndices(startPos, rangeText, nPar, XX, panel.DataSheet)
                If nPar < 2 Then
                    design.ErrMsg = StringTable.GetResourceString(1911131) 'The PEX correlation structure requires at least two columns.
                    design.ErrFlag = 1
                    Exit Sub
                End If
                Dim cells(nPar) As ConfigValues.ValueType
                total = 0
                For j = 1 To nPar
                    cells(j).VarNo = XX(j)
                    ' total ends as the largest column number, so Y can be indexed directly by
                    ' column number; for example, columns 3, 5 and 4 give total 5 and Y(0 to 5).
                    If total < XX(j) Then total = XX(j)
                Next j
                Dim Y(total) As Object
                ' Allocates an nPar by nPar matrix, used from index 1; M records its size for the
                ' loops below.
                ReDim design.Rho(1).RhoMat(nPar, nPar)
                With design.Rho(1)
                    .M = nPar
                    .InType = 6
                    For i = 1 To .M
                        dt = 0
                        ' Reads sheet row i across the selected columns into Y, keyed by column
                        ' number; dt is reset for every row.
                        FormatSettings.ReadVariableRow(i, .M, cells, Y, dt, panel.DataSheet)
                        ' Only the lower triangle is read from the sheet and mirrored at the end
                        ' of the step; the diagonal is forced to 1 and cells above the diagonal
                        ' are never read. For three columns, row 3 reads the entries under the
                        ' first and second selected columns.
                        For j1 = 1 To i
                            If i = j1 Then
                                .RhoMat(i, i) = 1.0
                            Else
                                .RhoMat(i, j1) = Y(cells(j1).VarNo)
                                ' Off-diagonal entries must lie strictly between -1 and 1; for
                                ' example, 0.95 is accepted and 1.0 ends the load with an error.
                                If Math.Abs(.RhoMat(i, j1)) >= 1.0 Then
                                    design.ErrMsg = StringTable.GetResourceString(1911226) 'PEX Correlation matrix outside space of correlation matrices.
                                    design.ErrFlag = 1
                                    Exit Sub
                                End If
                                .RhoMat(j1, i) = .RhoMat(i, j1)
                            End If
                        Next j1
                    Next i
                End With
        End Select
    End Sub
End Module
