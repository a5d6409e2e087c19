' Finds the sample size, or the proportion P1, at which the power from ProportionMath reaches the
' target in a PASSProp1aType record. Each search works on a DeepClone of the caller's record. It
' first moves an upper limit until the target is met, then halves the interval between failing and
' passing values, appending each trial to PanelFrm.RichTextBox_Notes. ComputeCriticalValues runs
' before ComputeApproximatePower only when CalcApproxPower is 0. The result goes back to the
' caller's record, or -1.7E+308 when the target is not met.
Partial Module SampleSizeSolverThree

    ''' <summary>
    ''' Assumes power grows with N. LoN starts just above zero and HiN at 1000, capped by PopN when
    ''' a population size is given.
    ''' </summary>
    Private Sub AdjustSSFromPowerForSuperiority(ByRef PassProp1 As PASSProp1aType, ByRef PassProp As PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        Const MaxN As Double = 1000

        Dim found As Integer
        Dim LoN As Double = 1.0E-20
        Dim PassProp1aO As PASSProp1aType
        Dim HiN As Double = MaxN
        If PassProp.PopN > 0 Then
            HiN = System.Math.Min(HiN, PassProp.PopN)
        End If
        Dim i As Integer
        Dim diff As Double
        Dim iter As Integer
        Dim power As Double
        Dim power0 As Double

        PassProp1aO = DataFileUtils.DeepClone(PassProp1)
        found = 0

        ' Widening phase: each failing HiN becomes LoN and HiN grows tenfold. A target first met
        ' at N = 5000 ends with LoN = 1000 and HiN = 10000.
        For i = 1 To 1000
            PassProp1aO.N = HiN
            If PassProp.CalcApproxPower = 0 Then
                ProportionMath.ComputeCriticalValues(PassProp1aO, PassProp)
            End If
            ProportionMath.ComputeApproximatePower(PassProp1aO, PassProp)

            If PassProp1aO.PowerTrial >= PassProp1.Power Then
                HiN = PassProp1aO.N 'hi has desired power
                found = 1
                Exit For
            Else
                HiN *= 10
                LoN = PassProp1aO.N
                If PassProp.PopN > 0 Then
                    HiN = System.Math.Min(HiN, PassProp.PopN)
                End If
            End If
        Next i

        If found = 1 Then
            ' power0 and power start at 10 and -10, so their difference cannot pass the 1e-8 test
            ' until both ends have been evaluated during bisection.
            power0 = 10
            power = -10
            For iter = 1 To 1000
                PassProp1aO.N = (LoN + HiN) / 2
                With PanelFrm
                    RtfFormatting.AppendText(.RichTextBox_Notes, If(PassProp.CalcApproxPower <> 0,
                            StringTable.GetResourceString(1249173), StringTable.GetResourceString(1249130)) _
                            & StringTable.GetResourceString(1249194) & System.Math.Ceiling(PassProp1aO.N))
                End With

                If PassProp.CalcApproxPower = 0 Then
                    ProportionMath.ComputeCriticalValues(PassProp1aO, PassProp)
                End If
                ProportionMath.ComputeApproximatePower(PassProp1aO, PassProp)

                If PassProp1aO.PowerTrial >= PassProp1.Power Then
                    HiN = PassProp1aO.N
                    power0 = PassProp1aO.PowerTrial
                Else
                    LoN = PassProp1aO.N
                    power = PassProp1aO.PowerTrial
                End If

                diff = power0 - power
                ' Also stops once both ends round up to the same whole N: LoN = 431.2 and HiN =
                ' 432 both give 432.
                If diff < 0.00000001 Or System.Math.Ceiling(HiN) = System.Math.Ceiling(LoN) Then
                    Exit For
                End If

                ' With critical values the search also stops when the rounded ends are one apart,
                ' such as 431 and 432, since no whole N lies strictly between them.
                If PassProp.CalcApproxPower = 0 And System.Math.Ceiling(HiN) - System.Math.Ceiling(LoN) <= 1 Then
                    Exit For
                End If
            Next iter
            ' HiN is the end that meets the target, so its ceiling is kept. The calculations are
            ' rerun on PassProp1 itself so that its power fields match that N.
            PassProp1.N = System.Math.Ceiling(HiN)
            If PassProp.CalcApproxPower = 0 Then
                ProportionMath.ComputeCriticalValues(PassProp1, PassProp)
            End If
            ProportionMath.ComputeApproximatePower(PassProp1, PassProp)

        Else
            PassProp1.N = -1.7E+308
            PassProp1.Alpha = -1.7E+308
            PassProp1.Power = -1.7E+308
        End If
    End Sub

    ''' <summary>
    ''' Finds P1 giving the target power at fixed N. It searches above P0 when PassProp.Search is 1
    ''' and below P0 when Search is 0; any other Search value leaves PASSProp1 unchanged.
    ''' </summary>
    Private Sub AdjustSSFromPowerForNI(ByRef PASSProp1 As PASSProp1aType, ByRef PassProp As PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        'answer is between lo and hi
        Const LoDelta As Double = 1.0E-200

        Dim found As Integer
        Dim Lo As Double
        Dim PassProp1aO As PASSProp1aType
        Dim Hi As Double
        Dim i As Integer
        Dim diff As Double
        Dim iter As Integer
        Dim power As Double
        Dim power0 As Double
        Dim Hi2 As Double
        Dim PassProp1aO2 As PASSProp1aType
        Dim Lo2 As Double
        Dim diff2 As Double
        Dim power02 As Double
        Dim power2 As Double
        Dim iter2 As Integer

        Select Case PassProp.Search
            Case 1
                ' The first trial is P1 = 1. If even that misses the target, the loop exits and
                ' the failure value is stored.
                Lo = PASSProp1.P0 + LoDelta 'assume increasing pwr
                Hi = 1
                PassProp1aO = DataFileUtils.DeepClone(PASSProp1)
                found = 0
                For i = 1 To 1000
                    PassProp1aO.P1 = Hi
                    ProportionMath.ComputeApproximatePower(PassProp1aO, PassProp)
                    If PassProp1aO.PowerTrial >= PASSProp1.Power Then
                        Hi = PassProp1aO.P1 'hi has desired power
                        found = 1
                        Exit For
                    Else
                        ' A proportion cannot exceed 1, so no larger P1 is tried.
                        If Hi >= 1 Then Exit For
                        Hi *= 10
                        Lo = PassProp1aO.P1
                    End If
                Next i
                If found = 1 Then
                    power0 = 10
                    power = -10
                    ' Fifty halvings shrink an interval at most 1 wide below 1e-15. The loop ends
                    ' earlier once the passing and failing powers differ by under 1e-8.
                    For iter = 1 To 50
                        PassProp1aO.P1 = (Lo + Hi) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) & PassProp1aO.P1)

                        ProportionMath.ComputeApproximatePower(PassProp1aO, PassProp)

                        If PassProp1aO.PowerTrial >= PASSProp1.Power Then
                            Hi = PassProp1aO.P1
                            power0 = PassProp1aO.PowerTrial
                        Else
                            Lo = PassProp1aO.P1
                            power = PassProp1aO.PowerTrial
                        End If

                        diff = power0 - power
                        If diff < 0.00000001 Then
                            Exit For
                        End If
                    Next iter
                    ' Power is recomputed at Hi, the end that met the target. Only PowerTrial and
                    ' P1 are copied back to the caller.
                    PassProp1aO.P1 = Hi
                    ProportionMath.ComputeApproximatePower(PassProp1aO, PassProp)
                    PASSProp1.PowerTrial = PassProp1aO.PowerTrial
                    PASSProp1.P1 = PassProp1aO.P1
                Else
                    PASSProp1.PowerTrial = -1.7E+308
                    PASSProp1.P1 = -1.7E+308
                End If

            Case 0
                ' Below P0 the roles flip: Hi2 sits just above zero, where power is taken to be
                ' highest, and Lo2 just below P0. Bisection runs only if P1 near zero already
                ' exceeds the target.
                Hi2 = LoDelta
                Lo2 = PASSProp1.P0 - LoDelta
                PassProp1aO2 = DataFileUtils.DeepClone(PASSProp1)
                PassProp1aO2.P1 = Hi2
                ProportionMath.ComputeApproximatePower(PassProp1aO2, PassProp)
                If PassProp1aO2.PowerTrial > PASSProp1.Power Then
                    power2 = -10
                    power02 = 10
                    For iter2 = 1 To 50
                        PassProp1aO2.P1 = (Hi2 + Lo2) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) & PassProp1aO2.P1)

                        ProportionMath.ComputeApproximatePower(PassProp1aO2, PassProp)

                        If PassProp1aO2.PowerTrial >= PASSProp1.Power Then
                            Hi2 = PassProp1aO2.P1
                            power02 = PassProp1aO2.PowerTrial
                        Else
                            Lo2 = PassProp1aO2.P1
                            power2 = PassProp1aO2.PowerTrial
                        End If

                        diff2 = power02 - power2
                        If diff2 < 0.00000001 Then
                            Exit For
                        End If
                    Next iter2
                    PassProp1aO2.P1 = Hi2
                    ProportionMath.ComputeApproximatePower(PassProp1aO2, PassProp)
                    PASSProp1.PowerTrial = PassProp1aO2.PowerTrial
                    PASSProp1.P1 = PassProp1aO2.P1
                Else
                    PASSProp1.PowerTrial = -1.7E+308
                    PASSProp1.P1 = -1.7E+308
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fills PASSProp1aO from entry i of PassListData. Fields 1 and 2 become P0 and P1 via the
    ''' margin and parameter types with field 6, field 3 becomes N floored at 1, fields 4 and 5 give
    ''' Alpha and Beta, and Power is 1 - Beta.
    ''' </summary>
    Private Sub LoadVariablesForNextPASSProp1aPoint(ByRef i As Integer, ByRef PassListData(,) As Double,
            ByRef PASSProp1aO As PASSProp1aType, ByRef PassProp As PassProp1Type)
        PASSProp1aO.Finish = 0
        PASSProp1aO.iter = 0
        Dim H As Integer = 0
        ProportionMath.ConvertToProbability(H, PassProp.MarginType, PassListData(6, i), PassListData(1, i), PASSProp1aO.P0)
        ' H is set back to 0 so that the second conversion also receives 0, even if the first call
        ' wrote to it.
        H = 0
        ProportionMath.ConvertToProbability(H, PassProp.ParmType, PassListData(6, i), PassListData(2, i), PASSProp1aO.P1)
        PASSProp1aO.N = PassListData(3, i)                     'current value of sample size
        If PASSProp1aO.N < 1 Then PASSProp1aO.N = 1
        PASSProp1aO.Alpha = PassListData(4, i)
        PASSProp1aO.Beta = PassListData(5, i)
        PASSProp1aO.Power = 1 - PASSProp1aO.Beta
        PASSProp1aO.Old1 = -1.7E+308
        PASSProp1aO.Old2 = -1.7E+308
        If PassProp.CalcApproxPower = 0 Then ProportionMath.ComputeCriticalValues(PASSProp1aO, PassProp)
    End Sub

    ''' <summary>
    ''' CalcApproxPower 1 writes one of two fixed notes chosen by kk. Any other value builds the
    ''' note from pieces, with temp2 switching wording when PopN is set.
    ''' </summary>
    Private Sub WriteNotes(ByVal kk As Integer, ByRef PassProp As PassProp1Type, ByRef HeO As HeType)
        Dim temp2 As String
        If PassProp.CalcApproxPower = 1 Then
            Select Case kk
                Case 0
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1886526), 0, HeO, 0)
                Case Else
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1887301), 0, HeO, 0)

            End Select
        Else
            temp2 = StringTable.GetResourceString(2597518)
            If PassProp.PopN > 0 Then
                temp2 = StringTable.GetResourceString(2597535)
            End If

            ' When the approximation was used for the exact calculation, the note also carries
            ' MaxNExactPower, and kk 3 uses a different middle piece.
            If PassProp.ApproxUsedForExact = 1 Then
                Select Case kk
                    Case 0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) & temp2 &
                                StringTable.GetResourceString(2597655) & PassProp.MaxNExactPower &
                                StringTable.GetResourceString(1887646), 0, HeO, 0)
                    Case 1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) & temp2 &
                                StringTable.GetResourceString(2597655) & PassProp.MaxNExactPower &
                                StringTable.GetResourceString(1888048), 0, HeO, 0)
                    Case 2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) & temp2 &
                                StringTable.GetResourceString(2597655) & PassProp.MaxNExactPower &
                                StringTable.GetResourceString(1888394), 0, HeO, 0)
                    Case 3
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597890) & temp2 &
                                StringTable.GetResourceString(2597953) & PassProp.MaxNExactPower &
                                StringTable.GetResourceString(1888709), 0, HeO, 0)
                End Select
            Else
                ' Otherwise kk 0 to 2 share one closing piece, kk 0 adds a second footer when
                ' SolveFor is Level2, and kk 3 or any other value writes nothing.
                Select Case kk
                    Case 0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) & temp2 &
                                StringTable.GetResourceString(2598087), 0, HeO, 0)
                        If PassProp.SolveFor = SolveLevel.Level2 Then
                            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2598164) & temp2 &
                                    StringTable.GetResourceString(2598298), 0, HeO, 0)
                        End If
                    Case 1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) & temp2 &
                                StringTable.GetResourceString(2598087), 0, HeO, 0)
                    Case 2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) & temp2 &
                                StringTable.GetResourceString(2598087), 0, HeO, 0)
                    Case 3
                End Select
            End If
        End If
    End Sub

#Region " Enums "

    ''' <summary>
    ''' Members are declared out of numeric order, but each has an explicit value. A comparison such
    ''' as SolveFor = SolveLevel.Level2 therefore tests the number 2, not the position.
    ''' </summary>
    Private Enum SolveLevel
        Level0 = 0
        Level5 = 5
        Level3 = 3
        Level1 = 1
        Level2 = 2
        Level4 = 4
        Level6 = 6
        Level7 = 7
        Level8 = 8
        Level9 = 9
        Level10 = 10
        Level11 = 11
        Level12 = 12
        Level13 = 13
    End Enum

#End Region

End Module
