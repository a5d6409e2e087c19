' Solves a proportion-based power problem either for the sample size N or for the alternative
' proportion P1. Each solver works on a deep-cloned copy of the parameter record, so the caller's
' record is written only once a search finishes. ProcessPass1Cal fills that record from one column
' of the PASS1 grid. Do1Cal and Do2Cal grow an interval tenfold until ProportionMath reports the
' target power, then bisect it, logging each trial to the panel's notes box; when CalcApproxPower
' is 0, critical values are always recomputed before power. ApproxText writes footer text naming
' the approximation used.
Partial Friend Module SampleSizeSolverTwo

    ''' <summary>
    ''' ApproxText compares its SolveFor argument against these members and tests only Option0 to
    ''' Option3; each member's value equals the number in its name, so the declaration order has no
    ''' effect.
    ''' </summary>
    Private Enum ChoiceKind As Integer
        Option0 = 0
        Option5 = 5
        Option3 = 3
        Option1 = 1
        Option2 = 2
        Option4 = 4
        Option6 = 6
        Option7 = 7
        Option8 = 8
        Option9 = 9
        Option10 = 10
        Option11 = 11
        Option12 = 12
        Option13 = 13
    End Enum

#Region " PASS Procedures "

    ''' <summary>
    ''' Finds the smallest N whose power reaches pass1a.Power, then stores the rounded-up N in
    ''' pass1a and recomputes its critical values and power so they match that integer N.
    ''' </summary>
    Private Sub Do1Cal(ByRef pass1a As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        ' Eps becomes the lower bisection bound if the very first trial already reaches the target
        ' power.
        Const Eps As Double = 1.0E-20
        Dim bb As Double
        Dim N As Double
        Dim bt As WinRatioTypes.PASSProp1aType
        Dim I As Integer

        Dim Found As Integer

        '*******************************************************
        '          ** F I N D   I N T E R V A L **
        '*******************************************************
        'get a valid starting increment
        bb = Eps
        '*****************************************
        'max N for populations
        N = 1000
        ' A positive PopN is a finite population size, and N is never allowed above it.
        If (PassProp1.PopN > 0) Then
            N = System.Math.Min(N, PassProp1.PopN)
        End If
        '*****************************************
        bt = CType(DataFileUtils.DeepClone(pass1a), WinRatioTypes.PASSProp1aType)
        Found = 0
        ' Bracketing step: for a target of 0.8, if N=1000 gives 0.6 and N=10000 gives 0.95, then
        ' bb=1000 and N=10000 bracket the answer.
        For I = 1 To 1000
            bt.N = N
            ' The exact (non-approximate) method needs critical values for the current N before
            ' power can be computed.
            If (PassProp1.CalcApproxPower = 0) Then
                ProportionMath.ComputeCriticalValues(bt, PassProp1)
            End If
            ProportionMath.ComputeApproximatePower(bt, PassProp1)
            If (bt.PowerTrial >= pass1a.Power) Then
                N = bt.N
                Found = 1
                Exit For
            End If
            ' On failure the tried N becomes the new lower bound and the next trial is ten times
            ' larger.
            N = N * 10
            bb = bt.N
            If (PassProp1.PopN > 0) Then
                N = System.Math.Min(N, PassProp1.PopN)
            End If
        Next I
        '****************************************************
        'Then solve for the Sample Size
        '****************************************************
        If (Found = 1) Then
            Dim MaxPower As Double
            Dim MinPower As Double
            Dim err As Double
            MaxPower = 10
            MinPower = -10
            ' Bisection keeps two bounds: N always has power at or above the target and bb below
            ' it, so N converges down to the smallest passing size.
            For I = 1 To 1000
                bt.N = (bb + N) / 2
                ' Each trial size is logged rounded up, with a prefix chosen by the approximate or
                ' exact mode.
                RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, If(PassProp1.CalcApproxPower <> 0, StringTable.GetResourceString(1249173), StringTable.GetResourceString(1249130)) + StringTable.GetResourceString(1249194) + CStr(System.Math.Ceiling(bt.N)))
                If (PassProp1.CalcApproxPower = 0) Then
                    ProportionMath.ComputeCriticalValues(bt, PassProp1)
                End If
                '*****************************************************
                ProportionMath.ComputeApproximatePower(bt, PassProp1)
                If (bt.PowerTrial >= pass1a.Power) Then
                    N = bt.N
                    MaxPower = bt.PowerTrial
                Else
                    bb = bt.N
                    MinPower = bt.PowerTrial
                End If
                err = MaxPower - MinPower
                ' Stops when the power spread is tiny or both bounds round up to the same whole N;
                ' with bounds 41.2 and 41.7 both give 42.
                If (err < 0.00000001 Or System.Math.Ceiling(N) = System.Math.Ceiling(bb)) Then
                    Exit For
                End If
                'stop when change of N<1 and not establishing power
                If (PassProp1.CalcApproxPower = 0 And System.Math.Ceiling(N) - System.Math.Ceiling(bb) <= 1) Then
                    Exit For
                End If
            Next I
            ' Rounds up so the reported N is a whole number still on the passing side.
            pass1a.N = System.Math.Ceiling(N)
            If (PassProp1.CalcApproxPower = 0) Then
                ProportionMath.ComputeCriticalValues(pass1a, PassProp1)
            End If
            ProportionMath.ComputeApproximatePower(pass1a, PassProp1)
        Else
            'no level was found
            pass1a.N = -1.7E+308
            pass1a.Alpha = -1.7E+308
            pass1a.Power = -1.7E+308

        End If
    End Sub

    ''' <summary>
    ''' Solves for P1 given N, alpha and target power; Search 1 looks above P0 and Search 0 below
    ''' it, and any other Search value leaves pass1a unchanged.
    ''' </summary>
    Private Sub Do2Cal(ByRef pass1a As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef PanelFrm As Pass2023.PanelFrm)
        '**************************************
        Const Eps As Double = 1.0E-200
        Dim aa As Double
        Dim bb As Double
        Dim bt As WinRatioTypes.PASSProp1aType
        Dim i As Integer
        Dim MaxPower As Double
        Dim MinPower As Double
        Dim err As Double
        Dim Found As Integer
        Select Case PassProp1.Search

            Case 1
                '*******************************************************
                '          ** F I N D   I N T E R V A L **
                '*******************************************************
                'get a valid starting increment
                aa = pass1a.P0 + Eps
                bb = 1
                '*****************************************
                bt = CType(DataFileUtils.DeepClone(pass1a), WinRatioTypes.PASSProp1aType)
                Found = 0
                ' If the trial at bb fails, bb grows tenfold and the failed value becomes the
                ' lower bound aa.
                For i = 1 To 1000
                    bt.P1 = bb
                    ProportionMath.ComputeApproximatePower(bt, PassProp1)
                    If (bt.PowerTrial >= pass1a.Power) Then
                        bb = bt.P1
                        Found = 1
                        Exit For
                    End If
                    bb = 10 * bb
                    aa = bt.P1
                Next i
                '****************************************************
                'Then solve for P1
                '****************************************************
                If (Found = 1) Then
                    MaxPower = 10
                    MinPower = -10
                    ' At most 50 halvings; bb always holds a P1 meeting the target and aa one that
                    ' does not.
                    For i = 1 To 50
                        bt.P1 = (aa + bb) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) + CStr(bt.P1))

                        '*****************************************************

                        ProportionMath.ComputeApproximatePower(bt, PassProp1)

                        '******************************************************

                        If (bt.PowerTrial >= pass1a.Power) Then
                            bb = bt.P1
                            MaxPower = bt.PowerTrial
                        Else
                            aa = bt.P1
                            MinPower = bt.PowerTrial
                        End If
                        err = MaxPower - MinPower
                        ' The loop ends early once power at the two bounds differs by less than
                        ' 1e-8.
                        If (err < 0.00000001) Then
                            'stop when similar
                            Exit For
                        End If
                    Next i
                    ' The result is the passing bound bb, recomputed so the stored PowerTrial
                    ' matches the stored P1.
                    bt.P1 = bb
                    ProportionMath.ComputeApproximatePower(bt, PassProp1)
                    pass1a.PowerTrial = bt.PowerTrial
                    pass1a.P1 = bt.P1
                Else
                    'no level was found
                    pass1a.PowerTrial = -1.7E+308
                    ' Sentinel values mark that no P1 above P0 reached the target.
                    pass1a.P1 = -1.7E+308
                End If


            Case 0
                '*******************************************************
                '          ** F I N D   I N T E R V A L **
                '*******************************************************
                'get a valid starting increment
                aa = Eps
                ' Below P0 the search runs between near zero and just under P0, where power is
                ' assumed to fall as P1 nears P0.
                bb = pass1a.P0 - Eps

                bt = CType(DataFileUtils.DeepClone(pass1a), WinRatioTypes.PASSProp1aType)
                bt.P1 = aa
                ProportionMath.ComputeApproximatePower(bt, PassProp1)
                ' The search runs only if the value farthest from P0 already exceeds the target;
                ' otherwise no P1 below P0 can work.
                If (bt.PowerTrial > pass1a.Power) Then
                    '****************************************************
                    'Then solve for P1
                    '****************************************************
                    MinPower = -10
                    MaxPower = 10
                    For i = 1 To 50
                        bt.P1 = (aa + bb) / 2
                        RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, StringTable.GetResourceString(1249203) + CStr(bt.P1))

                        '*****************************************************

                        ProportionMath.ComputeApproximatePower(bt, PassProp1)

                        '******************************************************

                        If (bt.PowerTrial >= pass1a.Power) Then
                            ' Here the passing bound is the lower one, aa, and the failing bound
                            ' bb sits nearer P0.
                            aa = bt.P1
                            MaxPower = bt.PowerTrial
                        Else
                            bb = bt.P1
                            MinPower = bt.PowerTrial
                        End If
                        err = MaxPower - MinPower
                        If (err < 0.00000001) Then
                            'stop when similar
                            Exit For
                        End If
                    Next i
                    ' The result is aa, the passing P1 closest to P0 that was found.
                    bt.P1 = aa
                    ProportionMath.ComputeApproximatePower(bt, PassProp1)
                    pass1a.PowerTrial = bt.PowerTrial
                    pass1a.P1 = bt.P1
                Else
                    'no level was found
                    pass1a.PowerTrial = -1.7E+308
                    ' Marks that no P1 below P0 reached the target.
                    pass1a.P1 = -1.7E+308
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Loads column Pass1Index of PASS1 into pass1a: rows 1 and 2 are converted to probabilities P0
    ''' and P1 using the margin and parameter types with row 6 as an extra input, row 3 is N, row 4
    ''' alpha and row 5 beta.
    ''' </summary>
    Private Sub ProcessPass1Cal(ByRef Pass1Index As Integer, ByRef PASS1 As Double(,), ByRef pass1a As WinRatioTypes.PASSProp1aType, ByRef PassProp1 As WinRatioTypes.PassProp1Type)
        '*****************************************************
        '                 ** S e t u p **
        ' convert from Pass1 to pass1a
        '*****************************************************
        pass1a.Finish = 0
        ' Resets the iteration counters so a reused record starts a fresh calculation.
        pass1a.iter = 0

        'Fix P0
        ProportionMath.ConvertToProbability(0, PassProp1.MarginType, PASS1(6, Pass1Index), PASS1(1, Pass1Index), pass1a.P0)

        'Fix P1
        ProportionMath.ConvertToProbability(0, PassProp1.ParmType, PASS1(6, Pass1Index), PASS1(2, Pass1Index), pass1a.P1)

        'Fix N
        pass1a.N = PASS1(3, Pass1Index)
        ' N is raised to at least 1; an entry of 0 or a negative one becomes 1.
        If (pass1a.N < 1) Then pass1a.N = 1

        'Fix Alpha
        pass1a.Alpha = PASS1(4, Pass1Index)

        'Fix beta
        pass1a.Beta = PASS1(5, Pass1Index)
        ' Target power is derived from beta: beta 0.2 gives power 0.8.
        pass1a.Power = 1 - pass1a.Beta
        ' Old1 and Old2 start at the same -1.7E+308 marker used for failed searches.
        pass1a.Old1 = -1.7E+308
        pass1a.Old2 = -1.7E+308

        'Check for approx power for Search for exact
        If (PassProp1.CalcApproxPower = 0) Then
            ' In exact mode, critical values are ready before any power call on the loaded record.
            ProportionMath.ComputeCriticalValues(pass1a, PassProp1)
        End If
    End Sub

    ''' <summary>
    ''' Writes a footer stating which power method produced the figures, worded by the solve target
    ''' SolveFor; SolveFor values without a matching case write nothing.
    ''' </summary>
    Private Sub ApproxText(ByVal SolveFor As Integer, ByRef PassProp1 As WinRatioTypes.PassProp1Type, ByRef He As PanelObjects.HeType)
        Dim TempStrApp1 As String
        ' Approximate mode uses one message for Option0 and another for every other SolveFor.
        If (PassProp1.CalcApproxPower = 1) Then
            Select Case SolveFor
                Case ChoiceKind.Option0
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1886526), 0, He, 0)
                Case Else
                    ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1887301), 0, He, 0)
            End Select
        Else
            TempStrApp1 = StringTable.GetResourceString(2597518)
            ' The text fragment inserted into the exact-mode messages depends on whether a finite
            ' population size is set.
            If (PassProp1.PopN > 0) Then
                TempStrApp1 = StringTable.GetResourceString(2597535)
            End If
            ' When the approximation stood in for exact power, the footer also reports
            ' MaxNExactPower, and only Option0 to Option3 have messages.
            If (PassProp1.ApproxUsedForExact = 1) Then
                Select Case SolveFor
                    Case ChoiceKind.Option0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) + TempStrApp1 + StringTable.GetResourceString(2597655) + CStr(PassProp1.MaxNExactPower) + StringTable.GetResourceString(1887646), 0, He, 0)
                    Case ChoiceKind.Option1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) + TempStrApp1 + StringTable.GetResourceString(2597655) + CStr(PassProp1.MaxNExactPower) + StringTable.GetResourceString(1888048), 0, He, 0)
                    Case ChoiceKind.Option2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) + TempStrApp1 + StringTable.GetResourceString(2597655) + CStr(PassProp1.MaxNExactPower) + StringTable.GetResourceString(1888394), 0, He, 0)
                    Case ChoiceKind.Option3
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597890) + TempStrApp1 + StringTable.GetResourceString(2597953) + CStr(PassProp1.MaxNExactPower) + StringTable.GetResourceString(1888709), 0, He, 0)
                End Select
            Else
                Select Case SolveFor
                    Case ChoiceKind.Option0
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597564) + TempStrApp1 + StringTable.GetResourceString(2598087), 0, He, 0)
                        ' Option0 adds a second footer when the record's own SolveFor is 2.
                        If (PassProp1.SolveFor = 2) Then
                            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2598164) + TempStrApp1 + StringTable.GetResourceString(2598298), 0, He, 0)
                        End If
                    Case ChoiceKind.Option1
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597750) + TempStrApp1 + StringTable.GetResourceString(2598087), 0, He, 0)
                    Case ChoiceKind.Option2
                        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2597813) + TempStrApp1 + StringTable.GetResourceString(2598087), 0, He, 0)
                End Select
            End If
        End If
    End Sub

#End Region

End Module
