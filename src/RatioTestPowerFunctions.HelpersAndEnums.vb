' Helpers for a ratio-test power and sample-size calculation. They permute label vectors, reset a
' detail record and record its inputs before one set of beta calculations, and compute trial power
' and beta from the record's rates, ratio and limits. Other helpers read one panel variable into a
' value array and set column orders for an eight-by-two result grid. UpdateDetailRow sets Beta, N1
' and N2, which ComputeTestTypePower then reads through the same BADetailType record. The value
' -1.7E+308 marks an unusable value throughout.
Imports System.Math

Partial Module RatioTestPowerFunctions
    ''' <summary>
    ''' Builds Results(I) = aList(List(I)). For example, List = {2,0,1} and aList = {"a","b","c"}
    ''' give Results = {"c","a","b"}. Each List entry must be a valid index into aList, or the
    ''' lookup throws.
    ''' </summary>
    Private Sub RemapLabels(ByVal List() As Integer, ByVal aList() As String, ByRef Results() As String)
        'List(0 to n-1) :This vector of integers should contain the integers from 0 to n-1 in any order.
        'alist(0 to n-1): This vector of strings is to be permuted.
        'results(0 to n-1):This vector will contains the permuted values of alist.

        Dim R As Integer = List.Count - 1
        ' Results is reallocated to List's length, not aList's, and any earlier contents are
        ' discarded.
        ReDim Results(R)

        'Fill the results vector according to the order of list
        For I As Integer = 0 To R
            Results(I) = aList(List(I))
        Next I

    End Sub
    ''' <summary>
    ''' Resets the iteration fields and sets Beta from Power. It stores the incoming N1 and N2 in
    ''' column D.J of DR before replacing them with starting guesses chosen by UseR.
    ''' </summary>
    Private Sub UpdateDetailRow(ByRef D As DesignCalculations.BADetailType, ByRef DR As Double(,))
        'This routine initializes a variable of BADetailType in preparation for one set of beta
        '     calculations.

        'Output:
        '           D			:The local variable of BADetailType.
        'DR				:The doze response values.

        D.Finish = 0
        D.iter = 0
        D.Beta = 1 - D.Power
        ' Old1 and Old2 start at the same -1.7E+308 marker used elsewhere in this file.
        D.Old1 = -1.7E+308
        D.Old2 = -1.7E+308

        DR(1, D.J) = D.N1
        DR(2, D.J) = D.N2

        'Get the initial guess for N1 and N2.
        Dim NewN1, NewN2, T As Double
        ' In case 1, N2 acts as a ratio: N1 = 0.4 is raised to 1, and N2 = 2.5 gives NewN2 = 2.5.
        ' In case 2, N2 acts as a percent of total N1: N1 = 200 and N2 = 30 give NewN1 = 60 and
        ' NewN2 = 140. Any other UseR leaves both guesses at 0.
        Select Case D.UseR
            Case 0 'n2 is  held fixed.
                NewN1 = MathHelper.AbsValue(D.N1)
                If NewN1 < 1 Then NewN1 = 1
                NewN2 = MathHelper.AbsValue(D.N2)
            Case 1 'n1 is  held fixed.
                NewN1 = MathHelper.AbsValue(D.N1)
                If NewN1 < 1 Then NewN1 = 1
                T = NewN1 * D.N2
                NewN2 = Abs(MathHelper.AbsValue(T))
            Case 2 'B to P ratio.
                T = MathHelper.AbsValue(D.N1) * D.N2 / 100
                NewN1 = Abs(MathHelper.AbsValue(T))
                If NewN1 < 1 Then NewN1 = 1
                NewN2 = Abs(D.N1 - NewN1)
        End Select
        D.N1 = NewN1
        D.N2 = NewN2

        ' The floor of 1 covers case 2 as well. For N1 = 1 and N2 = 50, T = 0.5, NewN1 rises to 1,
        ' NewN2 becomes 0, and N2 is then set to 1.
        If (D.N2 < 1) Then D.N2 = 1

        DR(4, D.J) = D.Alpha
        DR(3, D.J) = D.Beta

    End Sub
    ''' <summary>
    ''' Computes the sample ratio R = N2/N1 and three variances. VH1 uses the true rates, U1 uses
    ''' the lower limit RRL and VH2 uses the upper limit RRU. Power is the sum of two normal
    ''' probabilities minus 1, floored at 0.
    ''' </summary>
    Private Sub ComputeTestTypePower(ByRef X As DesignCalculations.BADetailType)
        'Here we use the N1 and N2 values to compute the BetaTrial
        '     and PowerTrial values.

        'Local Variables;
        Dim A As Double
        Dim D As Double
        Dim C As Double
        Dim A1 As Double
        Dim S As Double
        Dim P1 As Double
        Dim U1 As Double
        Dim T2H1 As Double
        Dim Alpha1, T11 As Double
        Dim VH1, VH2 As Double
        Dim G1, R1, R2, R3, R4, R, Gb1, Gp11 As Double

        ''''''''' Beta ''''''''''
        'This area is used to compute the beta value given
        '     L1,L2,T1,N1,N2,RRL and RRU.
        'There are three cases; RR Known, upper CL and lower CL.

        Alpha1 = 1 - X.Alpha
        T11 = DistributionFunctions.InverseNormalNewton(Alpha1)

        If (X.N1 > 0) Then
            R = X.N2 / X.N1
        Else
            R = 0
        End If

        ' RR is updated only when both rates, T1 and R are usable. Otherwise RR keeps its earlier
        ' value.
        If (X.T1 <> 0 And X.L1 > 0 And X.L2 > 0 And R > 0) Then
            X.RR = X.L2 / X.L1
            VH1 = 1 / X.T1 * (1 / X.L1 + 1 / (R * X.L2)) + (1 + R) * X.Disp / R
        Else
            VH1 = -1.7E+308
        End If

        Select Case X.TestType
            Case 0 'RR known
                U1 = VH1
                VH2 = VH1
            Case 1 '1-sided RRL case.
                ' The variance at a limit is (1 + RR*R)^2 / (T1*RR*R*(L1 + R*L2)) plus the
                ' dispersion term (1 + R)*Disp/R.
                T2H1 = (1 + X.RRL * R) ^ 2
                D = X.T1 * X.RRL * R * (X.L1 + R * X.L2)
                If (D <> 0 And R <> 0) Then
                    U1 = T2H1 / D + (1 + R) * X.Disp / R
                Else
                    U1 = -1.7E+308
                End If

                '1-sided RRU case.
                T2H1 = (1 + X.RRU * R) ^ 2
                D = X.T1 * X.RRU * R * (X.L1 + R * X.L2)
                If (D <> 0 And R <> 0) Then
                    VH2 = T2H1 / D + (1 + R) * X.Disp / R
                Else
                    VH2 = -1.7E+308
                End If
            ' Each limit solves a quadratic with discriminant P1^2 - 4*A*S and takes the root
            ' built from -P1 - Sqrt(D). If the discriminant is nonnegative but C, R or the limit
            ' is zero, the variance stays 0 and power becomes 0.
            Case 2 'Quadratic case
                'Variance at the lower limit RRL.

                A1 = -X.Disp * X.T1 * X.RRL * (1 + R)
                P1 = X.Disp * X.T1 * (X.L1 * X.RRL + R * X.L2) - (1 + R * X.RRL)
                S = X.L1 + R * X.L2
                D = P1 ^ 2 - 4 * A1 * S
                If (D >= 0) Then
                    C = X.T1 * (-P1 - Sqrt(D))
                    If (C <> 0 And R <> 0 And X.RRL <> 0) Then
                        U1 = 2 * A1 / C * (1 + 1 / (R * X.RRL)) + (1 + R) * X.Disp / R
                    End If
                Else
                    U1 = -1.7E+308
                End If

                'Variance at the upper limit RRU.
                A = -X.Disp * X.T1 * X.RRU * (1 + R)
                P1 = X.Disp * X.T1 * (X.L1 * X.RRU + R * X.L2) - (1 + R * X.RRU)
                S = X.L1 + R * X.L2

                D = P1 ^ 2 - 4 * A * S
                If (D >= 0) Then
                    C = X.T1 * (-P1 - Sqrt(D))
                    If (C <> 0 And R <> 0 And X.RRU <> 0) Then
                        VH2 = 2 * A / C * (1 + 1 / (R * X.RRU)) + (1 + R) * X.Disp / R
                    End If
                Else
                    VH2 = -1.7E+308
                End If
        End Select

        ' The marker value is negative, so any failed variance leads here to beta 1 and power 0.
        If (VH1 > 0 And U1 > 0 And VH2 > 0 And X.L1 > 0 And X.L2 > 0) Then

            'Power info: To compute the beta; We compute 
            '     1: log(L2/L1) - log(RRL) [call it R3]
            '     2: log(RRU)-log(L2/L1) [call it R4]

            'Compute x values.
            G1 = Log(X.L2 / X.L1)
            R1 = Log(X.RRL)
            R3 = G1 - R1
            ' Gb1 = Phi((Sqrt(N1)*(log(L2/L1) - log(RRL)) - T11*Sqrt(U1)) / Sqrt(VH1)), the
            ' probability for the lower limit.
            Gb1 = Sqrt(X.N1) * R3 - T11 * Sqrt(U1)
            Gb1 = Gb1 / Sqrt(VH1)
            Gb1 = DistributionFunctions.NormalCdf2(Gb1)

            R2 = Log(X.RRU)
            R4 = R2 - G1
            ' Gp11 mirrors Gb1 for the upper limit, using log(RRU) - log(L2/L1) and VH2.
            Gp11 = Sqrt(X.N1) * R4 - T11 * Sqrt(VH2)
            Gp11 = Gp11 / Sqrt(VH1)
            Gp11 = DistributionFunctions.NormalCdf2(Gp11)

            X.PowerTrial = Gb1 + Gp11 - 1.0
            X.PowerTrial = Max(X.PowerTrial, 0.0)
            X.BetaTrial = 1 - X.PowerTrial
        Else 'with VH1 or L1 or L2 =0
            X.BetaTrial = 1
            X.PowerTrial = 0
        End If

    End Sub
    ''' <summary>
    ''' Mode 0 stores the raw values. Mode 1 also divides each value by the column total. Any
    ''' failure writes a message to a.Description and returns early, so ValueArray may be only
    ''' partly filled.
    ''' </summary>
    Private Sub LoadPanelData(ByVal Mode As Integer, ByRef a As DesignCalculations.DeltaXInfo, ByRef PT As PanelObjects.PanelObjType, ByRef P As Pass2023.PanelFrm)
        'This subroutine reads the variable named in the panel and
        '     puts its values into a.ValueArray, one for each row.

        Dim tI, thisvar As Integer
        Dim tN As Double

        Dim Ln() As Integer
        Dim V As ConfigValues.ValueType
        tI = 0
        ' The first entry of PT.Values2 is trimmed, upper-cased and expanded into the index list
        ' Ln, and tI receives the count.
        PanelRangeParser.ExpandCellIndices(1, UCase(Trim(CStr(PT.Values2(0)))), tI, Ln, P.table1)

        Dim msg(10) As String
        Select Case Mode
            Case 0
                msg(1) = StringTable.GetResourceString(1339815)
                msg(2) = StringTable.GetResourceString(1339945)
                msg(3) = StringTable.GetResourceString(1340075)
            Case 1
                msg(1) = StringTable.GetResourceString(1340170)
                msg(2) = StringTable.GetResourceString(1340308)
                msg(3) = StringTable.GetResourceString(1340446)
        End Select

        If (tI < 1) Then
            a.Description = msg(1)
            Exit Sub
        End If
        ' Only the first expanded index, Ln(1), is used, and the list is read from index 1.
        V.VarNo = Ln(1)

        'Get the row number in the new variable.
        thisvar = FormatSettings.FindLastNonEmptyRow(P.table1, V.VarNo)
        If (thisvar < 1) Then
            a.Description = msg(2)
            Exit Sub
        End If

        a.SetCount = thisvar
        ReDim a.ValueArray(a.SetCount)
        a.Label = P.table1.Header.VarNames(Ln(1))
        'Find the value for each row of the variable.
        tN = 0
        Dim y As Double
        Dim I As Integer
        For I = 1 To thisvar
            V.Row = I
            y = CDbl(FormatSettings.ReadVariableValue(V, P.table1))
            Select Case Mode
                Case 0
                    ' A cell read as -1.7E+308 stops the load with the third message.
                    If (y = -1.7E+308) Then
                        a.Description = msg(3)
                        Exit Sub
                    End If
                    a.ValueArray(I) = y
                Case 1
                    If (y = -1.7E+308) Then
                        a.Description = msg(3)
                        Exit Sub
                    End If
                    a.ValueArray(I) = y
                    tN += y
            End Select
        Next I
        'Convert the values to proportions of the total.
        If Mode = 1 Then
            ' The tN > 0 check avoids dividing by zero. For example, 2, 3 and 5 become 0.2, 0.3
            ' and 0.5. A total of zero or less leaves the raw values in place.
            If tN > 0 Then
                For I = 1 To thisvar
                    a.ValueArray(I) = a.ValueArray(I) / tN
                Next I
            End If
        End If

    End Sub

    Private Sub InitializeTables(ByRef a As PriorModule.TableContainer)

        ' The bounds (7,1,0,0,0) give eight first-index rows and two second-index layers. Only
        ' cells (i, j, 0, 0, 0) receive a ColumnOrder.
        a.ResultGrid = New StatisticsModule.TableCell(7, 1, 0, 0, 0) {}

        With a.ResultGrid(0, 0, 0, 0, 0)
            ' Rows 0-3 begin with column 19 and rows 4-7 with column 0. Rows 2 and 6 insert
            ' columns 3 and 4, and rows 3 and 7 insert columns 5 and 6.
            .ColumnOrder = New Integer() {19, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(1, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(2, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 3, 4, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(3, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 7, 8, 9, 5, 6, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(4, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(5, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(6, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 3, 4, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(7, 0, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 7, 8, 9, 5, 6, 12, 10, 11, 18, 17, 16, 15, 13}
        End With

        ' Layer 1 repeats layer 0 with column 1 inserted after the first entry.
        With a.ResultGrid(0, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(1, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(2, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 3, 4, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(3, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {19, 1, 7, 8, 9, 5, 6, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(4, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(5, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(6, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 3, 4, 12, 10, 11, 18, 17, 16, 15, 13}
        End With
        With a.ResultGrid(7, 1, 0, 0, 0)
            .ColumnOrder = New Integer() {0, 1, 7, 8, 9, 5, 6, 12, 10, 11, 18, 17, 16, 15, 13}
        End With

    End Sub

    ''' <summary>
    ''' The values run without gaps from 0 to 7.
    ''' </summary>
    Private Enum ModelKind As Integer
        ModelNone = 0
        ModelOne = 1
        ModelTwo = 2
        ModelThree = 3
        ModelFour = 4
        ModelFive = 5
        ModelSix = 6
        ModelSeven = 7
    End Enum

    ''' <summary>
    ''' The value 2 has no member, so a cast from 2 has no name here.
    ''' </summary>
    Private Enum ResultCode As Integer
        ResultOk = 0
        ResultWarning = 1
        ResultCodeThree = 3
        ResultCodeFour = 4
        ResultCodeFive = 5
        ResultCodeSix = 6
        ResultCodeSeven = 7
        ResultCodeEight = 8
        ResultCodeNine = 9
        ResultCodeTen = 10
        ResultCodeEleven = 11
        ResultCodeTwelve = 12
        ResultCodeThirteen = 13
        ResultCodeFourteen = 14
        ResultCodeFifteen = 15
        ResultCodeSixteen = 16
        ResultCodeSeventeen = 17
        ResultCodeEighteen = 18
        ResultCodeNineteen = 19
        ResultCodeTwenty = 20
        ResultCodeTwentyOne = 21
    End Enum

    Private Enum SideFlag As Integer
        SideLeft = 0
        SideRight = 1
    End Enum

    ''' <summary>
    ''' The value 5 has no member.
    ''' </summary>
    Private Enum TestStage As Integer
        StageZero = 0
        StageOne = 1
        StageTwo = 2
        StageThree = 3
        StageFour = 4
        StageSix = 6
    End Enum

    ''' <summary>
    ''' This is the only Public enumeration in this module.
    ''' </summary>
    Public Enum CalcMethod As Integer
        MethodZero = 0
        MethodOne = 1
        MethodTwo = 2
    End Enum

    ''' <summary>
    ''' The members run from 0 to 2.
    ''' </summary>
    Private Enum TailKind As Integer
        TailNone = 0
        TailLower = 1
        TailUpper = 2
    End Enum

    ''' <summary>
    ''' The members run from 0 to 2.
    ''' </summary>
    Private Enum RoundMode As Integer
        RoundNone = 0
        RoundUp = 1
        RoundDown = 2
    End Enum

End Module
