' Prepares inputs and results for a two-group design calculation that works out group sizes,
' expected events and power. UpdateDesignState resets a BADetailType's iteration fields, records
' its raw sizes and error rates in column J of aB, and turns the sizes into two group counts.
' ComputeDesignStatistics then derives events, a standard error and the trial power from those
' counts, with ComputeAlternateValue supplying the critical value. LoadPanelColumn fills a
' DeltaXInfo from one spreadsheet column, and InitializeTables sets the column codes of every
' result table.
Partial Module TableSetupSecondary

    ''' <summary>
    ''' Builds selected as source picked in the order of indices: indices {2, 0} give {source(2),
    ''' source(0)}. An empty indices array leaves selected empty, and an index outside source
    ''' throws.
    ''' </summary>
    Private Sub SelectStrings(ByVal indices As Integer(), ByVal source As String(), ByRef selected As String())
        Dim lastIndex As Integer = indices.Count() - 1
        ReDim selected(lastIndex)
        For position As Integer = 0 To lastIndex
            selected(position) = source(indices(position))
        Next
    End Sub

    ''' <summary>
    ''' Must run before ComputeDesignStatistics, which reads the N1 and N2 written here.
    ''' </summary>
    Private Sub UpdateDesignState(ByRef detail As DesignCalculations.BADetailType, ByRef aB As Double(,))
        Dim n1Value As Double
        Dim n2Value As Double
        Dim product As Double
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        ' The raw N1 and N2 are stored in aB before the Select below overwrites them, so aB rows 1
        ' and 2 keep the values as entered.
        aB(1, detail.J) = detail.N1
        aB(2, detail.J) = detail.N2
        ' UseR None takes N1 and N2 as counts. One treats N2 as a multiple of N1 (N1 = 50, N2 = 2
        ' gives 50 and 100). Two treats N1 as a total and N2 as the percent in group 1 (N1 = 200,
        ' N2 = 25 gives 50 and 150). Any other UseR leaves both at 0, which becomes N1 = 0 and N2
        ' = 1.
        Select Case detail.UseR
            Case AltHypothesis.None
                n1Value = MathHelper.AbsValue(detail.N1)
                If n1Value < 1 Then n1Value = 1
                n2Value = MathHelper.AbsValue(detail.N2)
            Case AltHypothesis.One
                n1Value = MathHelper.AbsValue(detail.N1)
                If n1Value < 1 Then n1Value = 1
                product = n1Value * detail.N2
                n2Value = Math.Abs(MathHelper.AbsValue(product))
            Case AltHypothesis.Two
                product = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                n1Value = Math.Abs(MathHelper.AbsValue(product))
                If n1Value < 1 Then n1Value = 1
                n2Value = Math.Abs(detail.N1 - n1Value)
        End Select
        detail.N1 = n1Value
        detail.N2 = n2Value
        ' Group 2 is floored at 1 for every branch; group 1 is floored inside each branch instead.
        If detail.N2 < 1 Then detail.N2 = 1
        aB(4, detail.J) = detail.Alpha
        aB(3, detail.J) = detail.Beta
    End Sub

    ''' <summary>
    ''' For hypothesis One the upper quantile is taken by passing 1 - probability (0.95 for 0.05);
    ''' for Two the probability goes through as given.
    ''' </summary>
    Private Sub ComputeAlternateValue(ByRef probability As Double, ByRef quantile As Double, ByRef hypothesis As Integer)
        Dim adjusted As Double
        Select Case hypothesis
            Case AltHypothesis.One
                adjusted = 1 - probability
            Case AltHypothesis.Two
                adjusted = probability
        End Select
        quantile = DistributionFunctions.InverseNormalNewtonRefined(adjusted)
    End Sub

    ''' <summary>
    ''' Example: N1 = 100 and N2 = 50 give N = 150, Prop1 = 2/3 and Prop2 = 1/3.
    ''' </summary>
    Private Sub ComputeDesignStatistics(ByRef detail As DesignCalculations.BADetailType)
        Dim standardError As Double
        detail.N = detail.N1 + detail.N2
        detail.Prop1 = detail.N1 / detail.N
        detail.Prop2 = 1 - detail.Prop1
        detail.Gamma = Calculator.ComputeGamma(detail.ATime, detail.PR)
        detail.Ed1 = VarianceCalculator.ExpectedEventProbability(detail.h1, detail.w1, detail.Gamma, detail.ATime, detail.TTime)
        detail.Ed2 = VarianceCalculator.ExpectedEventProbability(detail.h2, detail.w2, detail.Gamma, detail.ATime, detail.TTime)
        detail.E1 = detail.Ed1 * detail.N1
        detail.E2 = detail.Ed2 * detail.N2
        detail.E = detail.E1 + detail.E2
        ' S1 and S2 are per-subject variance terms, h squared over the event probability, and the
        ' standard error scales them by each group's size.
        detail.S1 = ((detail.h1 * detail.h1) / detail.Ed1)
        detail.S2 = ((detail.h2 * detail.h2) / detail.Ed2)
        standardError = Math.Sqrt(Math.Abs((detail.S1 / detail.N1) + (detail.S2 / detail.N2)))
        ' A zero standard error (or NaN, which also fails the test) skips the z computation and
        ' reports zero power instead.
        If standardError > 0 Then
            Dim zValue As Double
            Dim criticalTwo As Double

            ' Branches on AltHypo, while UpdateDesignState branches on UseR; these are separate
            ' fields. Type One adds NIM and takes power from the lower CDF; type Two subtracts NIM
            ' and takes the complement.
            Select Case detail.AltHypo
                Case AltHypothesis.One
                    Dim criticalOne As Double
                    ComputeAlternateValue(detail.Alpha, criticalOne, detail.AltHypo)
                    zValue = (detail.h1 - detail.h2 + detail.NIM) / standardError - criticalOne
                    detail.PowerTrial = DistributionFunctions.NormalCdf2(zValue)
                Case AltHypothesis.Two
                    ComputeAlternateValue(detail.Alpha, criticalTwo, detail.AltHypo)
                    zValue = (detail.h1 - detail.h2 - detail.NIM) / standardError - criticalTwo
                    detail.PowerTrial = 1 - DistributionFunctions.NormalCdf2(zValue)
            End Select
            detail.BetaTrial = 1 - detail.PowerTrial
        Else
            detail.BetaTrial = 1
            detail.PowerTrial = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the column named by the first entry of p.Values2 and fills info.ValueArray from row 1
    ''' to the last non-empty row; index 0 stays unused. On failure only info.Description is set and
    ''' the routine returns early, so callers should check it.
    ''' </summary>
    Private Sub LoadPanelColumn(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef p As PanelObjects.PanelObjType, ByRef aE As Pass2023.PanelFrm)
        Dim rowCount As Integer
        Dim columnCount As Integer = 0
        Dim messages As String()

        Dim dnum As Double
        Dim Col() As Integer = Nothing
        Dim VariableUsage As ConfigValues.ValueType
        Dim total As Double
        Dim startIndex As Integer = 1
        Dim variableText As String = UCase(Trim(CStr(p.Values2(0))))

#Region " Set Error Messages "
        ' The text may expand to several columns, but only Col(1) is read below.
        PanelRangeParser.ExpandCellIndices(startIndex, variableText, columnCount, Col, aE.Spreadsheet)
        ReDim messages(10)
        ' Modes other than 0 and 1 leave every message Nothing and store no values in the loop.
        Select Case mode
            Case 0
                messages(1) = StringTable.GetResourceString(1324633)
                messages(2) = StringTable.GetResourceString(1324760)
                messages(3) = StringTable.GetResourceString(1324887)
            Case 1
                messages(1) = StringTable.GetResourceString(1324980)
                messages(2) = StringTable.GetResourceString(1325116)
                messages(3) = StringTable.GetResourceString(1325252)
        End Select
#End Region

        'Error Trapping
        If columnCount < 1 Then
            info.Description = messages(1)
            Exit Sub
        End If

        VariableUsage.VarNo = Col(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(aE.Spreadsheet, VariableUsage.VarNo)
        If rowCount < 1 Then
            info.Description = messages(2)
            Exit Sub
        End If
        info.SetCount = rowCount
        ReDim info.ValueArray(info.SetCount)
        info.Label = aE.Spreadsheet.VariableInfo.VariableNames(Col(1))

        total = 0
        For row As Integer = 1 To rowCount
            VariableUsage.Row = row
            dnum = CDbl(FormatSettings.ReadVariableValue(VariableUsage, aE.Spreadsheet))
            Select Case mode
                Case 0
                    ' A cell read as -1.7E+308 stops the load with message 3, leaving rows already
                    ' stored in place.
                    If dnum = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    Else
                        info.ValueArray(row) = dnum
                    End If
                Case 1
                    If dnum = -1.7E+308 Then
                        info.Description = messages(3)
                        Exit Sub
                    Else
                        info.ValueArray(row) = dnum
                        total += dnum
                    End If
            End Select
        Next


        ' Mode 1 rescales the values to sum to 1: 2, 3 and 5 become 0.2, 0.3 and 0.5. A total of
        ' zero or below leaves the raw values.
        If mode = 1 AndAlso total > 0 Then
            For index As Integer = 1 To rowCount
                info.ValueArray(index) = info.ValueArray(index) / total
            Next
        End If

    End Sub

    Private Sub InitializeTables(ByRef container As PriorModule.TableContainer)
        ' The grid is 8 by 2 by 1 by 1 by 1, so only its first two indices vary.
        container.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}

        ' Every list starts with 0 then 22, 23, 24. Tables 2 and 6 add code 3 after 9, and tables
        ' 3 and 7 add code 5 there.
        container.ResultGrid(0, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(1, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(2, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 3, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(3, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 5, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(4, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(5, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(6, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 3, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(7, 0, 0, 0, 0).ColumnCodes = {0, 22, 23, 24, 7, 8, 9, 5, 10, 11, 16, 17, 15, 13}


        ' With the second index at 1, each list gains code 1 right after the leading 0, one entry
        ' longer than its counterpart above.
        container.ResultGrid(0, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(1, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(2, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 3, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(3, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 5, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(4, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(5, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(6, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 3, 10, 11, 16, 17, 15, 13}
        container.ResultGrid(7, 1, 0, 0, 0).ColumnCodes = {0, 1, 22, 23, 24, 7, 8, 9, 5, 10, 11, 16, 17, 15, 13}
    End Sub

    ''' <summary>
    ''' Values match the numeric codes written into ColumnCodes by InitializeTables.
    ''' </summary>
    Private Enum ColumnCode
        Unset = 0
        Primary = 1
        Slot3 = 3
        Slot5 = 5
        Slot7 = 7
        Slot8 = 8
        Slot9 = 9
        Slot10 = 10
        Slot11 = 11
        Slot16 = 16
        Slot17 = 17
        Slot15 = 15
        Slot12 = 12
        Slot13 = 13
        Slot21 = 21
        Slot22 = 22
        Slot23 = 23
        Slot24 = 24
    End Enum

    ''' <summary>
    ''' Compared against the integer UseR and AltHypo fields; only UpdateDesignState has a branch
    ''' for None.
    ''' </summary>
    Private Enum AltHypothesis
        None = 0
        One = 1
        Two = 2
    End Enum

    Private Enum TailType
        Zero = 0
        One = 1
        Two = 2
    End Enum

    Private Enum PanelField
        Field0 = 0
        Field1 = 1
        Field2 = 2
        Field3 = 3
        Field4 = 4
        Field5 = 5
        Field6 = 6
        Field7 = 7
    End Enum

    Private Enum Direction
        Neutral = 0
        Up = 1
        Down = 2
    End Enum

    Private Enum VariableRole
        Role0 = 0
        Role1 = 1
        Role2 = 2
        Role3 = 3
        Role4 = 4
        Role6 = 6
        ''' <summary>
        ''' AliasOne and AliasTwo share values with Role1 and Role2, so each pair compares equal.
        ''' </summary>
        AliasOne = 1
        AliasTwo = 2
    End Enum
End Module
