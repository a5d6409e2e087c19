' Computes approximate normal-theory power for comparing two proportions, and prepares the inputs
' and tables around that calculation. RunTrial packs a design record into one column of a numeric
' matrix. UpdateDesignState turns that column into a P2Type with transformed proportions, a
' clamped ICC and sample-size factors. ComputeTrialPower turns the P2Type into trial power and
' beta, which RunTrial copies back to the record. The matrix is addressed by fixed row numbers,
' and -1.7E+308 serves throughout as a missing-value marker.
Partial Module PowerMethodsAlt

   'sets the label table from the selected indices
   Private Sub SelectLabels(ByVal Indices() As Integer, ByVal YDic() As String, ByRef Y() As String)
      Dim NCats, i As Integer
      ' Indices.Count() - 1 is the last index, so ReDim replaces the caller's Y with one slot per
      ' selected index; an empty Indices gives NCats = -1, an empty Y and no loop passes.
      NCats = Indices.Count() - 1

      ReDim Y(0 To NCats)

      For i = 0 To NCats Step 1
         ' Labels are copied in the order of Indices, so a duplicate index repeats its label.
         Y(i) = YDic(Indices(i))
      Next i

   End Sub

   ''' <summary>
   ''' Reads column J of mat into P2 and writes derived values back into the same column: rows 1 and
   ''' 7 hold the alternative and null inputs, row 2 holds P2, rows 3 and 4 hold alpha and beta, and
   ''' rows 5, 6, 17, 18, 21 and 22 hold the size inputs.
   ''' </summary>
   Private Sub UpdateDesignState(ByRef S1 As Integer, ByRef S2 As Integer, ByRef J As Integer, _
                                       ByRef Power As Double, ByRef Beta As Double, _
                                       ByRef P2 As WinRatioTypes.P2Type, _
                                       ByRef mat(,) As Double)

      Dim K1z As Integer

      ' The Power and Beta arguments are set to the missing marker at the end, so callers take
      ' results from P2, not from these arguments.
      S1 = 0
      S2 = 0

      P2.P2 = mat(2, J)

      ' A missing null value defaults to P2, so P2 = 0.2 makes the null input 0.2 as well.
      If mat(7, J) = -1.7E+308 Then mat(7, J) = P2.P2

      ' K1z is only a scratch output and is never read afterwards.
      ProportionMath.TransformProportionPair(0, P2.ParmType, mat(1, J), P2.P2, P2.P1H1.Value, K1z)
      ProportionMath.TransformProportionPair(0, P2.ParmType, mat(7, J), P2.P2, P2.P1H0.Value, K1z)
      ' These mode-2 calls run after each Value is set, pairing it with its difference (type 1)
      ' and ratio (type 2) fields. Those fields are then stored in rows 8–10 and 12–14.
      ProportionMath.TransformProportionPair(2, 1, P2.P1H1.Difference, P2.P2, P2.P1H1.Value, K1z)
      ProportionMath.TransformProportionPair(2, 2, P2.P1H1.Ratio, P2.P2, P2.P1H1.Value, K1z)

      mat(8, J) = P2.P1H1.Value
      mat(9, J) = P2.P1H1.Difference
      mat(10, J) = P2.P1H1.Ratio

      ProportionMath.TransformProportionPair(2, 1, P2.P1H0.Difference, P2.P2, P2.P1H0.Value, K1z)
      ProportionMath.TransformProportionPair(2, 2, P2.P1H0.Ratio, P2.P2, P2.P1H0.Value, K1z)

      mat(12, J) = P2.P1H0.Value
      mat(13, J) = P2.P1H0.Difference
      mat(14, J) = P2.P1H0.Ratio

      P2.Alpha = mat(3, J)

      P2.Beta = mat(4, J)
      P2.ICC = Math.Abs(mat(16, J))
      ' ICC is made non-negative and kept below 1: -0.3 becomes 0.3, and 1.2 becomes 0.9999999.
      ' The clamped value is written back to row 16.
      If P2.ICC >= 1 Then
         P2.ICC = 0.9999999
      End If

      mat(16, J) = P2.ICC
      ' Group 1 passes -1 for both denominator arguments, while group 2 takes its denominators
      ' from rows 21 and 22.
      PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(mat(5, J), -1, mat(6, J), -1, P2.ICC, P2.K1, P2.MM1, P2.N1, P2.M1)
      PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(mat(17, J), mat(21, J), mat(18, J), mat(22, J), P2.ICC, P2.K2, P2.MM2, P2.N2, P2.M2)
      P2.Power = 1 - P2.Beta

      PowerCalculator6.ComputeZCritical(P2)

      Power = -1.7E+308

      Beta = -1.7E+308

   End Sub

   ''' <summary>
   ''' Prepares a record for a fresh iterative search. It clears the counters, derives Beta from the
   ''' target Power (0.8 gives 0.2), marks both previous-value slots as missing, then writes the
   ''' record's values into column td.J.
   ''' </summary>
   Private Sub ResetIteration(ByRef td As DesignCalculations.BADetailType, _
                                               ByRef mat(,) As Double)

      td.Finish = 0
      td.iter = 0
      td.Beta = 1 - td.Power
      td.Old1 = -1.7E+308
      td.Old2 = -1.7E+308

      mat(1, td.J) = td.K1
      mat(2, td.J) = td.KK2
      mat(4, td.J) = td.Alpha
      mat(3, td.J) = td.Beta

   End Sub

   ''' <summary>
   ''' Runs a single power calculation for one design record and copies sizes, PowerTrial and
   ''' BetaTrial back into it.
   ''' </summary>
   Private Sub RunTrial(ByRef td As DesignCalculations.BADetailType)

      Dim mat(,) As Double
      Dim K10, Unused, I As Integer
      Dim ErrorLevel As Integer
      Dim P2 As New WinRatioTypes.P2Type
      Dim Power, Beta As Double

      ' WhichTest becomes crtype in ComputeTrialPower, where it selects how the null standard
      ' error is formed.
      ErrorLevel = td.WhichTest
      ' Only column 1 is filled. K1 and M1 feed both the group 1 rows (5, 6) and the group 2 rows
      ' (17, 18), while K2 and M2 go only into the denominator rows 21 and 22.
      ReDim mat(22, 1)

      I = 1
      mat(1, I) = td.P1
      mat(2, I) = td.P2
      mat(3, I) = td.Alpha
      mat(4, I) = td.Beta
      mat(5, I) = td.K1
      mat(17, I) = td.K1
      mat(21, I) = td.K2
      mat(6, I) = td.M1
      mat(18, I) = td.M1
      mat(22, I) = td.M2
      mat(7, I) = td.Delta
      mat(16, I) = td.Ro

      ' Because ParmType is fixed at 0, the default crtype branch of ComputeTrialPower takes the
      ' difference-margin path here, never the ratio path.
      P2.ParmType = 0

      ' Codes 1–3 map to right-sided, left-sided and two-sided; any other code is assigned
      ' unchanged, and ComputeTrialPower treats it as two-sided unless it equals a one-sided
      ' value.
      Select Case td.AltHypo
         Case 1
            P2.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight
         Case 2
            P2.AltHypo = Pass2023.Enums._AltHypo.OneSidedLeft
         Case 3
            P2.AltHypo = Pass2023.Enums._AltHypo.TwoSided
         Case Else
            P2.AltHypo = td.AltHypo
      End Select

      ' K10 and Unused only receive zeros; the real results come back through P2.
      Call UpdateDesignState(K10, Unused, I, Power, Beta, P2, mat)
      Call ComputeTrialPower(P2, ErrorLevel)
      td.K1 = P2.K1
      td.KK2 = P2.KK2
      td.K2 = P2.K2
      td.N1 = P2.N1
      td.N2 = P2.N2
      td.PowerTrial = P2.PowerTrial
      td.BetaTrial = P2.BetaTrial

   End Sub

   ''' <summary>
   ''' Uses a normal approximation: the critical value is scaled by den, the standard error under
   ''' the null, while the spread of the statistic is SEDiffTrVal, the standard error at the assumed
   ''' proportions.
   ''' </summary>
   Private Sub ComputeTrialPower(ByRef P2 As WinRatioTypes.P2Type, ByRef crtype As Integer)

      Dim M1, M2 As Double
      Dim ta, MInd As Double
      Dim den, xp As Double
      Dim BetaTrial, PowerTrial, PowerAlphad, BetaAlphad As Double
      Dim DiffTrVal, SEDiffTrVal As Double
      Dim TwoSided, TIndex As Double

      M1 = P2.M1
      M2 = P2.M2

      ' Left-sided uses 1 - alpha, and the absolute value taken below gives both one-sided cases
      ' the same magnitude. Two-sided alpha 0.05 gives ta = 0.025 and TwoSided of about 1.96.
      Select Case P2.AltHypo
         Case Pass2023.Enums._AltHypo.OneSidedRight
            ta = P2.Alpha
         Case Pass2023.Enums._AltHypo.OneSidedLeft
            ta = 1 - P2.Alpha
         Case Else
            ta = P2.Alpha / 2
      End Select

      TwoSided = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(ta))

      Select Case crtype

         ' Pools the proportions weighted by M1 and M2: M1 = M2 = 100, P1H1 = 0.3 and P2 = 0.2
         ' give MInd = 0.25.
         Case 0
            MInd = (M2 * P2.P2 + M1 * P2.P1H1.Value) / (M1 + M2)
            den = PowerCalculator24.ComputeStandardError2(MInd, MInd, M1, M2, -1)
            SEDiffTrVal = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, M1, M2, -1)
            DiffTrVal = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference

         Case 1

            ' Uses the unpooled standard error for both the null and the alternative spread.
            den = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, M1, M2, -1)
            SEDiffTrVal = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, M1, M2, -1)
            DiffTrVal = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference

         Case Else

            ' Solves for restricted proportions xp and MInd under the margin and takes the null
            ' standard error there. On the ratio path, the tested quantity becomes P1H1 - P2 *
            ' ratio.
            If P2.ParmType = 0 Or P2.ParmType = 1 Then
               Call PowerCalculator24.SolveOddsRatioBounds(0, M1, M2, P2.P1H1.Value, P2.P2, P2.P1H0.Difference, xp, MInd)
               den = PowerCalculator24.ComputeStandardError2(xp, MInd, M1, M2, -1)
               SEDiffTrVal = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, M1, M2, -1)
               DiffTrVal = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
            ElseIf P2.ParmType = 2 Then
               Call PowerCalculator24.SolveOddsRatioBounds(1, M1, M2, P2.P1H1.Value, P2.P2, P2.P1H0.Ratio, xp, MInd)
               den = PowerCalculator24.ComputeStandardError2(xp, MInd, M1, M2, P2.P1H0.Ratio)
               SEDiffTrVal = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, M1, M2, P2.P1H0.Ratio)
               DiffTrVal = P2.P1H1.Value - P2.P2 * P2.P1H0.Ratio
            End If

      End Select

      Select Case P2.AltHypo
         Case Pass2023.Enums._AltHypo.OneSidedRight
            ' Power is the normal CDF at (difference - z*den) / SE.
            TIndex = (DiffTrVal - TwoSided * den) / SEDiffTrVal
            PowerTrial = DistributionFunctions.NormalCdf2(TIndex)
            BetaTrial = 1 - PowerTrial
         Case Pass2023.Enums._AltHypo.OneSidedLeft
            ' The CDF at (difference + z*den) / SE is beta, and power is its complement.
            TIndex = (DiffTrVal + TwoSided * den) / SEDiffTrVal
            BetaTrial = DistributionFunctions.NormalCdf2(TIndex)
            PowerTrial = 1 - BetaTrial
         Case Else
            ' Sums both rejection tails. With a difference of 0, den = SE and z = 1.96, the power
            ' is about 0.05, the alpha level.
            TIndex = (DiffTrVal - TwoSided * den) / SEDiffTrVal
            PowerAlphad = DistributionFunctions.NormalCdf2(TIndex) + 1
            TIndex = (DiffTrVal + TwoSided * den) / SEDiffTrVal
            BetaAlphad = DistributionFunctions.NormalCdf2(TIndex)
            PowerTrial = PowerAlphad - BetaAlphad
            BetaTrial = 1 - PowerTrial
      End Select

      P2.PowerTrial = PowerTrial
      P2.BetaTrial = BetaTrial

   End Sub

    ''' <summary>
    ''' Fills td from the first variable named in obj.Values2(0); on any problem it sets a
    ''' column-specific Description and returns early, possibly with ValueArray partly filled.
    ''' </summary>
    Private Sub LoadPanelData(ByVal Column As Integer, ByRef td As DesignCalculations.DeltaXInfo, _
                                ByRef obj As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)

        Dim cellValue, SumTotal As Double
        Dim cell As ConfigValues.ValueType
        Dim i, NumCats, NumVars As Integer
        Dim VarIndex() As Integer

        NumVars = 0
        PanelRangeParser.ExpandCellIndices(1, UCase(Trim(CStr(obj.Values2(0)))), NumVars, VarIndex, panel.Input2)

        Dim perror(10) As String

        ' Messages exist only for columns 0 and 1; other columns get empty messages and store no
        ' values in the loop.
        Select Case Column
            Case 0
                perror(1) = StringTable.GetResourceString(256298)
                perror(2) = StringTable.GetResourceString(256428)
                perror(3) = StringTable.GetResourceString(256558)
            Case 1
                perror(1) = StringTable.GetResourceString(256653)
                perror(2) = StringTable.GetResourceString(256791)
                perror(3) = StringTable.GetResourceString(256929)
        End Select

        If NumVars < 1 Then
            td.Description = perror(1)
            Exit Sub
        End If

        ' Only the first expanded variable is used.
        cell.VarNo = VarIndex(1)
        ' The row count is the last non-empty row, so blank rows before it are still read.
        NumCats = FormatSettings.FindLastNonEmptyRow(panel.Input2, cell.VarNo)
        If NumCats < 1 Then
            td.Description = perror(2)
            Exit Sub
        End If
        td.SetCount = NumCats
        ' ValueArray is filled from index 1, leaving slot 0 unused.
        ReDim td.ValueArray(td.SetCount)
        td.Label = panel.Input2.VectorArray.VecDictionary(VarIndex(1))
        SumTotal = 0

        For i = 1 To NumCats
            cell.Row = i
            cellValue = CDbl(FormatSettings.ReadVariableValue(cell, panel.Input2))

            Select Case Column
                Case 0
                    ' A missing cell stops the load at that row.
                    If cellValue = -1.7E+308 Then
                        td.Description = perror(3)
                        Exit Sub
                    End If
                    td.ValueArray(i) = cellValue
                Case 1
                    If cellValue = -1.7E+308 Then

                        td.Description = perror(3)
                        Exit Sub
                    End If
                    td.ValueArray(i) = cellValue
                    SumTotal = SumTotal + cellValue
            End Select
        Next i

        ' Column 1 values become proportions: 2, 3 and 5 become 0.2, 0.3 and 0.5. A total of zero
        ' or less leaves them unscaled.
        If Column = 1 Then
            If SumTotal > 0 Then
                For i = 1 To NumCats
                    td.ValueArray(i) = td.ValueArray(i) / SumTotal
                Next i
            End If
        End If

    End Sub

   Private Sub InitializeDesignTables(ByRef tables As PriorModule.TableContainer)

      ' Only the four cells with first and second indices of 0 or 1 get column lists; cells with
      ' second index 1 also list column 1.
      ReDim tables.ResultGrid(7, 1, 0, 0, 0)

      tables.ResultGrid(0, 0, 0, 0, 0).ColumnIndices = New Integer() {0, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
      tables.ResultGrid(1, 0, 0, 0, 0).ColumnIndices = New Integer() {0, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
      tables.ResultGrid(0, 1, 0, 0, 0).ColumnIndices = New Integer() {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}
      tables.ResultGrid(1, 1, 0, 0, 0).ColumnIndices = New Integer() {0, 1, 7, 8, 9, 22, 23, 24, 10, 11, 16, 17, 18, 15, 13}

   End Sub

   ''' <summary>
   ''' Values 0–7 match the range of ResultGrid's first dimension.
   ''' </summary>
   Private Enum SlotKind As Integer
      Slot0 = 0
      Slot1 = 1
      Slot2 = 2
      Slot3 = 3
      Slot4 = 4
      Slot5 = 5
      Slot6 = 6
      Slot7 = 7
   End Enum

   ''' <summary>
   ''' Every number in the ColumnIndices lists above appears here, and values 8–10, 12–13 and 16
   ''' match the mat rows written for P1H1, P1H0 and the ICC.
   ''' </summary>
   Private Enum OutputField As Integer
      StartValue = 0
      P1Rate = 1
      AlphaLevel = 3
      K1Limit = 5
      DeltaValue = 7
      P1H1Value = 8
      P1H1Difference = 9
      P1H1Ratio = 10
      Reserved11 = 11
      Correlation = 16
      K2Limit = 17
      M2Count = 18
      ThresholdB = 15
      P1H0Value = 12
      P1H0Difference = 13
      Extra21 = 21
      Extra22 = 22
      Extra23 = 23
      Extra24 = 24
   End Enum

   Private Enum StepKind As Integer
      Initial = 0
      Iterate = 1
      Check = 2
      Adjust = 3
      Refine = 4
      Finalize = 5
      Retry = 6
      Complete = 7
   End Enum

   Private Enum Direction As Integer
      Low = 0
      Middle = 1
      High = 2
   End Enum

   Private Enum Precision As Integer
      Coarse = 0
      Medium = 1
      Fine = 2
   End Enum

   Private Enum Tolerance As Integer
      Strict = 0
      Standard = 1
      Loose = 2
   End Enum

End Module
