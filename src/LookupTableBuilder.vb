' Helpers for a two-group power design and for filling lookup data. FillDesignTable records a
' design's starting sizes and error rates in one column of a table, then rewrites N1 and N2
' according to UseR. ComputeTrialPower uses the same BADetailType fields to derive expected
' events, a standard error and a one-tailed power, taking its critical z from ComputeAlphaTail.
' LoadPanelValues reads the first variable named in a panel into a 1-based DeltaXInfo array and,
' in mode 1, scales the values into proportions. MapLabels and PopulateLookupTables build label
' lists and fixed slot lists.
Option Strict Off
Option Explicit On
Partial Module LookupTableBuilder
    ''' <summary>
    ''' mapped gets one entry per element of indices, and each index must be a valid position in
    ''' labels; e.g. indices {2,0} with labels {"a","b","c"} give {"c","a"}. An empty indices array
    ''' gives lastIndex -1, so mapped becomes an empty array and the loop does not run.
    ''' </summary>
    Private Sub MapLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef mapped() As String)
    Dim lastIndex, i As Integer

        lastIndex = System.Linq.Enumerable.Count(indices) - 1
        ReDim mapped(lastIndex)

        For i = 0 To lastIndex
            mapped(i) = labels(indices(i))
        Next i
    End Sub

    ''' <summary>
    ''' Rows 1 and 2 of column J keep N1 and N2 as passed in, before the Select rewrites them, while
    ''' rows 3 and 4 take Beta and Alpha. Old1 and Old2 start at -1.7E+308, the same value
    ''' LoadPanelValues treats as a missing cell.
    ''' </summary>
    Private Sub FillDesignTable(ByRef detail As DesignCalculations.BADetailType, ByRef table(,) As Double)
        detail.Finish = 0
        detail.iter = 0
        detail.Beta = 1 - detail.Power
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308
        table(1, detail.J) = detail.N1
        table(2, detail.J) = detail.N2

        Dim newN1, newN2, scaled As Double

        ' For a UseR other than 0, 1 or 2, newN1 and newN2 keep their default of 0, so N1 ends as
        ' 0 and only N2 is lifted to 1 below.
        Select Case detail.UseR
            Case 0
                newN1 = MathHelper.AbsValue(detail.N1)
                If newN1 < 1 Then newN1 = 1
                newN2 = MathHelper.AbsValue(detail.N2)

            ' N2 is used as a ratio to group 1; with N1 = 50 and N2 = 2 the product is 100 before
            ' it passes through MathHelper.AbsValue and Math.Abs.
            Case 1
                newN1 = MathHelper.AbsValue(detail.N1)
                If newN1 < 1 Then newN1 = 1
                scaled = newN1 * detail.N2
                newN2 = Math.Abs(MathHelper.AbsValue(scaled))

            ' N2 is used as a percentage of N1 taken for group 1, and group 2 gets what is left of
            ' the original N1. For N1 = 200 and N2 = 30 the scaled value is 60, giving 60 and 140
            ' if AbsValue keeps positive values unchanged.
            Case 2
                scaled = MathHelper.AbsValue(detail.N1) * detail.N2 / 100
                newN1 = Math.Abs(MathHelper.AbsValue(scaled))

                If newN1 < 1 Then newN1 = 1
                newN2 = Math.Abs(detail.N1 - newN1)
        End Select

        detail.N1 = newN1
        detail.N2 = newN2

        ' N1 is clamped to at least 1 only inside the three cases, but this clamp applies to N2
        ' after every case.
        If detail.N2 < 1 Then detail.N2 = 1
        table(4, detail.J) = detail.Alpha
        table(3, detail.J) = detail.Beta
    End Sub

    ''' <summary>
    ''' tailType 1 sends 1 - alpha and tailType 2 sends alpha; e.g. alpha 0.05 gives 0.95 or 0.05.
    ''' Any other tailType leaves probability at 0 when it is passed on. alpha is only read.
    ''' </summary>
    Private Sub ComputeAlphaTail(ByRef alpha As Double, ByRef zAlpha As Double, ByRef tailType As Integer)
    Dim probability As Double

        Select Case tailType
            Case 1
                probability = 1 - alpha
            Case 2
                probability = alpha
        End Select

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(probability)
    End Sub

    ''' <summary>
    ''' Sizes, proportions, gamma and expected event rates are derived first. The per-group terms
    ''' h²/Ed divided by the group sizes then give the standard error that scales the difference in
    ''' the z statistic.
    ''' </summary>
    Private Sub ComputeTrialPower(ByRef detail As DesignCalculations.BADetailType)
        detail.N = detail.N1 + detail.N2
        detail.Prop1 = detail.N1 / detail.N
        detail.Prop2 = 1 - detail.Prop1

        detail.Gamma = Calculator.ComputeGamma(detail.ATime,
                                               detail.PR)
        detail.Ed1 = VarianceCalculator.ExpectedEventRate(detail.h1, detail.w1, detail.Gamma, detail.ATime, detail.TTime)
        detail.Ed2 = VarianceCalculator.ExpectedEventRate(detail.h2, detail.w2, detail.Gamma, detail.ATime, detail.TTime)
        detail.E1 = detail.Ed1 * detail.N1
        detail.E2 = detail.Ed2 * detail.N2
        detail.E = detail.E1 + detail.E2
        ' If Ed1 or Ed2 is 0, these Double divisions give Infinity or NaN rather than raising an
        ' error.
        detail.S1 = detail.h1 * detail.h1 / detail.Ed1
        detail.S2 = detail.h2 * detail.h2 / detail.Ed2

        Dim stdErr As Double

        stdErr = Math.Sqrt(Math.Abs(detail.S1 / detail.N1 + detail.S2 / detail.N2))

        ' Written as Not (stdErr > 0) so that a NaN standard error takes this exit too, with power
        ' 0 and beta 1.
        If Not (stdErr > 0) Then
            detail.BetaTrial = 1
            detail.PowerTrial = 0
            Exit Sub
        End If

        Dim zAlpha As Double
        Dim zValue As Double
        Dim cdfValue As Double

        ' Hypothesis 1 uses z = (h1 - h2 - NIM)/se - zAlpha and power = NormalCdf2(z). For
        ' example, a numerator of 0.5 with se 0.2 gives 2.5, and a zAlpha of 1.645 gives z =
        ' 0.855. Hypothesis 2 adds NIM and takes the other tail, 1 - NormalCdf2(z). Any other
        ' AltHypo leaves PowerTrial at its earlier value.
        Select Case detail.AltHypo
            Case 1
                ComputeAlphaTail(detail.Alpha, zAlpha, detail.AltHypo)
                zValue = (detail.h1 - detail.h2 - detail.NIM) /
                         stdErr - zAlpha

                cdfValue = DistributionFunctions.NormalCdf2(zValue)
                detail.PowerTrial = cdfValue

            Case 2
                ComputeAlphaTail(detail.Alpha, zAlpha, detail.AltHypo)
                zValue = (detail.h1 - detail.h2 + detail.NIM) /
                         stdErr - zAlpha
                cdfValue = DistributionFunctions.NormalCdf2(zValue)
                detail.PowerTrial = 1 - cdfValue
        End Select

        detail.BetaTrial = 1 - detail.PowerTrial
    End Sub

    ''' <summary>
    ''' Only the first variable parsed from Values2(0) is read, and varIndices is used from index 1.
    ''' Every early exit sets Description from asTxt: no variable, no filled row, or a cell equal to
    ''' -1.7E+308. On an early exit, SetCount and ValueArray may already be partly set. On success
    ''' this code does not touch Description.
    ''' </summary>
    Private Sub LoadPanelValues(ByVal mode As Integer, ByRef info As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
    Dim i, varCount As Integer
    Dim asTxt() As String
    Dim varIndices() As Integer

    Dim cellRef As ConfigValues.ValueType
        Dim total, cellValue As Double
        Dim rowCount As Integer

        varCount = 0
        PanelRangeParser.ExpandCellIndices(1, UCase(Trim(panelObj.Values2(0))), varCount, varIndices, panel.Spreadsheet)
        ' Only entries 1 to 3 are filled, and only for modes 0 and 1, so any other mode leaves the
        ' messages unset.
        ReDim asTxt(10)
        Select Case mode
            Case 0
                asTxt(1) = StringTable.GetResourceString(1324633)
                asTxt(2) = StringTable.GetResourceString(1324760)
                asTxt(3) = StringTable.GetResourceString(1324887)

            Case 1

                asTxt(1) = StringTable.GetResourceString(1324980)
                asTxt(2) = StringTable.GetResourceString(1325116)
                asTxt(3) = StringTable.GetResourceString(1325252)

        End Select
        If varCount < 1 Then
            info.Description = asTxt(1)
            Exit Sub
        End If

        cellRef.VarNo = varIndices(1)
        rowCount = FormatSettings.FindLastNonEmptyRow(panel.Spreadsheet, cellRef.VarNo)
        If rowCount < 1 Then
            info.Description = asTxt(2)
            Exit Sub
        End If

        info.SetCount = rowCount
        ' ValueArray is 1-based to match row numbers, and element 0 stays unused.
        ReDim info.ValueArray(info.SetCount)
        info.Label = panel.Spreadsheet.VariableData.VariableNames(varIndices(1))
        total = 0
        ' In a mode other than 0 or 1, the loop reads each row but stores nothing.
        For i = 1 To rowCount
            cellRef.Row = i
            cellValue = FormatSettings.ReadVariableValue(cellRef, panel.Spreadsheet)

            Select Case mode
                Case 0
                    If cellValue = -1.7E+308 Then
                        info.Description = asTxt(3)
                        Exit Sub
                    End If

                    info.ValueArray(i) = cellValue

                Case 1
                    If cellValue = -1.7E+308 Then
                        info.Description = asTxt(3)
                        Exit Sub
                    End If

                    info.ValueArray(i) = cellValue
                    total = total + cellValue

            End Select
        Next i

        ' Values are scaled to sum to 1 only when the total is positive; e.g. 2, 3 and 5 become
        ' 0.2, 0.3 and 0.5. A total of 0 or less leaves the raw values in place.
        If mode = 1 AndAlso total > 0 Then
            For i = 1 To rowCount
                info.ValueArray(i) = info.ValueArray(i) / total
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Only the first two grid indices vary, 8 by 2, and the other three are fixed at 0. Every list
    ''' starts with Slot0 and ends with Slot16, Slot17, Slot15, Slot13. Second index 1 adds Slot1
    ''' after Slot0. First indices 2 and 6 add Slot3 after Slot9, and 3 and 7 add Slot5 there. So
    ''' (6,1) holds 15 entries against 13 for (0,0).
    ''' </summary>
    Private Sub PopulateLookupTables(ByRef tables As PriorModule.TableContainer)
        ReDim tables.ResultGrid(7, 1, 0, 0, 0)

        tables.ResultGrid(0, 0, 0, 0, 0).Items = New Integer(12) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(1, 0, 0, 0, 0).Items = New Integer(12) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(2, 0, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot3, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(3, 0, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot5, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(4, 0, 0, 0, 0).Items = New Integer(12) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(5, 0, 0, 0, 0).Items = New Integer(12) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(6, 0, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot3, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(7, 0, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot5, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(0, 1, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(1, 1, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(2, 1, 0, 0, 0).Items = New Integer(14) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot3, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(3, 1, 0, 0, 0).Items = New Integer(14) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot5, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(4, 1, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(5, 1, 0, 0, 0).Items = New Integer(13) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(6, 1, 0, 0, 0).Items = New Integer(14) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot3, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}
        tables.ResultGrid(7, 1, 0, 0, 0).Items = New Integer(14) {SlotIndex.Slot0, SlotIndex.Slot1, SlotIndex.Slot22, SlotIndex.Slot23, SlotIndex.Slot24, SlotIndex.Slot7, SlotIndex.Slot8, SlotIndex.Slot9, SlotIndex.Slot5, SlotIndex.Slot10, SlotIndex.Slot11, SlotIndex.Slot16, SlotIndex.Slot17, SlotIndex.Slot15, SlotIndex.Slot13}

    End Sub

#Region "Enumerations"

    Private Enum Phase
        Phase0 = 0
        Phase1
        Phase2
        Phase3
        Phase4
        Phase5
        Phase6
        Phase7
    End Enum

    ''' <summary>
    ''' Every member has an explicit value, so declaration order does not change any number. The
    ''' lookup lists store these values as plain integers.
    ''' </summary>
    Private Enum SlotIndex

        Slot0 = 0

        Slot1 = 1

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
        ''' <summary>
        ''' Slot12 is declared between Slot15 and Slot13, but its value is still 12.
        ''' </summary>
        Slot12 = 12

        Slot13 = 13

        Slot21 = 21

        Slot22 = 22

        Slot23 = 23

        Slot24 = 24

    End Enum

    Private Enum Level
        Low = 0

        Medium = 1

        High = 2

    End Enum

    Private Enum Tail
        Left = 0
        Right = 1
        Both = 2
    End Enum

#End Region

    ''' <summary>
    ''' OneAlt and TwoAlt share values with One and Two, so they compare equal, and turning such a
    ''' value back into a name may give either member.
    ''' </summary>
    Private Enum [Step]
        Zero = 0
        One = 1
        Two = 2
        Three = 3
        Four = 4
        Six = 6
        OneAlt = 1
        TwoAlt = 2
    End Enum

    Private Enum HypothesisKind
        ''' <summary>
        ''' Unset is 0, the default value of an uninitialised Integer field.
        ''' </summary>
        Unset = 0
        First = 1
        Second = 2
    End Enum

End Module
