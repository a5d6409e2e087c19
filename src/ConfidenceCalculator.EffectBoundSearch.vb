' Computes confidence limits for an effect measured as a difference between two marginal
' proportions, and reads the inputs for mean-difference and slope rows from a numeric table.
' ComputeBoundsBySolver finds each bound with a Brent root search, bracketed on one side of the
' point estimate. RunIterativeSearch instead scans a grid of differences below, then above, the
' observed difference and refines the grid around the point whose power is highest without
' exceeding Alpha. Both routines normalize the proportions before using them. The row loaders fill
' ByRef outputs and set both limits to a sentinel, and ComputeConfidenceBounds turns slope
' statistics into a t-based margin.
Partial Module ConfidenceCalculator

#Region "All"


    Public Sub ComputeBoundsBySolver(ByRef iOption As Integer, ByRef Power As ModelTypes.ProbabilityResult, ByRef Panel1 As Pass2023.PanelFrm)
        Dim X(7), A, B, Width As Double
        Dim MaxIteration As Integer


        ' Tolerance and iteration cap shared by every BrentRoot call below.
        Width = 0.000000000001
        MaxIteration = 500
        ' Normalization runs before the copy, so X holds the adjusted proportions; X(0) is left
        ' unused.
        BrentSolver.NormalizeProbabilities(Power.Proportions)
        X(1) = Power.Proportions.Iota
        X(2) = Power.Proportions.Lambda
        X(3) = Power.Proportions.Kappa
        X(4) = Power.Proportions.Mu
        X(5) = Power.Parameter5
        X(6) = Power.Parameter6
        X(7) = Power.Alpha


        ' Option 0 splits the open interval (-1, 1) at the estimate, and the 1e-10 offsets keep
        ' the estimate out of both brackets; selector 17 is used for both roots.
        If iOption = 0 Then
            A = -0.9999999999
            B = Power.EffectSize.Value - 0.0000000001
            Power.EffectSize.Lower = BrentSolver.BrentRoot(17, 0, A, B, Width, X, MaxIteration)
            A = Power.EffectSize.Value + 0.0000000001
            B = 0.9999999999
            Power.EffectSize.Upper = BrentSolver.BrentRoot(17, 0, A, B, Width, X, MaxIteration)
        Else
            ' Other options use selector 18 and take the outer bracket ends from the existing
            ' Lower and Upper, so the caller must set those first.
            If Power.Proportions.Iota = 0 Then
                ' With Iota and Lambda both zero no search is done and the huge constants are
                ' written in place of limits.
                If Power.Proportions.Lambda = 0 Then
                    Power.EffectSize.Lower = 0
                    Power.EffectSize.Upper = 9.876E+300
                    Power.EffectSize.Value = 9.8888E+300
                Else
                    ' Lower and the estimate are fixed at 0, so the upper bracket runs from just
                    ' above 0 to the previous Upper.
                    Power.EffectSize.Lower = 0
                    Power.EffectSize.Value = 0
                    A = Power.EffectSize.Value + 0.0000000001
                    B = Power.EffectSize.Upper
                    Power.EffectSize.Upper = BrentSolver.BrentRoot(18, 0, A, B, Width, X, MaxIteration)
                End If
            Else
                If Power.Proportions.Lambda = 0 Then
                    ' Value is read here before it is overwritten with the sentinel below, so this
                    ' order must be kept.
                    A = Power.EffectSize.Lower
                    B = Power.EffectSize.Value - 0.0000000001
                    Power.EffectSize.Lower = BrentSolver.BrentRoot(18, 0, A, B, Width, X, MaxIteration)
                    Power.EffectSize.Value = 9.876E+300
                    Power.EffectSize.Upper = 9.876E+300
                Else
                    A = Power.EffectSize.Lower
                    B = Power.EffectSize.Value - 0.0000000001
                    Power.EffectSize.Lower = BrentSolver.BrentRoot(18, 0, A, B, Width, X, MaxIteration)
                    A = Power.EffectSize.Value + 0.0000000001
                    B = Power.EffectSize.Upper
                    Power.EffectSize.Upper = BrentSolver.BrentRoot(18, 0, A, B, Width, X, MaxIteration)
                End If
            End If
        End If
    End Sub

    Public Sub RunIterativeSearch(ByRef Power As ModelTypes.ProbabilityResult, ByRef Panel1 As Pass2023.PanelFrm)
        Dim Prob1, PowerValue As Double
        Dim XCurrent As Double
        Dim Z1() As Double
        Dim XEnd, XUpper, XStart, XLower As Double
        Dim Dir, Iter As Integer
        Dim StepSize As Double
        Dim Point, Count, I, Iter1 As Integer
        Dim BestX As Double
        Dim Found As Integer
        ' Sized for every point of every pass in one direction, plus margin; for example, 20 grid
        ' points and 3 passes give 72.
        Dim MaxPoints As Integer = (Power.GridPoints + 4) * Power.Passes

        Power.Proportions.Adjustment = 0
        Power.ErrorCode = 0
        Power.WarningCode = 0
        BrentSolver.NormalizeProbabilities(Power.Proportions)

        Dim BestBelow, MaxPower, HighLimit, LowLimit, PLower, PUpper As Double
        Dim Powers() As Double

        ' Direction 0 scans from near -1 up to the observed difference, and direction 1 scans from
        ' that difference up to near +1.
        XLower = -0.9999999999
        XUpper = Power.Proportions.Marginal1 - Power.Proportions.Marginal2
        Power.EffectSize.Value = XUpper

        For Dir = 0 To 1
            If Dir = 1 Then
                XLower = Power.Proportions.Marginal1 - Power.Proportions.Marginal2
                XUpper = 0.9999999999
            End If

            ' Arrays and counters restart for each direction, so the upper bound never sees points
            ' from the lower scan.
            ReDim Z1(MaxPoints), Powers(MaxPoints)
            Count = 0
            MaxPower = 0

            ' If no point ever qualifies, the bound stays at the end of its range.
            If Dir = 0 Then
                BestX = -1.0
            Else
                BestX = 1.0
            End If

            For Iter = 1 To Power.Passes
                If Dir = 0 Then
                    XStart = MathHelper.Min2(XUpper, XLower)
                    XEnd = MathHelper.Max2(XUpper, XLower)
                    ' Example: a range from -1 to 0.2 with 13 grid points gives a step of 0.1.
                    StepSize = Math.Abs(XEnd - XStart) / (Power.GridPoints - 1.0)
                Else
                    XEnd = MathHelper.Min2(XUpper, XLower)
                    XStart = MathHelper.Max2(XUpper, XLower)
                    ' The step is negative here, so the upper scan walks down from the larger end
                    ' toward the observed difference.
                    StepSize = -Math.Abs(XEnd - XStart) / (Power.GridPoints - 1.0)
                End If

                Point = 0
                Found = 0
                ' Starting one step back makes the first increment land exactly on XStart.
                XCurrent = XStart - StepSize

                For Iter1 = 1 To Power.GridPoints
                    XCurrent = XCurrent + StepSize
                    Point = Point + 1
                    RtfFormatting.AppendText(Panel1.RichTextBox_Notes, StringTable.GetResourceString(1668403) & CStr(Dir) & StringTable.GetResourceString(1668416) & CStr(Iter) & StringTable.GetResourceString(1668429) & CStr(Point))
                    If Point Mod 20 = 0 Then
                        DataFileUtils.HandleExpiredTrial()
                    End If

                    ' For difference x, the other proportion must lie in [max(0, -x), min(1, 1 -
                    ' x)] so both stay within [0, 1]; x = 0.3 gives [0, 0.7].
                    LowLimit = MathHelper.Max2(0, -XCurrent)
                    HighLimit = MathHelper.Min2(1, 1 - XCurrent)
                    Select Case Dir
                        Case 0
                            PLower = LowLimit
                            PUpper = HighLimit
                        Case Else
                            PLower = LowLimit
                            PUpper = HighLimit
                    End Select

                    ' MinimizeBrent returns the power for this difference, searched over the
                    ' proportion range.
                    ProportionIntervals.MinimizeBrent(XCurrent, Power, PLower, PUpper, Prob1, PowerValue)
                    Count = Count + 1
                    Z1(Count) = XCurrent
                    Powers(Count) = PowerValue

                    ' A near-zero power after a qualifying point has been found pulls the upper
                    ' end in. A power at or below Alpha is kept if it is the largest so far. Any
                    ' higher power ends this pass.
                    If PowerValue < 0.00000001 Then
                        If Found = 1 Then
                            XUpper = XCurrent
                        End If
                    ElseIf PowerValue <= Power.Alpha Then
                        If PowerValue > MaxPower Then
                            Found = 1
                            BestX = XCurrent
                            MaxPower = PowerValue
                            Power.BestEffect = XCurrent
                            Power.BestPower = MaxPower
                        End If
                    Else
                        Exit For
                    End If
                Next

                ' After each pass, XUpper becomes the smallest scanned x whose power exceeded
                ' Alpha, or 1 if there is none. BestX is the x at or below it with the largest
                ' power not above Alpha. Because Count keeps growing, earlier passes take part
                ' too.
                If Dir = 0 Then
                    XUpper = 1.0
                    For I = 1 To Count
                        If Powers(I) > Power.Alpha AndAlso XUpper > Z1(I) Then
                            XUpper = Z1(I)
                        End If
                    Next
                    BestBelow = 0
                    For I = 1 To Count
                        If Z1(I) <= XUpper AndAlso Powers(I) <= Power.Alpha AndAlso Powers(I) > BestBelow Then
                            BestBelow = Powers(I)
                            BestX = Z1(I)
                        End If
                    Next
                    ' The next pass starts two steps before BestX; with a step of 0.1 and BestX of
                    ' -0.4 it starts at -0.6.
                    XLower = BestX - 2 * StepSize
                Else
                    ' Mirror of the lower case. Since StepSize is negative, BestX - 2*StepSize
                    ' lies two steps above BestX.
                    XLower = -1.0
                    For I = 1 To Count
                        If Powers(I) > Power.Alpha AndAlso XLower < Z1(I) Then
                            XLower = Z1(I)
                        End If
                    Next
                    BestBelow = 0
                    For I = 1 To Count
                        If Z1(I) >= XLower AndAlso Powers(I) <= Power.Alpha AndAlso Powers(I) > BestBelow Then
                            BestBelow = Powers(I)
                            BestX = Z1(I)
                        End If
                    Next
                    XUpper = BestX - 2 * StepSize
                End If

                DataFileUtils.HandleExpiredTrial()
            Next

            ' The last refined BestX becomes the bound for this direction.
            If Dir = 0 Then
                Power.EffectSize.Lower = BestX
            Else
                Power.EffectSize.Upper = BestX
            End If
        Next

    End Sub

    Public Sub ComputeEffectStatistics(ByRef ErrorCode As Integer, ByRef WarningCode As Integer, ByRef Row As Integer, ByRef LowerLimit As Double, ByRef UpperLimit As Double, ByRef Mean1 As Double, ByRef Mean2 As Double, ByRef SD1 As Double, ByRef SD2 As Double, ByRef Level As Double, ByRef Difference As Double, ByRef N1 As Double, ByRef N2 As Double, ByRef Table(,) As Double, ByRef Scale As Double, ByRef StdError As Double, ByRef Effect As Double, ByRef Stat1 As Double, ByRef Stat2 As Double, ByRef Stat3 As Double, ByRef Stat4 As Double, ByRef Options As CalcOptions)
        Dim PooledSD As Double

        ErrorCode = 0
        WarningCode = 0
        Mean1 = Table(1, Row)
        Mean2 = Table(2, Row)
        SD1 = Table(3, Row)
        SD2 = Table(4, Row)
        Level = Table(5, Row)
        Difference = Table(6, Row)

        ' Rank selects how columns 7 and 8 give the group sizes. Rank 0 scales both columns. Rank
        ' 1 multiplies N1 by column 8. Rank 2 treats column 7 as a total and column 8 as a
        ' percentage in group 1, so 200 and 30 give N1 = 60 and N2 = 140.
        Select Case Options.Rank
            Case 0
                N1 = MathHelper.AbsValue(Table(7, Row) * Scale)
                If N1 < 1 Then
                    N1 = 1
                End If
                N2 = MathHelper.AbsValue(Table(8, Row) * Scale)
            Case 1
                N1 = MathHelper.AbsValue(Table(7, Row) * Scale)
                If N1 < 1 Then
                    N1 = 1
                End If
                N2 = Math.Abs(MathHelper.AbsValue(N1 * Table(8, Row)))
            Case 2
                N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Table(7, Row)) * Table(8, Row) / 100))
                If N1 < 1 Then
                    N1 = 1
                End If
                N2 = Math.Abs(Table(7, Row) - N1)
        End Select

        ' Sizes are floored at 1 so the 1/N terms below stay finite.
        If N2 < 1 Then
            N2 = 1
        End If

        ' EqualVariances = 1 uses the pooled SD; otherwise each group's variance is divided by its
        ' own size.
        If Options.EqualVariances = 1 Then
            PooledSD = Math.Sqrt(((N1 - 1) * SD1 * SD1 + (N2 - 1) * SD2 * SD2) / (N1 + N2 - 2))
            StdError = PooledSD * Math.Sqrt(1 / N1 + 1 / N2)
        Else
            StdError = Math.Sqrt(SD1 * SD1 / N1 + SD2 * SD2 / N2)
        End If

        Effect = Difference
        ' Both limits get the same large negative sentinel, meaning no limit has been computed
        ' yet.
        LowerLimit = -1.7E+308
        UpperLimit = -1.7E+308
    End Sub

    Public Sub ComputeConfidenceBounds(ByRef Slope As Double, ByRef SDX As Double, ByRef SDY As Double, ByRef ResidualSD As Double, ByRef N As Double, ByRef Alpha As Double, ByRef LowerMargin As Double, ByRef UpperMargin As Double, ByRef Table(,) As Double, ByRef Settings As PanelObjects.SettingsSetQ)
        Dim Probability As Double
        Dim DF As Double = N - 2
        Dim TValue As Double

        ' Top = 1 gives a one-sided quantile; with Alpha 0.05 that is 0.95 rather than 0.975.
        Select Case Settings.Top
            Case 1
                Probability = 1 - Alpha
            Case Else
                Probability = 1 - Alpha / 2
        End Select

        TValue = DistributionFunctions.InverseStudentTCdf(Probability, DF)

        Select Case Settings.Priority
            Case 0
                ' The residual variance is (SDY² - slope²·SDX²)·(N-1)/(N-2). A negative value ends
                ' the routine with margins 0 and 1.
                ResidualSD = (SDY * SDY - Slope * Slope * SDX * SDX) * ((N - 1) / (N - 2))
                If ResidualSD >= 0 Then
                    ResidualSD = Math.Sqrt(ResidualSD)
                Else
                    ResidualSD = 0
                    LowerMargin = 0
                    UpperMargin = 1
                    Exit Sub
                End If
            Case Else
                ResidualSD = SDY
        End Select

        If ResidualSD > 0 Then
            ' The margin is t·s/(SDX·√(N-1)) and is the same on both sides; t = 2, s = 3, SDX =
            ' 1.5 and N = 5 give 2.
            LowerMargin = TValue * (ResidualSD / (SDX * Math.Sqrt(N - 1)))
            UpperMargin = TValue * (ResidualSD / (SDX * Math.Sqrt(N - 1)))
        Else
            LowerMargin = 1
            UpperMargin = 1
        End If
    End Sub

    ''' <summary>
    ''' Reads one slope row from the table: column 5 is a confidence level turned into Alpha (0.95
    ''' gives 0.05), N is floored at 1, and both limits are set to the sentinel.
    ''' </summary>
    Public Sub LoadTableRow(ByRef ErrorCode As Integer, ByRef WarningCode As Integer, ByRef Row As Integer, ByRef LowerLimit As Double, ByRef UpperLimit As Double, ByRef Slope As Double, ByRef SDX As Double, ByRef SDY As Double, ByRef N As Double, ByRef Alpha As Double, ByRef Difference As Double, ByRef Table(,) As Double, ByRef Effect As Double, ByRef Settings As PanelObjects.SettingsSetQ)
        ErrorCode = 0
        WarningCode = 0
        Slope = Table(1, Row)
        SDX = Table(2, Row)
        SDY = Table(3, Row)
        N = Table(4, Row)
        If N < 1 Then
            N = 1
        End If
        Alpha = 1 - Table(5, Row)
        Difference = Table(6, Row)
        Effect = Difference
        LowerLimit = -1.7E+308
        UpperLimit = -1.7E+308
    End Sub
#End Region

End Module
