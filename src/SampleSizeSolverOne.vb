' Solves for the sample size N, or for the alternative proportion P1, that reaches a target power.
' Each solver first finds a bracket whose upper end meets the power, then bisects it. The trial
' power at each step comes from ProportionMath, run on a deep-cloned working record, so the
' caller's record only receives the final answer, or the -1.7E+308 marker when no bracket is
' found. LoadScenario fills a record from one column of a parameter matrix and sets the test's
' sidedness. ResolveAltHypoDirection settles the one-sided direction over all scenarios, and
' WriteSolutionNote writes footer notes picked by error type and calculation mode.
Imports Pass2023

Partial Module SampleSizeSolverOne


    ''' <summary>
    ''' Finds the smallest N whose power meets PASSPropType1.Power. The search runs on a clone, and
    ''' the result is written back as a whole number. If P0 equals P1, or no bracket is found within
    ''' 1000 widenings, N, Alpha and Power are all set to the -1.7E+308 marker.
    ''' </summary>
    Private Sub SolveSampleSize(ByRef PASSPropType1 As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        '****************************************************************
        '****************************************************************
        '   Solve for N, fixed value of power

        Dim P0 As Double

        ' This local P0 is the lower end of the N bracket (one whose power fell short), not the
        ' proportion PASSPropType1N.P0; it starts just above zero.
        Dim n As Integer
        Dim Status As Integer
        P0 = 1.0E-20
        Dim Upperbounds As Double
        Dim PASSPropType1N As WinRatioTypes.PASSProp1aType

        ' The first trial is N = 1000, capped at the population size when one is given, so a
        ' finite population never gets a larger N.
        Upperbounds = 1000
        If PassProp1.PopN > 0 Then Upperbounds = Math.Min(Upperbounds, PassProp1.PopN)

        PASSPropType1N = DataFileUtils.DeepClone(PASSPropType1)

        Status = 0
        ' With P0 equal to P1 there is no effect to detect, so Status stays 0 and the failure
        ' markers are written below.
        If PASSPropType1N.P0 <> PASSPropType1N.P1 Then

            For n = 1 To 1000

                PASSPropType1N.N = Upperbounds
                ' In exact mode (CalcApproxPower = 0), critical values are recomputed for each
                ' trial N before its power, because the power call reads them.
                If PassProp1.CalcApproxPower = 0 Then ProportionMath.ComputeCriticalValues(PASSPropType1N, PassProp1)
                ProportionMath.ComputeApproximatePower(PASSPropType1N, PassProp1)

                If PASSPropType1N.PowerTrial >= PASSPropType1.Power Then
                    Upperbounds = PASSPropType1N.N
                    Status = 1
                    Exit For
                Else
                    ' Widening step: a shortfall at 1000 moves the lower end to 1000 and tries
                    ' 10000, then 100000, and so on.
                    Upperbounds *= 10
                    P0 = PASSPropType1N.N
                End If
                If PassProp1.PopN > 0 Then Upperbounds = Math.Min(Upperbounds, PassProp1.PopN)
            Next n

        End If

        Dim a As Integer
        Dim LB, UB As Double
        Dim Diff As Double

        If Status = 1 Then

            ' UB and LB hold the powers at the two bracket ends. They start 20 apart so the
            ' convergence test cannot pass until both ends have been updated.
            UB = 10
            LB = -10
            For a = 1 To 1000
                ' N is a Double midpoint here. With P0 = 1e-20 and Upperbounds = 1000, the first
                ' trial is N = 500, and the note shows its ceiling, 500.
                PASSPropType1N.N = (P0 + Upperbounds) / 2

                RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, CStr(If(PassProp1.CalcApproxPower <> 0, StringTable.GetResourceString(1249173), StringTable.GetResourceString(1249130))) & StringTable.GetResourceString(1249194) & Math.Ceiling(PASSPropType1N.N))

                If PassProp1.CalcApproxPower = 0 Then ProportionMath.ComputeCriticalValues(PASSPropType1N, PassProp1)
                ProportionMath.ComputeApproximatePower(PASSPropType1N, PassProp1)

                ' Upperbounds always keeps an N that met the target, so rounding it up at the end
                ' keeps the power at or above the target.
                If PASSPropType1N.PowerTrial >= PASSPropType1.Power Then
                    Upperbounds = PASSPropType1N.N
                    UB = PASSPropType1N.PowerTrial
                Else
                    P0 = PASSPropType1N.N
                    LB = PASSPropType1N.PowerTrial
                End If

                Diff = UB - LB

                ' Stop when the powers at the two ends agree to 1e-8, or when both ends round up
                ' to the same whole N.
                If Diff < 0.00000001 Or Math.Ceiling(Upperbounds) = Math.Ceiling(P0) Then Exit For
                ' In exact mode, stop once the rounded ends are at most 1 apart. For example, P0 =
                ' 123.4 and Upperbounds = 124.2 give ceilings 124 and 125, and N becomes 125.
                If PassProp1.CalcApproxPower = 0 And Math.Ceiling(Upperbounds) - Math.Ceiling(P0) <= 1 Then Exit For
            Next a
            ' Critical values and power are recomputed on the caller's own record, so the values
            ' it reports match the rounded N.
            PASSPropType1.N = Math.Ceiling(Upperbounds)
            If PassProp1.CalcApproxPower = 0 Then ProportionMath.ComputeCriticalValues(PASSPropType1, PassProp1)

            ProportionMath.ComputeApproximatePower(PASSPropType1, PassProp1)

        Else
            PASSPropType1.N = -1.7E+308
            PASSPropType1.Alpha = -1.7E+308
            PASSPropType1.Power = -1.7E+308
        End If


    End Sub

    ''' <summary>
    ''' Bisects on P1 for the power target, working on a clone. Search = 1 looks above P0, with 1 as
    ''' the upper end. Search = 0 looks below P0, with a value near 0 as the lower end. The answer
    ''' is the bracket end that met the power, not a rounded value. Both approaches rely on power
    ''' changing in one direction across the searched range.
    ''' </summary>
    Private Sub SolveP1Search(ByRef PASSPropType1 As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        '****************************************************************
        '****************************************************************
        '   Solve for P1 get closest value to power, not necessarily rounded
        '   to nearest number
        Dim P0 As Double
        Dim PASSPropType1P1 As WinRatioTypes.PASSProp1aType
        Dim Upperbounds As Double
        Dim Status As Integer
        Dim n As Integer
        Dim Difference As Double
        Dim a As Integer
        Dim LB, UB As Double
        Dim Diff As Double

        Select Case PassProp1.Search
            Case 1

                P0 = PASSPropType1.P0 + 1.0E-200
                Upperbounds = 1
                PASSPropType1P1 = DataFileUtils.DeepClone(PASSPropType1)
                Status = 0

                ' Only P1 = 1 is tried, since the loop exits after its first shortfall. The search
                ' proceeds only if the largest possible proportion reaches the power.
                For n = 1 To 1000

                    PASSPropType1P1.P1 = Upperbounds
                    ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)

                    If PASSPropType1P1.PowerTrial >= PASSPropType1.Power Then
                        Upperbounds = PASSPropType1P1.P1
                        Status = 1
                        Exit For
                    Else
                        ' A proportion cannot exceed 1, so no larger P1 is tried.
                        If Upperbounds >= 1 Then Exit For
                        Upperbounds *= 10
                        P0 = PASSPropType1P1.P1
                    End If
                Next n

                If Status = 1 Then

                    UB = 10
                    LB = -10
                    ' Fifty halvings shrink a bracket of width at most 1 to about 1e-15, which
                    ' sets the precision when the 1e-8 power test does not end the loop first.
                    For a = 1 To 50
                        PASSPropType1P1.P1 = (P0 + Upperbounds) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) & PASSPropType1P1.P1)
                        ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)

                        If PASSPropType1P1.PowerTrial >= PASSPropType1.Power Then
                            Upperbounds = PASSPropType1P1.P1
                            UB = PASSPropType1P1.PowerTrial
                        Else
                            P0 = PASSPropType1P1.P1
                            LB = PASSPropType1P1.PowerTrial
                        End If

                        Difference = UB - LB
                        If Difference < 0.00000001 Then Exit For
                    Next a
                    ' The final power is recomputed at the bracket end that met the target, so
                    ' PowerTrial and P1 are written back as a matching pair.
                    PASSPropType1P1.P1 = Upperbounds
                    ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)
                    PASSPropType1.PowerTrial = PASSPropType1P1.PowerTrial
                    PASSPropType1.P1 = PASSPropType1P1.P1
                Else
                    ' No P1 up to 1 reaches the power, so both outputs get the -1.7E+308 marker.
                    PASSPropType1.PowerTrial = -1.7E+308
                    PASSPropType1.P1 = -1.7E+308
                End If

            Case 0

                ' Here Difference is the lower end of the P1 bracket and the local P0 is its upper
                ' end. The lower end starts near zero, the point farthest from the null value.
                Difference = 1.0E-200
                P0 = PASSPropType1.P0 - 1.0E-200
                PASSPropType1P1 = DataFileUtils.DeepClone(PASSPropType1)
                PASSPropType1P1.P1 = Difference
                ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)
                ' The search runs only if a P1 near zero strictly exceeds the target power.
                ' Otherwise no P1 below P0 can reach it, and the markers are written.
                If PASSPropType1P1.PowerTrial > PASSPropType1.Power Then
                    LB = -10
                    UB = 10
                    For a = 1 To 50
                        PASSPropType1P1.P1 = (Difference + P0) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) & CStr(PASSPropType1P1.P1))
                        ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)

                        ' Meeting the power moves the lower end up toward P0, so the result is the
                        ' meeting value closest to P0 that the search found.
                        If PASSPropType1P1.PowerTrial >= PASSPropType1.Power Then
                            Difference = PASSPropType1P1.P1
                            UB = PASSPropType1P1.PowerTrial
                        Else
                            P0 = PASSPropType1P1.P1
                            LB = PASSPropType1P1.PowerTrial
                        End If

                        Diff = UB - LB
                        If Diff < 0.00000001 Then Exit For
                    Next a
                    PASSPropType1P1.P1 = Difference
                    ProportionMath.ComputeApproximatePower(PASSPropType1P1, PassProp1)
                    PASSPropType1.PowerTrial = PASSPropType1P1.PowerTrial
                    PASSPropType1.P1 = PASSPropType1P1.P1
                Else
                    PASSPropType1.PowerTrial = -1.7E+308
                    PASSPropType1.P1 = -1.7E+308

                End If
        End Select
    End Sub


    ''' <summary>
    ''' Fills a working record from column i of matParms. Row 1 is P0, row 2 is the effect turned
    ''' into P1 by ProportionMath according to ParmType, and rows 3 to 5 are N, Alpha and Beta.
    ''' Solver state and previous values are cleared first.
    ''' </summary>
    Private Sub LoadScenario(ByRef i As Integer, ByRef matParms(,) As Double, ByRef PASSPropType1 As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type)
        Dim Badparm As Integer

        PASSPropType1.Finish = 0
        PASSPropType1.iter = 0
        PASSPropType1.P0 = matParms(1, i)


        ProportionMath.TransformProportionPair(0, PassProp1.ParmType, matParms(2, i), PASSPropType1.P0, PASSPropType1.P1, Badparm)


        PASSPropType1.N = matParms(3, i)
        ' N below 1 is raised to 1, so later power calls always see a positive sample size.
        If PASSPropType1.N < 1 Then PASSPropType1.N = 1
        PASSPropType1.Alpha = matParms(4, i)
        PASSPropType1.Beta = matParms(5, i)
        ' Power is derived from Beta. For example, Beta = 0.2 gives a target power of 0.8.
        PASSPropType1.Power = 1 - PASSPropType1.Beta

        PASSPropType1.Old1 = -1.7E+308
        PASSPropType1.Old2 = -1.7E+308

        Select Case PassProp1.AltHypo2
            Case Enums._AltHypo2.OneSided
                ' A one-sided test is right-tailed only when P1 exceeds P0; equal values fall to
                ' the left-tailed case.
                If PASSPropType1.P1 > PASSPropType1.P0 Then
                    PassProp1.AltHypo = Enums._AltHypo.OneSidedRight

                Else
                    PassProp1.AltHypo = Enums._AltHypo.OneSidedLeft

                End If
            Case Enums._AltHypo2.TwoSided
                PassProp1.AltHypo = Enums._AltHypo.TwoSided
        End Select
        ' Critical values depend on the sidedness set just above, so in exact mode they are
        ' computed last.
        If PassProp1.CalcApproxPower = 0 Then ProportionMath.ComputeCriticalValues(PASSPropType1, PassProp1)

    End Sub

    ''' <summary>
    ''' Sets AltHypoDirection for the run. When solving for P1 (SolveFor = 2), the search side fixes
    ''' it. Otherwise every pairing of a population value with a parameter value is checked, with
    ''' loops indexed from 1, so element 0 of each array is not read.
    ''' </summary>
    Private Sub ResolveAltHypoDirection(ByVal Vec As Integer(), ByVal ParmMat As Double(), ByVal PopValues As Double(), ByRef PassProp1 As WinRatioTypes.PassProp1Type)
        Dim AltHypoTemp As Double
        Dim Boolang As Integer

        Select Case PassProp1.AltHypo2
            Case Enums._AltHypo2.OneSided
                If PassProp1.SolveFor = 2 Then
                    If PassProp1.Search = 1 Then
                        PassProp1.AltHypoDirection = Enums._AltHypoDirection2.Up
                    Else
                        PassProp1.AltHypoDirection = Enums._AltHypoDirection2.Down
                    End If

                Else
                    For a = 1 To Vec(1)
                        For i = 1 To Vec(2)

                            ProportionMath.TransformProportionPair(0, PassProp1.ParmType, ParmMat(i), PopValues(a), AltHypoTemp, Boolang)
                            ' The current direction is passed back in, so each pair can only add
                            ' to what earlier pairs set. The scan ends as soon as the combined
                            ' result is UpAndDown.
                            PassProp1.AltHypoDirection = DropoutTables.GetAlternativeDirection(AltHypoTemp, PopValues(a), PassProp1.AltHypoDirection)
                            If PassProp1.AltHypoDirection = Enums._AltHypoDirection2.UpAndDown Then Return

                        Next i
                    Next a
                End If

            Case Enums._AltHypo2.TwoSided
                PassProp1.AltHypoDirection = Enums._AltHypoDirection2.TwoSided

        End Select


    End Sub

#Region "ERROR"

    ''' <summary>
    ''' Writes explanatory footers after solving. With CalcApproxPower = 1, error type 0 gets one
    ''' fixed note and any other type gets a second. Otherwise the note is assembled around a phrase
    ''' that depends on whether a population size is set. Error types without a matching Case write
    ''' nothing.
    ''' </summary>
    Private Sub WriteSolutionNote(ByVal error_type As Integer, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef HeTempemp As PanelObjects.HeType)


        Dim AltHypoStr As String

        If PassProp1.CalcApproxPower = 1 Then
            Select Case error_type
                Case 0
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1886526), 0, HeTempemp, 0)
                Case Else
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1887301), 0, HeTempemp, 0)
            End Select
        Else

            AltHypoStr = StringTable.GetResourceString(2597518)

            If PassProp1.PopN > 0 Then AltHypoStr = StringTable.GetResourceString(2597535)

            ' When the approximation stood in for the exact calculation, each note also states
            ' MaxNExactPower, and error types 0 to 3 are handled.
            If PassProp1.ApproxUsedForExact = 1 Then
                Select Case error_type
                    Case 0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) & AltHypoStr & StringTable.GetResourceString(2597655) &
                                              PassProp1.MaxNExactPower & StringTable.GetResourceString(1887646), 0, HeTempemp, 0)

                    Case 1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) & AltHypoStr & StringTable.GetResourceString(2597655) &
                                              PassProp1.MaxNExactPower & StringTable.GetResourceString(1888048), 0, HeTempemp, 0)

                    Case 2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) & AltHypoStr & StringTable.GetResourceString(2597655) &
                                              PassProp1.MaxNExactPower & StringTable.GetResourceString(1888394), 0, HeTempemp, 0)

                    Case 3
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597890) & AltHypoStr & StringTable.GetResourceString(2597953) &
                                              PassProp1.MaxNExactPower & StringTable.GetResourceString(1888709), 0, HeTempemp, 0)

                End Select
            Else
                Select Case error_type
                    Case 0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) & AltHypoStr & StringTable.GetResourceString(2598087), 0, HeTempemp, 0)
                        ' When solving for P1, error type 0 gets a second footer line.
                        If PassProp1.SolveFor = 2 Then
                            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2598164) & AltHypoStr & StringTable.GetResourceString(2598298), 0, HeTempemp, 0)
                        End If

                    Case 1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) & AltHypoStr & StringTable.GetResourceString(2598087), 0, HeTempemp, 0)

                    Case 2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) & AltHypoStr & StringTable.GetResourceString(2598087), 0, HeTempemp, 0)

                End Select
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Codes 0 to 12, each given explicitly, so the listing order does not affect their values.
    ''' </summary>
    Private Enum ReportLabels
        Code0 = 0
        Code5 = 5
        Code3 = 3
        Code1 = 1
        Code2 = 2
        Code4 = 4
        Code6 = 6
        Code7 = 7
        Code8 = 8
        Code9 = 9
        Code10 = 10
        Code11 = 11
        Code12 = 12
    End Enum

End Module
