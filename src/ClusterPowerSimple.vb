Partial Module ClusterPowerSimple
    Private Sub PermuteLabels(ByVal indices() As Integer, ByVal labels() As String, ByRef mapped() As String)
        Dim i As Integer
        Dim f As Integer
        ' mapped gets the same length as indices, and every index must be valid in labels.
        f = System.Linq.Enumerable.Count(indices) - 1
        ReDim mapped(f)
        For i = 0 To f
            mapped(i) = labels(indices(i))
        Next i
    End Sub
    Private Sub ComputeResults(ByRef a As Integer, ByRef b As Integer, ByRef d As Integer, ByRef e As Double, ByRef f As Double, ByRef g As WinRatioTypes.P2Type, ByRef h(,) As Double)
        '
        ' Sets data in the primary array (h) to the structure (g) used in
        '       computations for two groups.
        '
        ' Arguments
        '
        '    a - ByRef
        '          - USED AS A DUMMY HERE
        '    b - ByRef
        '          - USED AS A DUMMY HERE
        '    d - ByRef Integer Variable, Input 
        '          - The 2nd dimension into the primary data array, h.
        '    e - ByRef Double Variable, Output 
        '          - Set to the missing value here.
        '    f - ByRef Double Variable, Output 
        '          - Set to the missing value here.
        '    g - ByRef P2Type, Output
        '          - THE NORMAL PARMS
        '    h - ByRef 2D Double Array of Doubles, MaxParm X MaxAnalysis, Input 
        '          - The primary data array containing the parameter values.
        '
        a = 0
        b = 0

        g.P2 = h(2, d)
        ' A missing null value (Delta) defaults to P2. The null-hypothesis transform below then
        ' starts from equal proportions.
        If h(7, d) = -1.7E+308 Then h(7, d) = g.P2

        'CONSTRUCT NORMAL PARMS AND
        ' RETURN PARMS NOT IN NORMAL FORM TO THE CALLER

        ' FIRST, GROUP 1
        ' Value
        Dim j As Integer = 0
        Dim invalid As Integer
        ' P1H1.Value and P1H0.Value must be set here first, because the Difference and Ratio calls
        ' below read them.
        Call ProportionMath.TransformProportionPair(j, g.ParmType, h(1, d), g.P2, g.P1H1.Value, invalid)
        j = 0
        Call ProportionMath.TransformProportionPair(j, g.ParmType, h(7, d), g.P2, g.P1H0.Value, invalid)

        'Difference
        j = 2
        Dim k As Integer = 1
        Call ProportionMath.TransformProportionPair(j, k, g.P1H1.Difference, g.P2, g.P1H1.Value, invalid)
        k = 2
        j = 2
        Call ProportionMath.TransformProportionPair(k, j, g.P1H1.Ratio, g.P2, g.P1H1.Value, invalid)

        ' Derived group 1 values go back into rows 8–10 (alternative) and 12–14 (null) so the
        ' caller can read them.
        h(8, d) = g.P1H1.Value
        h(9, d) = g.P1H1.Difference
        h(10, d) = g.P1H1.Ratio
        ' Null hypothesis
        k = 2
        j = 1
        Call ProportionMath.TransformProportionPair(k, j, g.P1H0.Difference, g.P2, g.P1H0.Value, invalid)
        k = 2
        j = 2
        Call ProportionMath.TransformProportionPair(k, j, g.P1H0.Ratio, g.P2, g.P1H0.Value, invalid)

        h(12, d) = g.P1H0.Value
        h(13, d) = g.P1H0.Difference
        h(14, d) = g.P1H0.Ratio

        g.Alpha = h(3, d)
        g.Beta = h(4, d)

        g.ICC = System.Math.Abs(h(16, d))
        ' A negative ICC is made positive and a value of 1 or more is capped just below 1. For
        ' example, −0.3 becomes 0.3 and 1.2 becomes 0.9999999. Row 16 gets the adjusted value.
        If g.ICC >= 1 Then g.ICC = 0.9999999

        h(16, d) = g.ICC

        Dim r As Double = -1
        Dim dd As Double = -1
        ' Group 1 passes −1 for the second and fourth factors. Group 2 passes the K2 and M2 values
        ' from rows 21 and 22.
        Call PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(h(5, d), r, h(6, d), dd, g.ICC, g.K1, g.MM1, g.N1, g.M1)

        ' GROUP 2
        r = h(21, d)
        dd = h(22, d)
        Call PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(h(17, d), r, h(18, d), dd, g.ICC, g.K2, g.MM2, g.N2, g.M2)
        ' Power is set from Beta before ComputeZCritical receives the structure.
        g.Power = 1 - g.Beta

        Call PowerCalculator6.ComputeZCritical(g)

        ' Both outputs always come back as the missing value.
        e = -1.7E+308
        f = -1.7E+308

    End Sub
    Private Sub ResetDetailState(ByRef detail As DesignCalculations.BADetailType, ByRef results(,) As Double)
        detail.Finish = 0
        detail.iter = 0

        ' Beta is derived from Power before being stored. Note that row 3 holds Beta and row 4
        ' holds Alpha.
        detail.Beta = 1 - detail.Power

        ' The missing value clears the previous iterates, so the first iteration has nothing to
        ' compare against.
        detail.Old1 = -1.7E+308
        detail.Old2 = -1.7E+308

        results(1, detail.J) = detail.K1
        results(2, detail.J) = detail.KK2

        results(4, detail.J) = detail.Alpha
        results(3, detail.J) = detail.Beta

    End Sub
    Private Sub RunBinaryTest(ByRef detail As DesignCalculations.BADetailType)
        '====================================================================
        '
        'Abstract:  Copies the data to a local parameter array,
        'converts it to the structure used in the computations,
        'and gets the trial values of power and beta.
        '
        '====================================================================
        '
        Dim NP As Integer = detail.WhichTest
        '
        Dim Parms(,) As Double
        ' Only column 1 (Loc) is filled, and rows and columns 0 stay unused.
        ReDim Parms(22, 1)
        '
        Dim Loc As Integer = 1
        '
        '    IN ORDER TO GET K1, K2, M1 AND M2 INTO THE PRIMARY
        '    DATA ARRAY, PUT THEM INTO Local Parms ARRAY

        Parms(1, Loc) = detail.P1
        Parms(2, Loc) = detail.P2
        Parms(3, Loc) = detail.Alpha
        Parms(4, Loc) = detail.Beta
        ' K1 and M1 go into two slots each. Rows 5 and 6 feed group 1, while rows 17 and 18 feed
        ' group 2 together with K2 and M2 in rows 21 and 22.
        Parms(5, Loc) = detail.K1
        Parms(17, Loc) = detail.K1
        Parms(21, Loc) = detail.K2
        Parms(6, Loc) = detail.M1
        Parms(18, Loc) = detail.M1
        Parms(22, Loc) = detail.M2
        Parms(7, Loc) = detail.Delta
        Parms(16, Loc) = detail.Ro

        Dim P2Type As New WinRatioTypes.P2Type
        P2Type.ParmType = 0

        ' Codes 1–3 map to the enum, and any other value is passed through unchanged.
        Select Case detail.AltHypo
            Case 1
                P2Type.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight
            Case 2
                P2Type.AltHypo = Pass2023.Enums._AltHypo.OneSidedLeft
            Case 3
                P2Type.AltHypo = Pass2023.Enums._AltHypo.TwoSided
            Case Else
                P2Type.AltHypo = detail.AltHypo
        End Select

        Dim NH1 As Integer
        Dim NH2 As Integer
        Dim Invalid As Double
        Dim Invalid2 As Double

        '=====================================================================
        'CONTINUE PREPARING DATA.  GET INITIAL VALUES AND THE FIRST CYCLES DONE
        Call ComputeResults(NH1, NH2, Loc, Invalid, Invalid2, P2Type, Parms)

        ' WhichTest picks the variant. 0 and 1 use fixed formulas, and other values branch on
        ' ParmType.
        Call ComputePowerAndBeta(P2Type, NP)

        '======================================================================

        'COPY DATA BACK TO LOCAL VARIABLES
        detail.K1 = P2Type.K1
        detail.KK2 = P2Type.KK2
        detail.K2 = P2Type.K2
        detail.N1 = P2Type.N1
        detail.N2 = P2Type.N2
        detail.PowerTrial = P2Type.PowerTrial
        detail.BetaTrial = P2Type.BetaTrial

    End Sub
    Private Sub ComputePowerAndBeta(ByRef a As WinRatioTypes.P2Type, ByRef NP As Integer)
        'Name:  Sub ComputePowerAndBeta

        'Abstract:  Calculates the trial values of Power and Beta.

        '*********************************************************************
        'Declaration and Dimension Section

        Dim Omega1 As Double
        Dim Omega2 As Double
        Dim MM1Work As Double, MM2Work As Double
        Omega1 = a.M1
        Omega2 = a.M2

        Dim Alpha As Double
        Select Case a.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                Alpha = a.Alpha
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                ' The left-sided case takes the upper quantile here. The Abs below then makes it
                ' match the right-sided critical value.
                Alpha = 1 - a.Alpha    '1 - Alpha
            Case Else
                Alpha = a.Alpha / 2 '2 sided
        End Select
        Dim Z1MinusAlphaOverTwo As Double
        Dim Z1MinusBeta As Double
        'Calculate Z1MinusAlphaOverTwo 
        Z1MinusAlphaOverTwo = DistributionFunctions.InverseNormalNewtonRefined(Alpha)
        ' Only the size of the critical value is kept, so the sign returned for Alpha or 1 − Alpha
        ' does not matter. For example, two-sided 0.05 becomes 0.025, which gives about −1.96,
        ' used as 1.96.
        Z1MinusAlphaOverTwo = System.Math.Abs(Z1MinusAlphaOverTwo)
        Dim Div As Double
        Dim Numerator As Double
        Dim Index As Integer = 1
        Dim br As Double
        Select Case NP
            Case 0 '1 group in E-W
                ' This is the proportion pooled across the two groups, weighted by M. For example,
                ' M1 = M2 = 10, P1 = 0.3 and P2 = 0.5 give Div = 0.4. MM1Work uses it and MM2Work
                ' uses the separate proportions.
                Div = (a.M2 * a.P2 + Omega1 * a.P1H1.Value) / (Omega1 + Omega2)
                br = -1

                MM1Work = PowerCalculator24.ComputeStandardError2(Div, Div, Omega1, Omega2, br)
                br = -1
                MM2Work = PowerCalculator24.ComputeStandardError2(a.P1H1.Value, a.P2, Omega1, Omega2, br)
                Numerator = a.P1H1.Value - a.P2 - a.P1H0.Difference

            Case 1 'A-W
                br = -1
                MM1Work = PowerCalculator24.ComputeStandardError2(a.P1H1.Value, a.P2, Omega1, Omega2, br)
                br = -1
                MM2Work = PowerCalculator24.ComputeStandardError2(a.P1H1.Value, a.P2, Omega1, Omega2, br)
                Numerator = a.P1H1.Value - a.P2 - a.P1H0.Difference

            Case Else
                Select Case a.ParmType
                    Case 0, 1
                        'E-E, E-A
                        Index = 0 '0 -> Difference
                        Call PowerCalculator24.SolveOddsRatioBounds(Index, Omega1, Omega2, a.P1H1.Value, a.P2, a.P1H0.Difference, Div, Numerator)
                        br = -1
                        MM1Work = PowerCalculator24.ComputeStandardError2(Div, Numerator, Omega1, Omega2, br)
                        br = -1
                        MM2Work = PowerCalculator24.ComputeStandardError2(a.P1H1.Value, a.P2, Omega1, Omega2, br)
                        Numerator = a.P1H1.Value - a.P2 - a.P1H0.Difference

                    Case 2
                        'A-E, A-A
                        Index = 1 '1 -> Ratio
                        Call PowerCalculator24.SolveOddsRatioBounds(Index, Omega1, Omega2, a.P1H1.Value, a.P2, a.P1H0.Ratio, Div, Numerator)
                        ' In the ratio case the null ratio goes in as the last argument, where the
                        ' other branches pass −1.
                        MM1Work = PowerCalculator24.ComputeStandardError2(Div, Numerator, Omega1, Omega2, a.P1H0.Ratio)
                        MM2Work = PowerCalculator24.ComputeStandardError2(a.P1H1.Value, a.P2, Omega1, Omega2, a.P1H0.Ratio)
                        ' For a ratio the null is P1 = R·P2, so the shift is P1 − R·P2, not a
                        ' difference.
                        Numerator = a.P1H1.Value - a.P2 * a.P1H0.Ratio
                End Select
        End Select

        Select Case a.AltHypo
            Case Pass2023.Enums._AltHypo.OneSidedRight
                br = (Numerator - Z1MinusAlphaOverTwo * MM1Work) / MM2Work
                Z1MinusBeta = DistributionFunctions.NormalCdf2(br)
                a.BetaTrial = 1 - Z1MinusBeta
            Case Pass2023.Enums._AltHypo.OneSidedLeft
                ' The sign of the critical term flips for the left tail, and beta is taken
                ' straight from this CDF value.
                br = (Numerator + Z1MinusAlphaOverTwo * MM1Work) / MM2Work
                a.BetaTrial = DistributionFunctions.NormalCdf2(br)
                Z1MinusBeta = 1 - a.BetaTrial
            Case Else
                br = (Numerator - Z1MinusAlphaOverTwo * MM1Work) / MM2Work
                ' Two-sided power adds both tails, Φ(br) + (1 − Φ(br2)). For example, br = 0.5 and
                ' br2 = 4.4 give about 0.691 + 0.000 = 0.691.
                Dim Upper As Double = DistributionFunctions.NormalCdf2(br) + 1
                Dim br2 As Double = (Numerator + Z1MinusAlphaOverTwo * MM1Work) / MM2Work
                Z1MinusBeta = Upper - DistributionFunctions.NormalCdf2(br2)
                a.BetaTrial = 1 - Z1MinusBeta
        End Select
        a.PowerTrial = Z1MinusBeta
    End Sub
    Private Sub LoadPanelValues(ByVal valueMode As Integer, ByRef deltaInfo As DesignCalculations.DeltaXInfo, ByRef panelObj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        '****************************************************************************
        'Name:  Sub LoadPanelValues

        'Abstract:  Gets the data from the SpreadSheet.

        '****************************************************************************
        'Declarations

        Dim Col As Integer
        Dim MsgSel() As String
        Dim ColArray() As Integer
        Dim ColCount As Integer

        ColCount = 0


        ' Only the first column from the parsed spec (ColArray(1)) is read below.
        Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(panelObj.Values2(0))), ColCount, ColArray, panel.Spd)

        'Set up Error Messages
        ReDim MsgSel(10)
        ' Only messages 1–3 are filled, and only for valueMode 0 or 1. Any other leaves them empty.
        Select Case valueMode
            Case 0
                MsgSel(1) = StringTable.GetResourceString(256298)
                MsgSel(2) = StringTable.GetResourceString(256428)
                MsgSel(3) = StringTable.GetResourceString(256558)
            Case 1
                MsgSel(1) = StringTable.GetResourceString(256653)
                MsgSel(2) = StringTable.GetResourceString(256791)
                MsgSel(3) = StringTable.GetResourceString(256929)
        End Select

        If ColCount < 1 Then
            deltaInfo.Description = MsgSel(1)
            Exit Sub
        End If
        Dim v As New ConfigValues.ValueType
        v.VarNo = ColArray(1)
        Col = FormatSettings.FindLastNonEmptyRow(panel.Spd, v.VarNo)
        If Col < 1 Then
            deltaInfo.Description = MsgSel(2)
            Exit Sub
        End If

        ' ValueArray is used from index 1 to Col, and element 0 stays unused.
        deltaInfo.SetCount = Col
        'Redim array for the data
        ReDim deltaInfo.ValueArray(deltaInfo.SetCount)

        'Get the title and the data from the spreadsheet
        deltaInfo.Label = panel.Spd.VariableInfo.VarNames(ColArray(1))

        Dim Sum As Double = 0
        Dim i As Integer
        Dim myData As Double
        'LOOP THROUGH CASES 
        For i = 1 To Col
            v.Row = i
            myData = CDbl(FormatSettings.ReadVariableValue(v, panel.Spd))

            Select Case valueMode
                Case 0   ' Each value must be present
                    ' A missing cell stops the load with an error. Values read before it stay in
                    ' ValueArray.
                    If myData = -1.7E+308 Then
                        deltaInfo.Description = MsgSel(3)
                        Exit Sub
                    End If
                    'Put value into deltaInfo's array
                    deltaInfo.ValueArray(i) = myData
                Case 1 'SUM
                    If myData = -1.7E+308 Then
                        deltaInfo.Description = MsgSel(3)
                        Exit Sub
                    End If
                    'Put value into deltaInfo's array
                    deltaInfo.ValueArray(i) = myData
                    Sum = Sum + myData
            End Select
        Next i

        'Calculate the probabilities
        If valueMode = 1 AndAlso Sum > 0 Then
            ' With valueMode 1 the values become proportions of their total. For example, 2, 3 and 5
            ' become 0.2, 0.3 and 0.5. A total of zero or less leaves the raw values.
            For i = 1 To Col
                deltaInfo.ValueArray(i) = deltaInfo.ValueArray(i) / Sum
            Next i
        End If
    End Sub
    Private Sub InitializeModelSpecs(ByRef table As PriorModule.TableContainer)
        'ALLOCATE P2VDR Object
        ReDim table.ResultGrid(7, 1, 0, 0, 0)

        'NORMAL POWER, GROUP 1
        With table.ResultGrid(ColumnSlot.Column0, ScanMode.Off, SearchOrder.Natural, ErrorLevel.None, IndexMap.Index0)
            .KeyLines = New Integer(13) {0, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
        End With

        'NORMAL POWER, GROUP 2
        With table.ResultGrid(ColumnSlot.Column1, ScanMode.Off, SearchOrder.Natural, ErrorLevel.None, IndexMap.Index0)
            .KeyLines = New Integer(13) {0, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
        End With

        'ENFORCED FREQUENCY FOR GROUP 1
        With table.ResultGrid(ColumnSlot.Column0, ScanMode.[Partial], SearchOrder.Natural, ErrorLevel.None, IndexMap.Index0)
            .KeyLines = New Integer(14) {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
        End With

        'ENFORCED FREQUENCY FOR GROUP 2
        With table.ResultGrid(ColumnSlot.Column1, ScanMode.[Partial], SearchOrder.Natural, ErrorLevel.None, IndexMap.Index0)
            .KeyLines = New Integer(14) {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
        End With

    End Sub
    Private Enum SearchOrder
        Natural
        Reverse
        Random
    End Enum
    Private Enum ScanMode
        Off
        [Partial]
        Full
    End Enum
    Private Enum ColumnSlot
        Column0
        Column1
        Column2
        Column3
        Column4
        Column5
        Column6
        Column7
    End Enum
    Private Enum ErrorLevel
        None
        Warning
        Failure
    End Enum
    Private Enum IndexMap
        Index0 = 0
        Index1 = 1
        Index3 = 3
        Index5 = 5
        Index7 = 7
        Index8 = 8

        Index9 = 9
        Index10 = 10
        Index11 = 11

        Index16 = 16
        Index17 = 17
        Index18 = 18
        Index15 = 15

        Index12 = 12  ' Target
        Index13 = 13  ' TargetExp

        Index21 = 21
        Index22 = 22
        Index23 = 23
        Index24 = 24

    End Enum
    Private Enum StepKind
        Stage0
        Stage1
        Stage2
        Stage3
        Stage4
        Stage5
        Stage6
        Stage7
    End Enum


End Module
