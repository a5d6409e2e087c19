' Computes and draws the small statistical plots placed along the borders of a scatter plot: box
' plots, dot plots, histograms and density traces, along with default settings for each and a
' running min/max tracker. DrawScatterPlot converts each point's X or Y to axis scale and sorts an
' index array so the values can be read in ascending order. It also builds a parallel array of
' group numbers in that sorted order, fills each active border plot's count, value range and pixel
' bounds, and calls that plot's draw routine. DrawBoxPlot gets quartiles, fences and adjacent
' values from ComputeFiveNumberSummary, and DrawHistogram gets bin counts and edges from
' ComputeHistogramBins; these, like ComputeDensityTrace, read Y through the index array and rely
' on it being ascending. Point arrays are used from index 1, and group slot 0 holds all points
' when groups are overlaid or absent.
Partial Module PlotStatistics

    ''' <summary>
    ''' Fills Data(j) for each group j from VertHort.GroupStart to NumGroupsActive with quartiles,
    ''' fence values and adjacent values. The caller must size Data to at least NumGroupsActive and
    ''' set Percentile, InnerFence and OuterFence in each slot beforehand, as DrawBoxPlot does.
    ''' CaseInGroup lists indices into Y in ascending order of Y, and Symbols(k) is the group of the
    ''' k-th sorted point; the adjacent-value scans depend on that order.
    ''' </summary>
    Public Sub ComputeFiveNumberSummary(ByVal VertHort As PlotStructures.BorderBoxPlotType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByRef Data() As PlotStructures.FiveNumberSummaryType)

        Dim GroupData() As Integer
        Dim GroupSize, i, j, k, m As Integer
        Dim Hspread, UpperFence, LowerFence As Double
        Dim UpperLimit, LowerLimit, StartIndex As Integer

        ' VertHort.N is the total number of points over all groups, so GroupSize bounds every scan
        ' below rather than being the size of one group.
        GroupSize = VertHort.N

        ' With no points every Data slot is left as the caller set it.
        If GroupSize < 1 Then
            Exit Sub
        End If

        ' GroupData is filled from index 1; N + 1 slots let one group hold every point, as the
        ' overlay case does.
        ReDim GroupData(GroupSize)

        For j = VertHort.GroupStart To VertHort.NumGroupsActive
            ' i counts the members of group j, and after the Select it is both the group size
            ' handed to Percentile and the index of the group's largest value.
            i = 0
            Select Case VertHort.GroupType
                ' Separate groups: k walks the sorted positions, so GroupData(1..i) keeps the
                ' members of group j in ascending order of Y.
                Case 0
                    For k = 1 To GroupSize
                        If Symbols(k) = j Then
                            i += 1 ' number of observations in this group
                            GroupData(i) = CaseInGroup(k)
                        End If
                    Next
                ' Overlay: the whole sorted list is taken in order as one group.
                Case 1
                    i = GroupSize

                    For m = 1 To GroupSize
                        GroupData(m) = CaseInGroup(m)
                    Next
            End Select

            With Data(j)

                ' All three quartiles use the method code stored in .Percentile over the i sorted
                ' members held in GroupData.
                .Q75 = PercentileCalculator.Percentile(.Percentile, 0.75, i, Y, GroupData)
                .Q50 = PercentileCalculator.Percentile(.Percentile, 0.5, i, Y, GroupData) 'this is the median
                .Q25 = PercentileCalculator.Percentile(.Percentile, 0.25, i, Y, GroupData)

                ' Fences are measured from the quartiles in units of the spread between them.
                ' Example: Q25 = 10, Q75 = 20, InnerFence 1.5 and OuterFence 3 give Hspread 10,
                ' UpperFence 35, UpperSevere 50, LowerFence -5 and LowerSevere -20.
                Hspread = .Q75 - .Q25
                UpperFence = .Q75 + .InnerFence * Hspread
                .UpperSevere = .Q75 + .OuterFence * Hspread
                LowerFence = .Q25 - .InnerFence * Hspread
                .LowerSevere = .Q25 - .OuterFence * Hspread

                'find upper adjacent value
                UpperLimit = CInt(MathHelper.Max2(i / 2.0#, 1.0#))
                LowerLimit = CInt(MathHelper.Max2(UpperLimit / 2.0#, 1.0#))
                ' The upper search skips the lower part of the group: StartIndex is UpperLimit +
                ' LowerLimit - 2, about three quarters of the way up. Example: i = 40 gives
                ' UpperLimit 20, LowerLimit 10 and StartIndex 28. CInt rounds halves to even, so i
                ' = 5 gives UpperLimit 2, LowerLimit 1 and StartIndex 1.
                StartIndex = MathHelper.Max2(UpperLimit + LowerLimit - 2, 1)

                ' The default is the group's largest value, kept when no step across UpperFence is
                ' found between StartIndex and the top, that is, when nothing lies above the
                ' fence.
                .UpperAdjacent = Y(GroupData(i))
                ' k stops at i - 1 because each test also reads position k + 1.
                For k = StartIndex To i - 1
                    ' Runs at k = 5000, 10000 and so on, so only groups with more than 5000
                    ' members reach it.
                    If k Mod 5000 = 0 Then
                        DataFileUtils.HandleExpiredTrial()
                    End If

                    ' The first k whose value is at or below UpperFence while the next is above it
                    ' marks the largest value inside the fence; because the values ascend, no
                    ' later k can also match.
                    If Y(GroupData(k)) <= UpperFence AndAlso UpperFence < Y(GroupData(k + 1)) Then
                        .UpperAdjacent = Y(GroupData(k))
                        Exit For
                    End If
                Next
                ' Keeps the whisker from ending inside the box when the value found lies below the
                ' upper quartile.
                If .UpperAdjacent < .Q75 Then
                    .UpperAdjacent = .Q75
                End If

                'find lower adjacent value
                StartIndex = MathHelper.Min2(MathHelper.Max2(UpperLimit - LowerLimit + 2, 1), i)
                ' Mirror of the upper search: the start is UpperLimit - LowerLimit + 2, held
                ' within 1..i, about a quarter of the way up (12 for i = 40), and the scan runs
                ' downward. The default is the smallest value, kept when nothing lies below
                ' LowerFence.
                .LowerAdjacent = Y(GroupData(1))
                For k = StartIndex To 2 Step -1
                    ' Matches the smallest value at or above LowerFence whose lower neighbour is
                    ' below it.
                    If Y(GroupData(k)) >= LowerFence AndAlso LowerFence > Y(GroupData(k - 1)) Then
                        .LowerAdjacent = Y(GroupData(k))
                        Exit For
                    End If
                Next

                ' Keeps the lower whisker from ending inside the box.
                If .LowerAdjacent > .Q25 Then
                    .LowerAdjacent = .Q25
                End If

            End With
        Next

    End Sub

    ''' <summary>
    ''' Builds a smoothed density curve for each group on DensityTrace.NumDensities evenly spaced X
    ''' values from XMin to XMax. It writes DensityData(group, step).X and .Y and updates
    ''' MaxDensity, MaxXDensity, DSum and TraceDone on DensityTrace. Each sorted point within half a
    ''' bandwidth of an X adds a cosine-shaped weight there. CaseInGroup must list Y indices in
    ''' ascending order, since the window pointers below only move forward. With Wide = -1 each
    ''' group's curve is scaled to a peak of 1; otherwise its area is scaled to GroupMax times Wide.
    ''' </summary>
    Public Sub ComputeDensityTrace(ByVal GroupSize As Integer, ByVal NumGroups As Integer, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByRef DensityData(,) As ModelTypes.DensityPoint, ByRef DensityTrace As PlotStructures.DensityTraceType)

        Dim GroupData() As Integer
        Dim Width1, Width2, Width3 As Double
        Dim GroupStart As Integer
        Dim StepNum As Integer
        Dim StepWidth As Double
        Dim GroupMax As Integer
        Dim Group2, Group3, Bar2, PointNum As Integer
        Dim YI, YLow, YHigh As Double
        Dim X As Double
        Dim u As Double
        Dim Norm As Double
        Dim q1, q3 As Integer
        Dim Spread As Double
        Dim H2 As Double
        Dim lowerBounds() As Double
        Dim upperBounds() As Double
        Dim y1, y2 As Double
        Dim w As Double
        Dim GroupPeak As Double

        ' Cleared first so that every early exit leaves the trace marked as not done; it is set
        ' true only after all groups finish.
        DensityTrace.TraceDone = False
        ' Allocated before the checks, so the caller gets a zeroed array sized for groups
        ' 0..NumGroups and steps 1..NumDensities even when nothing is computed.
        ReDim DensityData(NumGroups, DensityTrace.NumDensities)

        ReDim GroupData(GroupSize)

        ' One point cannot form a curve, so the zeroed array is returned.
        If GroupSize < 2 Then Exit Sub
        Width1 = DensityTrace.XMin
        Width2 = DensityTrace.XMax
        Width3 = Width2 - Width1

        ' A zero range would put every X at the same place and make StepWidth zero.
        If Width3 = 0 Then Exit Sub

        ' NumDensities points span the range with NumDensities - 1 gaps. Example: XMin 0, XMax 10
        ' and 51 points give StepWidth 0.2.
        StepWidth = Width3 / (DensityTrace.NumDensities - 1)
        DensityTrace.MaxDensity = 0.0#
        DensityTrace.DSum = 0.0#

        ' The kernel below is 1 + cos(u * YLow) with |YLow| < 0.5; u * 0.5 is about 3.1416, so the
        ' weight is 2 at the centre of the window and falls to 0 at its edges.
        u = 6.28318530717958

        ' With no groups one pass runs over slot 0 holding all points; with groups, slot 0 stays
        ' zero and groups 1..NumGroups are computed.
        GroupStart = 1
        If NumGroups = 0 Then
            GroupStart = 0
        End If

        For Group2 = GroupStart To NumGroups

            GroupMax = 0
            GroupPeak = 0.0#
            ' Group 0 copies the whole sorted list; other groups keep only their members, still in
            ' ascending order, with GroupMax as their count.
            If Group2 = 0 Then
                GroupMax = GroupSize
                For Group3 = 1 To GroupSize
                    GroupData(Group3) = CaseInGroup(Group3)
                Next
            Else
                For Group3 = 1 To GroupSize
                    If Symbols(Group3) = Group2 Then
                        GroupMax = GroupMax + 1
                        GroupData(GroupMax) = CaseInGroup(Group3)
                    End If
                Next
            End If

            ' DensityPercent is 0 if the bandwidth comes from the statistics,
            ' else it is the bandwidth in percent of the range
            If DensityTrace.DensityPercent > 0.0# Then
                ' A fixed bandwidth as a share of the value range. Example: range 10 and
                ' DensityPercent 5 give Norm 0.5.
                Norm = Width3 * DensityTrace.DensityPercent / 100.0#
            Else
                ' q3 and q1 are positions near the upper and lower quartiles, held within
                ' 1..GroupMax. Example: GroupMax 32 gives 0.75 * 33 = 24.75, rounded to 25, and
                ' 0.25 * 33 = 8.25, rounded to 8.
                q3 = CInt(MathHelper.Min2(MathHelper.Max2(0.75 * (GroupMax + 1), 1.0#), GroupMax))
                q1 = CInt(MathHelper.Min2(MathHelper.Max2(0.25 * (GroupMax + 1), 1.0#), GroupMax))

                ' Spread is at least 1, so a group whose quartile values are equal still gets a
                ' nonzero bandwidth.
                Spread = MathHelper.Max2(Y(GroupData(q3)) - Y(GroupData(q1)), 1.0#)
                ' Example: 32 points with a spread of 10 give 0.67 * 10 * 32^-0.2 = 0.67 * 10 * 0.5 =
                ' 3.35.
                Norm = 0.67 * Spread * (GroupMax ^ (-0.2))

            End If

            ' H2 is half the bandwidth; YLow = (X - YI) / Norm stays within ±0.5 for points inside
            ' ±H2, which is where the kernel is nonzero.
            H2 = Norm / 2.0#

            ' The window for each X is fixed before the summing pass so the pointer scans can
            ' compare against it.
            ReDim lowerBounds(DensityTrace.NumDensities)
            ReDim upperBounds(DensityTrace.NumDensities)

            ' First loop sets up the x position
            For StepNum = 1 To DensityTrace.NumDensities
                ' X grows by repeated addition of StepWidth, so the last X can differ from XMax by
                ' rounding error.
                If StepNum = 1 Then
                    X = Width1
                Else
                    X = X + StepWidth
                End If
                DensityData(Group2, StepNum).X = X
                lowerBounds(StepNum) = X - H2
                upperBounds(StepNum) = X + H2
            Next

            ' Bar2 is the first point not below the window and Group3 the point that ends it. Both
            ' carry over from one X to the next: X only increases and the values ascend, so
            ' neither pointer ever needs to move back.
            Group3 = 1
            Bar2 = 1
            For StepNum = 1 To DensityTrace.NumDensities

                ' find the first point inside the bandwidth
                Do While lowerBounds(StepNum) > Y(GroupData(Bar2))
                    Bar2 = Bar2 + 1
                    ' When every remaining value lies below the window, Bar2 rests on the last
                    ' member and the loop ends.
                    If Bar2 > GroupMax Then
                        Bar2 = GroupMax
                        Exit Do
                    End If
                Loop

                ' Group3 advances past every value up to the upper bound, stopping at the first
                ' value above it or at the last member, so the range Bar2..Group3 can include one
                ' point outside the window.
                Do While upperBounds(StepNum) >= Y(GroupData(Group3)) And Group3 < GroupMax
                    Group3 = Group3 + 1
                    If Group3 > GroupMax Then
                        Group3 = GroupMax
                        Exit Do
                    End If
                Loop

                ' Points in Bar2..Group3 that lie outside the window are filtered out by the
                ' bounds test below.
                For PointNum = Bar2 To Group3
                    YI = Y(GroupData(PointNum))
                    ' points between lowerBounds and upperBounds
                    If YI >= lowerBounds(StepNum) AndAlso YI <= upperBounds(StepNum) Then
                        ' Example: Norm 2, X 5 and YI 4.5 give YLow 0.25, u * 0.25 about 1.571, a
                        ' cosine of about 0 and a weight of 1; a YI equal to X adds 2.
                        YLow = (DensityData(Group2, StepNum).X - YI) / Norm
                        If Math.Abs(YLow) < 0.5 Then
                            YHigh = 1.0# + Math.Cos(u * YLow)
                        Else
                            YHigh = 0.0#
                        End If
                        ' Weights from all points in the window add up, so the raw Y at each X
                        ' grows with the number of nearby points.
                        DensityData(Group2, StepNum).Y += YHigh
                    End If
                Next

                ' Wide = -1 selects peak scaling, where each group is divided by its own peak below.
                ' Any other value selects area scaling by Wide.
                If DensityTrace.Wide = -1.0# Then
                    ' GroupPeak tracks this group's highest raw value for the rescale after the
                    ' loop. MaxDensity and MaxXDensity record the highest raw value and its X
                    ' across all groups, before any group is divided by its peak.
                    If GroupPeak < DensityData(Group2, StepNum).Y Then GroupPeak = DensityData(Group2, StepNum).Y
                    If DensityTrace.MaxDensity < DensityData(Group2, StepNum).Y Then
                        DensityTrace.MaxDensity = DensityData(Group2, StepNum).Y
                        DensityTrace.MaxXDensity = DensityData(Group2, StepNum).X
                    End If
                ElseIf StepNum = 1 Then
                    ' DSum restarts at the first X of each group, so after the loop it holds only
                    ' this group's area.
                    DensityTrace.DSum = 0.0#
                Else
                    ' Trapezoid area of the strip between two neighbouring X values: (y2 - y1) / 2
                    ' + y1 equals the mean of the two heights, so the swap does not change the
                    ' sum. Example: heights 2 and 4 with StepWidth 0.2 add 0.2 * 3 = 0.6.
                    y1 = DensityData(Group2, StepNum - 1).Y
                    y2 = DensityData(Group2, StepNum).Y
                    If y1 > y2 Then
                        MathHelper.Swap(y1, y2)
                    End If
                    ' StepWidth is X values between plotted Y points
                    DensityTrace.DSum = DensityTrace.DSum + StepWidth * ((y2 - y1) / 2.0# + y1)
                End If

            Next

            ' Area scaling: w makes the area under this group's curve equal GroupMax * Wide.
            ' Example: area 8 for 32 points with Wide 1 gives w = 4 and a new area of 32. A zero
            ' area leaves the curve at zero, and in peak mode a group with no point in range also
            ' keeps a zero curve.
            If DensityTrace.Wide <> -1.0# Then

                If DensityTrace.DSum > 0.0# Then
                    w = GroupMax / DensityTrace.DSum * DensityTrace.Wide
                Else
                    w = 0.0#
                End If

                ' From here DSum becomes the plain sum of the scaled Y values, not an area, and it
                ' is left holding the last group's sum.
                DensityTrace.DSum = 0.0#

                For StepNum = 1 To DensityTrace.NumDensities

                    DensityData(Group2, StepNum).Y = DensityData(Group2, StepNum).Y * w
                    ' add up y-values
                    DensityTrace.DSum = DensityTrace.DSum + DensityData(Group2, StepNum).Y
                    ' In area mode MaxDensity is compared on scaled values across all groups.
                    If DensityTrace.MaxDensity < DensityData(Group2, StepNum).Y Then
                        DensityTrace.MaxDensity = DensityData(Group2, StepNum).Y
                        DensityTrace.MaxXDensity = DensityData(Group2, StepNum).X
                    End If
                Next

            ElseIf GroupPeak > 0.0# Then

                ' scale so that the max of y will now be 1.00
                For StepNum = 1 To DensityTrace.NumDensities
                    ' GroupPeak is reset for each group, so it holds the highest value of this
                    ' group only.
                    DensityData(Group2, StepNum).Y = DensityData(Group2, StepNum).Y / GroupPeak
                Next
            End If

        Next Group2

        ' Set only here, after every group is done.
        DensityTrace.TraceDone = True

    End Sub

    ''' <summary>
    ''' Chooses the bin count and width, counts the points of each group into BinArray(group, bin),
    ''' fills each bin's lower, upper and middle value, and finds the tallest bar. VertHort is
    ''' passed by reference because NumGroupsActive, NumBins, BinWidth, MaxCount and MaxCountX are
    ''' results that DrawHistogram reads next. HistoType 0 compares single bars, while types 1 and 2
    ''' stack groups within each bin; type 2 puts every point in group 0. CaseInGroup and Symbols
    ''' are read as parallel sorted arrays, as DrawScatterPlot builds them.
    ''' </summary>
    Public Sub ComputeHistogramBins(ByRef VertHort As PlotStructures.BorderHistoType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByRef BinArray(,) As DropoutTables.BinDataType)
        Dim k2 As Integer
        Dim k As Integer
        Dim j As Integer
        Dim t As Integer
        Dim EqWidth As Double
        Dim YMaxData, XMaxData As Double
        Dim Aw As Double
        Dim LN2 As Double
        Dim C1 As Double
        Dim C4 As Double
        Dim JColumn As Integer
        Dim x1, x2 As Double

        t = 0

        ' With no points BinArray is not allocated and the count fields keep their old values.
        If VertHort.N < 1 Then Exit Sub

        VertHort.MaxCount = 0
        VertHort.MaxCountX = 0.0#
        ' XMaxData holds the lower end of the value range and YMaxData the upper end; all bin
        ' edges are measured from XMaxData.
        YMaxData = VertHort.XMax
        XMaxData = VertHort.XMin
        EqWidth = YMaxData - XMaxData
        VertHort.NumGroupsActive = VertHort.NumGroups

        ' k2 is the first group slot counted and drawn: 1 when groups are kept apart, 0 when
        ' HistoType 2 merges everything into slot 0.
        k2 = 1
        If VertHort.HistoType = 2 Then
            VertHort.NumGroupsActive = 0
            k2 = 0
        End If

        ' a number sets the bin count (1 to 5000), anything else bins automatically
        If IsNumeric(VertHort.NumBars) Then
            ' Example: NumBars "12.6" gives 13 bins, "-3" gives 3 and "0.2" gives 1, while values
            ' above 5000 are held to 5000.
            Aw = Math.Abs(CDbl(VertHort.NumBars))
            If Aw < 1.0# Then
                Aw = 1.0#
            End If
            If Aw > 5000 Then Aw = 5000
            VertHort.NumBins = CInt(Aw)
        Else
            '
            ' AUTO-BINNING
            '
            LN2 = MathHelper.LogBase(VertHort.N, 2.0#)
            ' x1 is LN2 + 1 rounded down, and x2 is 3 times the root of N above 50 points or 5
            ' times it otherwise, rounded down; the larger is used. Above 500 points the count is
            ' raised by half, so 94 becomes Int(141.0) = 141.
            x1 = Int(LN2 + 1.0#)

            If VertHort.N > 50 Then
                x2 = Int(3 * MathHelper.SquareRoot(VertHort.N))
            Else
                x2 = Int(5 * MathHelper.SquareRoot(VertHort.N))
            End If

            If x1 > x2 Then
                VertHort.NumBins = CInt(x1)
            Else
                VertHort.NumBins = CInt(x2)
            End If
            If VertHort.N > 500 Then VertHort.NumBins = CInt(Int(VertHort.NumBins * 1.5))

            ' Keeps at least one bin so the width division below has a nonzero divisor.
            If VertHort.NumBins <= 1 Then VertHort.NumBins = 1
        End If

        ' Example: a range from 0 to 10 with 20 bins gives BinWidth 0.5.
        VertHort.BinWidth = EqWidth / VertHort.NumBins

        ' Bin 0 of each group collects points that fall outside the bins; only bins 1..NumBins are
        ' drawn.
        ReDim BinArray(VertHort.NumGroupsActive, VertHort.NumBins + 1)

        ' A zero or negative range gets a small fixed width; it is applied after the division, so
        ' the edges then run from XMaxData in steps of 0.05.
        If VertHort.BinWidth <= 0.0# Then VertHort.BinWidth = 0.05

        ' YMaxData is recomputed as the top edge of the last bin, which matches the range end when
        ' the width came from the division.
        YMaxData = XMaxData + (VertHort.NumBins * VertHort.BinWidth)

        ' Each pass k looks at every point and counts only those in group k, so each point is
        ' counted once. With a single active slot every point is treated as group 0.
        For k = k2 To VertHort.NumGroupsActive
            For j = 1 To VertHort.N
                If VertHort.NumGroupsActive = 0 Then
                    t = 0
                Else
                    t = Symbols(j)
                End If

                If t = k Then
                    C4 = Y(CaseInGroup(j))

                    ' C1 is the position in bin widths above the minimum, rounded up unless it is
                    ' a whole number, so a value on an edge goes to the lower bin. Example:
                    ' minimum 0 and width 0.5 put 1.2 at 2.4, rounded up to bin 3 (1.0 to 1.5),
                    ' and 1.0 at exactly 2, which is bin 2 (0.5 to 1.0).
                    C1 = (C4 - XMaxData) / VertHort.BinWidth
                    If Int(C1) <> C1 Then
                        C1 += 1.0#
                    End If

                    ' Values beyond the bins or below the minimum are sent to bin 0, which is
                    ' counted but never drawn.
                    If C1 > VertHort.NumBins + 1 Then C1 = 0.0#
                    If C1 < 0.0# Then C1 = 0.0#

                    C1 = Int(C1)

                    ' a point at the maximum is in the last bin
                    If C4 = YMaxData Then
                        C1 = VertHort.NumBins
                    End If

                    ' The minimum itself gives C1 = 0, so it is moved into bin 1 rather than bin
                    ' 0.
                    If C4 = XMaxData Then
                        C1 = 1.0#
                    End If

                    If C1 < 0.0# Then C1 = 0.0#
                    ' A value that rounds up to NumBins + 1 also lands in bin 0.
                    If C1 > VertHort.NumBins Then C1 = 0.0#

                    JColumn = CInt(C1)
                    ' t is the point's group here, so the count goes to that group's row.
                    BinArray(t, JColumn).Count += 1.0#
                End If
            Next j
        Next k

        For j = k2 To VertHort.NumGroupsActive ' for each group of data
            For t = 1 To VertHort.NumBins ' for each bin
                With BinArray(j, t)
                    ' Bin t spans from the minimum plus (t - 1) widths to the minimum plus t
                    ' widths, the same layout used when counting.
                    .Lower = XMaxData + (VertHort.BinWidth * (t - 1))
                    .Upper = XMaxData + (VertHort.BinWidth * t)
                    .Midpoint = (.Lower + .Upper) / 2.0#
                End With
            Next t
        Next j

        Select Case VertHort.HistoType
            ' Overlapping bars: MaxCount is the tallest single bar of any group, and MaxCountX is
            ' the middle of its bin; on a tie the lowest bin found first is kept.
            Case 0
                ' MaxCount is the highest bin of all
                For t = 1 To VertHort.NumBins
                    For j = k2 To VertHort.NumGroupsActive
                        With BinArray(j, t)
                            If VertHort.MaxCount < .Count Then
                                VertHort.MaxCount = CInt(.Count)
                                VertHort.MaxCountX = .Midpoint
                            End If
                        End With
                    Next
                Next
            ' Stacked bars: within each bin GroupCum is the running total from the first group to
            ' this one, and GroupCumBefore is the total before it, so group j's bar runs from
            ' GroupCumBefore to GroupCum. Example: counts 3, 5 and 2 in groups 1 to 3 give
            ' GroupCum 3, 8, 10 and GroupCumBefore 0, 3, 8, and MaxCount sees the stack top of 10.
            Case 1, 2
                For t = 1 To VertHort.NumBins
                    For j = k2 To VertHort.NumGroupsActive
                        With BinArray(j, t)
                            If j = k2 Then
                                .GroupCum = .Count
                            Else
                                .GroupCum = BinArray(j - 1, t).GroupCum + .Count
                            End If

                            .GroupCumBefore = .GroupCum - .Count
                            If VertHort.MaxCount < .GroupCum Then
                                VertHort.MaxCount = CInt(.GroupCum)
                                VertHort.MaxCountX = .Midpoint
                            End If
                        End With
                    Next j
                Next t
        End Select
    End Sub

    ''' <summary>
    ''' Prepares sorted data for every active border plot of a scatter plot and draws them. Y values
    ''' feed the vertical border plots and X values the horizontal ones; each set is converted and
    ''' sorted only when at least one plot on that side is active. The draw order is dot plots,
    ''' density traces, histograms, then box plots, each vertical before horizontal, so later ones
    ''' paint over earlier ones where their areas overlap.
    ''' </summary>
    Public Sub DrawScatterPlot(ByRef SPArg As PlotStructures.ScatterPlotType, ByVal PointArray() As PlotStructures.PlotArrayType, ByRef g As System.Drawing.Graphics)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim SP As PlotStructures.ScatterPlotType = SPArg
        Dim GroupArrayX(), GroupArrayY() As Integer
        Dim sX() As Double
        Dim sGroupX() As Integer
        Dim sY() As Double
        Dim sGroupY() As Integer
        Dim i, j As Integer

        ' The Active flags are summed, so any nonzero flag on this side triggers the sort.
        If SP.BorderDotVert.Active + SP.BorderBoxVert.Active + SP.BorderHistoVert.Active + SP.BorderDTraceVert.Active <> 0 Then

            ReDim sY(SP.PD.N)
            ReDim GroupArrayY(SP.PD.N)
            ReDim sGroupY(SP.PD.N)

            ' create an array of the y-values
            For i = 1 To SP.PD.N
                ' Values are converted with the left axis' scale so the statistics and pixel
                ' mapping work in plotted units.
                sY(i) = PlotRenderer.ConvertToAxisScale(PointArray(i).Y, SP.AxisLeft.Scale, SP.AxisLeft.LogBaseId)
            Next i

            ' GroupArrayY = the ordered list of subscripts
            ArrayHelpers.SortIndex(SP.PD.N, sY, GroupArrayY)

            ' After SortIndex, GroupArrayY(j) is the index of the j-th smallest value, and
            ' sGroupY(j) gets that point's group, so the group array follows the sorted order the
            ' compute routines expect.
            For j = 1 To SP.PD.N
                ' create a pointer to the group
                sGroupY(j) = PointArray(GroupArrayY(j)).Group
            Next
        End If

        If SP.BorderDotHort.Active + SP.BorderBoxHort.Active + SP.BorderHistoHort.Active + SP.BorderDTraceHort.Active <> 0 Then

            ReDim sX(SP.PD.N)
            ReDim GroupArrayX(SP.PD.N)
            ReDim sGroupX(SP.PD.N)

            ' sGroupX is first filled in original order and is then overwritten below in sorted
            ' order.
            For i = 1 To SP.PD.N
                sX(i) = PlotRenderer.ConvertToAxisScale(PointArray(i).X, SP.AxisTop.Scale, SP.AxisTop.LogBaseId)
                sGroupX(i) = PointArray(i).Group
            Next i

            ArrayHelpers.SortIndex(SP.PD.N, sX, GroupArrayX)

            For j = 1 To SP.PD.N
                sGroupX(j) = PointArray(GroupArrayX(j)).Group
            Next
        End If

        ' Only Active 1 or 2 draws; any other value skips this plot.
        Select Case SP.BorderDotVert.Active
            Case 1, 2
                With SP.BorderDotVert
                    ' The range comes from the left axis and the drawing bounds from the top and
                    ' bottom of the plotting area, since vertical border plots run along Y.
                    .N = SP.PD.N
                    .XMin = SP.AxisLeft.Ref.Minimum
                    .XMax = SP.AxisLeft.Ref.Maximum
                    .Bound1 = SP.Meta.AxisTop
                    .Bound2 = SP.Meta.AxisBottom
                End With

                DrawDotPlot(SP.BorderDotVert, SP.Meta, sY, GroupArrayY, sGroupY, SP.Symbols, g)
        End Select

        Select Case SP.BorderDotHort.Active
            Case 1, 2
                With SP.BorderDotHort
                    ' Horizontal border plots take the bottom axis range and the left and right
                    ' plotting bounds.
                    .N = SP.PD.N
                    .XMin = SP.AxisBottom.Ref.Minimum
                    .XMax = SP.AxisBottom.Ref.Maximum
                    .Bound1 = SP.Meta.AxisLeft
                    .Bound2 = SP.Meta.AxisRight
                End With

                DrawDotPlot(SP.BorderDotHort, SP.Meta, sX, GroupArrayX, sGroupX, SP.Symbols, g)
        End Select

        Select Case SP.BorderDTraceVert.Active
            Case 1, 2
                With SP.BorderDTraceVert
                    .N = SP.PD.N
                    ' Density traces, histograms and box plots also receive NumGroups so they can
                    ' split the points by group.
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisLeft.Ref.Minimum
                    .XMax = SP.AxisLeft.Ref.Maximum
                    .Bound1 = SP.Meta.AxisTop
                    .Bound2 = SP.Meta.AxisBottom
                End With

                DrawDensityTrace(SP.BorderDTraceVert, SP.Meta, sY, GroupArrayY, sGroupY, SP.Symbols, g)
        End Select

        Select Case SP.BorderDTraceHort.Active
            Case 1, 2
                With SP.BorderDTraceHort
                    .N = SP.PD.N
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisBottom.Ref.Minimum
                    .XMax = SP.AxisBottom.Ref.Maximum
                    .Bound1 = SP.Meta.AxisLeft
                    .Bound2 = SP.Meta.AxisRight
                End With

                DrawDensityTrace(SP.BorderDTraceHort, SP.Meta, sX, GroupArrayX, sGroupX, SP.Symbols, g)
        End Select

        Select Case SP.BorderHistoVert.Active
            Case 1, 2
                With SP.BorderHistoVert
                    .N = SP.PD.N
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisLeft.Ref.Minimum
                    .XMax = SP.AxisLeft.Ref.Maximum
                    .Bound1 = SP.Meta.AxisTop
                    .Bound2 = SP.Meta.AxisBottom
                End With

                DrawHistogram(SP.BorderHistoVert, SP.Meta, sY, GroupArrayY, sGroupY, SP.Symbols, g)
        End Select

        Select Case SP.BorderHistoHort.Active
            Case 1, 2
                With SP.BorderHistoHort
                    .N = SP.PD.N
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisBottom.Ref.Minimum
                    .XMax = SP.AxisBottom.Ref.Maximum
                    .Bound1 = SP.Meta.AxisLeft
                    .Bound2 = SP.Meta.AxisRight
                End With

                DrawHistogram(SP.BorderHistoHort, SP.Meta, sX, GroupArrayX, sGroupX, SP.Symbols, g)
        End Select

        Select Case SP.BorderBoxVert.Active
            Case 1, 2
                With SP.BorderBoxVert
                    .N = SP.PD.N
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisLeft.Ref.Minimum
                    .XMax = SP.AxisLeft.Ref.Maximum
                    .Bound1 = SP.Meta.AxisTop
                    .Bound2 = SP.Meta.AxisBottom
                End With

                DrawBoxPlot(SP.BorderBoxVert, SP.Meta, sY, GroupArrayY, sGroupY, SP.Symbols, g)
        End Select

        Select Case SP.BorderBoxHort.Active
            Case 1, 2
                With SP.BorderBoxHort
                    .N = SP.PD.N
                    .NumGroups = SP.PD.NumGroups
                    .XMin = SP.AxisBottom.Ref.Minimum
                    .XMax = SP.AxisBottom.Ref.Maximum
                    .Bound1 = SP.Meta.AxisLeft
                    .Bound2 = SP.Meta.AxisRight
                End With

                DrawBoxPlot(SP.BorderBoxHort, SP.Meta, sX, GroupArrayX, sGroupX, SP.Symbols, g)
        End Select

    End Sub

    ''' <summary>
    ''' Draws one box plot per active group: a box from the lower to the upper quartile, a median
    ''' line, whiskers with caps to the adjacent values, optional markers for mild and severe
    ''' outliers, and an optional background and outer frame. VertHort 0 maps values to Y pixels
    ''' upward from the bottom edge and places boxes side by side along X; VertHort 1 maps values to
    ''' X pixels from the left edge and stacks the boxes along Y. Within each group the layers are
    ''' drawn in the order fill, whiskers, median, frame, outliers, so later layers sit on top.
    ''' </summary>
    Public Sub DrawBoxPlot(ByVal BP As PlotStructures.BorderBoxPlotType, ByVal meta As PlotStructures.MetaType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByVal SymbGroups As PlotStructures.SymbolGroupsStructure, ByRef g As System.Drawing.Graphics)
        Dim ExtLeft, ExtRight, ExtTop, ExtBottom As Object
        Dim FrameLeft, FrameRight, FrameTop, FrameBottom As Integer
        Dim FenceSymbols, MedianSymbols As PlotStructures.SymbolGroupsStructure
        Dim BorderData() As PlotStructures.FiveNumberSummaryType
        Dim RangeY As Double
        Dim PixelsPerUnit As Double
        Dim kk, j, m As Integer
        Dim BaseEdge, GroupStep As Integer
        Dim BoxStart, BoxEnd, CapStart, CapEnd, BoxCenter, BoxHalfWidth As Integer
        Dim PosQ75, PosQ25, PosMedian, PosUpperAdj, PosLowerAdj As Integer
        Dim SymbolIndex As Integer
        Dim SymbolFill As PlotStructures.FillStructure
        Dim FenceLines, MedianLines, BoxLines As PlotStructures.LineGroupsStructure
        Dim OutBrush, SevBrush As System.Drawing.Brush
        Dim OutPoint, SevPoint As System.Drawing.Color
        Dim OutAlpha, SevAlpha As Integer
        Dim MarkerSize, MarkerHalf, SevMarkerSize, SevMarkerHalf As Integer
        Dim PointX, PointY As Integer

        '
        ' Check minimum of two elements
        '
        If BP.N < 2 Then
            Exit Sub
        End If

        '
        ' Group Selections
        '   Standard - Each group is independent
        '   Overlay  - Groups are overlayed
        '
        Select Case BP.GroupType
            ' Separate groups use slots 1..NumGroups; overlay uses slot 0 for all points.
            Case 0
                BP.NumGroupsActive = BP.NumGroups
                BP.GroupStart = 1

            Case 1
                BP.NumGroupsActive = 0
                BP.GroupStart = 0
        End Select

        ReDim BorderData(BP.NumGroupsActive)

        ' Each slot gets percentile method 1 and the fence multipliers before
        ' ComputeFiveNumberSummary reads them; in separate mode slot 0 is allocated but not
        ' filled.
        For kk = BP.GroupStart To BP.NumGroupsActive
            With BorderData(kk)
                .Percentile = 1
                .InnerFence = BP.MultInnerFence
                .OuterFence = BP.MultOuterFence
            End With
        Next kk

        ComputeFiveNumberSummary(BP, Y, CaseInGroup, Symbols, BorderData)

        ' get absolute range
        RangeY = Math.Abs(BP.XMax - BP.XMin)

        ' Prevents division by zero in PixelsPerUnit when the axis range is empty.
        If RangeY <= 0.0# Then
            RangeY = 1.0#
        End If

        Select Case BP.VertHort
            Case 0

                BP.TopEdge = BP.Bound1
                BP.BottomEdge = BP.Bound2
                BP.LeftEdge = BP.BoxLeftOrTop
                BP.RightEdge = BP.BoxLeftOrTop + MathHelper.Max2(BP.BoxWidth, 1)

                ' The frame is adjusted by these amounts
                ExtLeft = 0
                ExtRight = 0
                ' The background and outer frame extend past the top and bottom by the meta
                ' extension amounts.
                ExtTop = -meta.ExtendYBottom
                ExtBottom = meta.ExtendYTop

                BoxStart = BP.BoxLeftOrTop
                BoxEnd = BP.BoxLeftOrTop + BP.BoxWidth
                ' Caps span 5% to 95% of the box width. Example: BoxLeftOrTop 100 and BoxWidth 18
                ' give BoxEnd 118, CapStart 101, CapEnd 117 and BoxCenter 109.
                CapStart = CInt(BP.BoxLeftOrTop + BP.BoxWidth * 0.05)
                CapEnd = CInt(BP.BoxLeftOrTop + BP.BoxWidth * 0.95)
                BoxCenter = CInt(BP.BoxLeftOrTop + BP.BoxWidth / 2.0#)

                ' Example: bounds 50 and 450 with a range of 100 give 4 pixels per unit, so with
                ' BaseEdge 450 and XMin 0 a quartile of 60 sits at pixel 210.
                PixelsPerUnit = Math.Abs(BP.Bound1 - BP.Bound2) / RangeY

                BP.FrameWidth = BP.BoxFrame.Group(0).Style.Width
                BoxHalfWidth = CInt(BP.LeftEdge + BP.FrameWidth / 2)
                BaseEdge = BP.BottomEdge
                ' Each later group's box moves by its width plus the gap and the frame line width.
                ' Example: 18 + 10 + 1 = 29 pixels.
                GroupStep = BP.BoxWidth + BP.MarginBetween + BP.FrameWidth

                FrameLeft = BP.FrameLeftOrTop
                FrameRight = BP.FrameRightOrBottom
                FrameTop = BP.TopEdge
                FrameBottom = BP.BottomEdge

                If BP.ShowPlotFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, FrameLeft + ExtLeft, FrameRight + ExtRight, FrameTop + ExtTop, FrameBottom + ExtBottom, g)
                End If

                For j = BP.GroupStart To BP.NumGroupsActive

                    ' In overlay mode the single box takes its colours from symbol group 1.
                    SymbolIndex = j
                    If BP.GroupType = 1 Then SymbolIndex = 1

                    PosQ75 = CInt(BaseEdge - (BorderData(j).Q75 - BP.XMin) * PixelsPerUnit)
                    PosQ25 = CInt(BaseEdge - (BorderData(j).Q25 - BP.XMin) * PixelsPerUnit)
                    PosMedian = CInt(BaseEdge - (BorderData(j).Q50 - BP.XMin) * PixelsPerUnit)
                    PosUpperAdj = CInt(BaseEdge - (BorderData(j).UpperAdjacent - BP.XMin) * PixelsPerUnit)
                    PosLowerAdj = CInt(BaseEdge - (BorderData(j).LowerAdjacent - BP.XMin) * PixelsPerUnit)

                    ' The first group stays at the starting position, and every later one shifts
                    ' by GroupStep.
                    If j > BP.GroupStart Then
                        BoxStart += GroupStep
                        CapStart += GroupStep
                        BoxEnd += GroupStep
                        CapEnd += GroupStep
                        BoxHalfWidth += GroupStep
                        BoxCenter += GroupStep
                    End If

                    If BP.ShowBoxFill <> 0 Then
                        Select Case BP.BoxFillColorSource
                            Case 0
                                TextMeasure.FillRectangleArea(BP.BoxFillTransparency, BP.BoxFill, BoxStart, BoxEnd, PosQ75, PosQ25, g)

                            Case 1
                                ' use the color of the group's symbol
                                SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                TextMeasure.FillRectangleArea(BP.BoxFillTransparency, SymbolFill, BoxStart, BoxEnd, PosQ75, PosQ25, g)
                        End Select
                    End If

                    ' Whiskers run along BoxCenter from each quartile to its adjacent value, with
                    ' a cap across the box at each adjacent value.
                    If BP.ShowFence <> 0 Then
                        Select Case BP.FenceColorSource
                            Case 0
                                AxisTickCalculator.DrawLine(5, BoxCenter, PosQ75, BoxCenter, PosUpperAdj, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(5, BoxCenter, PosQ25, BoxCenter, PosLowerAdj, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, CapStart, PosUpperAdj, CapEnd, PosUpperAdj, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, CapStart, PosLowerAdj, CapEnd, PosLowerAdj, BP.Fence, FenceSymbols, g)

                            Case 1
                                ' set color of fence to fill color of symbols
                                FenceLines = DataFileUtils.DeepClone(BP.Fence)
                                FenceLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)

                                AxisTickCalculator.DrawLine(5, BoxCenter, PosQ75, BoxCenter, PosUpperAdj, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(5, BoxCenter, PosQ25, BoxCenter, PosLowerAdj, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, CapStart, PosUpperAdj, CapEnd, PosUpperAdj, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, CapStart, PosLowerAdj, CapEnd, PosLowerAdj, FenceLines, FenceSymbols, g)
                        End Select
                    End If

                    If BP.ShowMedian <> 0 Then
                        Select Case BP.MedianColorSource
                            Case 0
                                ' draws median line for the vertical plot
                                AxisTickCalculator.DrawLine(3, BoxStart, PosMedian, BoxEnd, PosMedian, BP.Median, MedianSymbols, g)

                            Case 1
                                ' This colour source takes its line style from BoxFrame, not
                                ' Median, and only the fill from the symbol group.
                                MedianLines = DataFileUtils.DeepClone(BP.BoxFrame)
                                MedianLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                AxisTickCalculator.DrawLine(3, BoxStart, PosMedian, BoxEnd, PosMedian, MedianLines, MedianSymbols, g)
                        End Select
                    End If

                    If BP.ShowBoxFrame <> 0 Then

                        BP.FrameWidth = BP.BoxFrame.Group(0).Style.Width
                        Select Case BP.BoxFrameColorSource
                            Case 0
                                TextMeasure.DrawFrameRectangle(BP.BoxFrame.Group(0).Transparency, BP.BoxFrame, BoxStart, BoxEnd, PosQ75, PosQ25, g)

                            Case 1
                                BoxLines = DataFileUtils.DeepClone(BP.BoxFrame)
                                BoxLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                TextMeasure.DrawFrameRectangle(BP.BoxFrame.Group(0).Transparency, BoxLines, BoxStart, BoxEnd, PosQ75, PosQ25, g)
                        End Select
                    End If

                    ' Markers sit on the box's centre line, and a size of 0 is drawn as 1.
                    ' MarkerHalf offsets the marker coordinates, 4 for the default size of 8.
                    If BP.ShowOutliers <> 0 Then
                        OutAlpha = PlotRenderer.TransparencyToAlpha(BP.OutTransparency)
                        OutPoint = System.Drawing.Color.FromArgb(OutAlpha, System.Drawing.Color.FromArgb(BP.OutColor))
                        OutBrush = New System.Drawing.SolidBrush(OutPoint)

                        If BP.OutSize = 0 Then
                            MarkerSize = 1
                        Else
                            MarkerSize = BP.OutSize
                        End If
                        MarkerHalf = CInt(MarkerSize / 2)
                        PointX = BoxCenter - MarkerHalf

                        ' upper outliers
                        For m = BP.N To 1 Step -1
                            ' The scan runs from the largest value down. It skips severe values
                            ' and stops at the first member of group j that is not strictly
                            ' between UpperAdjacent and UpperSevere.
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                ' Because the values reached through CaseInGroup ascend with m,
                                ' once a member of group j lies at or below UpperAdjacent, no
                                ' member further down can be a mild outlier, so the scan can end.
                                ' In overlay mode every point counts, whatever its group.
                                If Y(CaseInGroup(m)) >= BorderData(j).UpperSevere Then Continue For
                                If Not (Y(CaseInGroup(m)) > BorderData(j).UpperAdjacent And Y(CaseInGroup(m)) < BorderData(j).UpperSevere) Then
                                    Exit For
                                End If
                                ' Same mapping as the quartile positions, shifted up by
                                ' MarkerHalf.
                                PointY = CInt((BaseEdge - MarkerHalf) - (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, MarkerSize, OutBrush, g)
                            End If
                        Next m

                        ' lower outliers
                        For m = 1 To BP.N
                            ' This scan runs from the smallest value up. It skips severe values
                            ' and stops at the first member of group j that is not strictly
                            ' between LowerSevere and LowerAdjacent.
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                ' Ascending order again lets the scan end at the first member at
                                ' or above LowerAdjacent.
                                If Y(CaseInGroup(m)) <= BorderData(j).LowerSevere Then Continue For
                                If Not (Y(CaseInGroup(m)) < BorderData(j).LowerAdjacent And Y(CaseInGroup(m)) > BorderData(j).LowerSevere) Then
                                    Exit For
                                End If
                                PointY = CInt((BaseEdge - MarkerHalf) - (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, MarkerSize, OutBrush, g)
                            End If
                        Next m
                        ' A new brush is made for each group and released here.
                        OutBrush.Dispose()
                    End If

                    ' Severe markers have their own colour, size and transparency, and a size of 0
                    ' is drawn as 1.
                    If BP.ShowOutliersSev <> 0 Then
                        SevAlpha = PlotRenderer.TransparencyToAlpha(BP.OutTransparencySev)
                        SevPoint = System.Drawing.Color.FromArgb(SevAlpha, System.Drawing.Color.FromArgb(BP.OutColorSev))
                        SevBrush = New System.Drawing.SolidBrush(SevPoint)

                        If BP.OutSizeSev = 0 Then
                            SevMarkerSize = 1
                        Else
                            SevMarkerSize = BP.OutSizeSev
                        End If
                        SevMarkerHalf = CInt(SevMarkerSize / 2)
                        PointX = BoxCenter - SevMarkerHalf

                        ' upper severe outliers
                        For m = BP.N To 1 Step -1
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                ' A value equal to UpperSevere counts as severe here, while the
                                ' mild scan above skips it, so no point gets both markers.
                                If Not (Y(CaseInGroup(m)) >= BorderData(j).UpperSevere) Then
                                    Exit For
                                End If
                                PointY = CInt((BaseEdge - SevMarkerHalf) - (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, SevMarkerSize, SevBrush, g)
                            End If
                        Next m

                        ' lower severe outliers
                        For m = 1 To BP.N
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                ' The scan from the bottom ends at the first member of group j
                                ' that lies above LowerSevere.
                                If Not (Y(CaseInGroup(m)) <= BorderData(j).LowerSevere) Then
                                    Exit For
                                End If
                                PointY = CInt((BaseEdge - SevMarkerHalf) - (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, SevMarkerSize, SevBrush, g)
                            End If
                        Next m
                        SevBrush.Dispose()
                    End If
                Next j

            ' Horizontal layout: values grow to the right from LeftEdge, and boxes are stacked
            ' downward from BoxLeftOrTop.
            Case 1
                BP.LeftEdge = BP.Bound1
                BP.RightEdge = BP.Bound2
                BP.TopEdge = BP.BoxLeftOrTop
                BP.BottomEdge = BP.BoxLeftOrTop + MathHelper.Max2(BP.BoxWidth, 1)

                ' The frame is adjusted by these amounts
                ExtLeft = -meta.ExtendXLeft
                ' The background and frame extend left and right by the meta amounts.
                ExtRight = meta.ExtendXRight
                ExtTop = 0
                ExtBottom = 0

                BoxStart = BP.BoxLeftOrTop
                BoxEnd = BP.BoxLeftOrTop + BP.BoxWidth
                CapStart = CInt(BP.BoxLeftOrTop + BP.BoxWidth * 0.05)
                CapEnd = CInt(BP.BoxLeftOrTop + BP.BoxWidth * 0.95)
                ' BoxCenter is the midpoint of BoxStart and BoxEnd, for example 109 for a box from
                ' 100 to 118.
                BoxCenter = CInt((BoxStart + BoxEnd) / 2.0#)

                PixelsPerUnit = Math.Abs(BP.Bound1 - BP.Bound2) / RangeY

                BP.FrameWidth = BP.BoxFrame.Group(0).Style.Width
                BoxHalfWidth = CInt(BP.BottomEdge + BP.FrameWidth / 2)
                BaseEdge = BP.LeftEdge
                GroupStep = BP.BoxWidth + BP.MarginBetween + BP.FrameWidth

                FrameLeft = BP.LeftEdge
                FrameRight = BP.RightEdge
                FrameTop = BP.FrameLeftOrTop
                FrameBottom = BP.FrameRightOrBottom

                If BP.ShowPlotFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, FrameLeft + ExtLeft, FrameRight + ExtRight, FrameTop + ExtTop, FrameBottom + ExtBottom, g)
                End If

                For j = BP.GroupStart To BP.NumGroupsActive

                    SymbolIndex = j
                    If BP.GroupType = 1 Then SymbolIndex = 1

                    ' Values map to X pixels by adding to BaseEdge, the reverse of the subtraction
                    ' in the vertical case.
                    PosQ75 = CInt(BaseEdge + (BorderData(j).Q75 - BP.XMin) * PixelsPerUnit)
                    PosQ25 = CInt(BaseEdge + (BorderData(j).Q25 - BP.XMin) * PixelsPerUnit)
                    PosMedian = CInt(BaseEdge + (BorderData(j).Q50 - BP.XMin) * PixelsPerUnit)
                    PosUpperAdj = CInt(BaseEdge + (BorderData(j).UpperAdjacent - BP.XMin) * PixelsPerUnit)
                    PosLowerAdj = CInt(BaseEdge + (BorderData(j).LowerAdjacent - BP.XMin) * PixelsPerUnit)

                    If j > BP.GroupStart Then
                        BoxStart += GroupStep
                        CapStart += GroupStep
                        BoxEnd += GroupStep
                        CapEnd += GroupStep
                        BoxHalfWidth += GroupStep
                        BoxCenter += GroupStep
                    End If

                    If BP.ShowBoxFill <> 0 Then
                        Select Case BP.BoxFillColorSource
                            Case 0
                                ' The arguments are swapped relative to the vertical case: the
                                ' quartile positions give the left and right sides, and BoxStart
                                ' and BoxEnd give the top and bottom.
                                TextMeasure.FillRectangleArea(BP.BoxFillTransparency, BP.BoxFill, PosQ75, PosQ25, BoxStart, BoxEnd, g)

                            Case 1
                                SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                TextMeasure.FillRectangleArea(BP.BoxFillTransparency, SymbolFill, PosQ75, PosQ25, BoxStart, BoxEnd, g)
                        End Select
                    End If

                    If BP.ShowFence <> 0 Then
                        Select Case BP.FenceColorSource
                            Case 0
                                ' Whiskers run horizontally along BoxCenter, and the caps are
                                ' vertical at the adjacent values.
                                AxisTickCalculator.DrawLine(5, PosQ75, BoxCenter, PosUpperAdj, BoxCenter, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(5, PosQ25, BoxCenter, PosLowerAdj, BoxCenter, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, PosUpperAdj, CapStart, PosUpperAdj, CapEnd, BP.Fence, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, PosLowerAdj, CapStart, PosLowerAdj, CapEnd, BP.Fence, FenceSymbols, g)

                            Case 1
                                ' copy fill style to fence color
                                FenceLines = DataFileUtils.DeepClone(BP.Fence)
                                FenceLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)

                                AxisTickCalculator.DrawLine(5, PosQ75, BoxCenter, PosUpperAdj, BoxCenter, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(5, PosQ25, BoxCenter, PosLowerAdj, BoxCenter, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, PosUpperAdj, CapStart, PosUpperAdj, CapEnd, FenceLines, FenceSymbols, g)
                                AxisTickCalculator.DrawLine(3, PosLowerAdj, CapStart, PosLowerAdj, CapEnd, FenceLines, FenceSymbols, g)
                        End Select
                    End If

                    If BP.ShowMedian <> 0 Then
                        ' draws median line for the horizontal plot
                        Select Case BP.MedianColorSource
                            Case 0
                                AxisTickCalculator.DrawLine(3, PosMedian, BoxStart, PosMedian, BoxEnd, BP.Median, MedianSymbols, g)

                            Case 1
                                MedianLines = DataFileUtils.DeepClone(BP.BoxFrame)
                                MedianLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                AxisTickCalculator.DrawLine(3, PosMedian, BoxStart, PosMedian, BoxEnd, MedianLines, MedianSymbols, g)
                        End Select
                    End If

                    If BP.ShowBoxFrame <> 0 Then

                        BP.FrameWidth = BP.BoxFrame.Group(0).Style.Width

                        Select Case BP.BoxFrameColorSource
                            Case 0
                                TextMeasure.DrawFrameRectangle(BP.BoxFrame.Group(0).Transparency, BP.BoxFrame, PosQ75, PosQ25, BoxStart, BoxEnd, g)

                            Case 1
                                BoxLines = DataFileUtils.DeepClone(BP.BoxFrame)
                                BoxLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                TextMeasure.DrawFrameRectangle(BP.BoxFrame.Group(0).Transparency, BoxLines, PosQ75, PosQ25, BoxStart, BoxEnd, g)
                        End Select
                    End If

                    If BP.ShowOutliers <> 0 Then
                        OutAlpha = PlotRenderer.TransparencyToAlpha(BP.OutTransparency)
                        OutPoint = System.Drawing.Color.FromArgb(OutAlpha, System.Drawing.Color.FromArgb(BP.OutColor))
                        OutBrush = New System.Drawing.SolidBrush(OutPoint)

                        If BP.OutSize = 0 Then
                            MarkerSize = 1
                        Else
                            MarkerSize = BP.OutSize
                        End If
                        MarkerHalf = CInt(MarkerSize / 2)
                        ' Markers here share one Y, the box centre, and spread along X.
                        PointY = BoxCenter - MarkerHalf

                        ' upper outliers
                        For m = BP.N To 1 Step -1
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                If Y(CaseInGroup(m)) >= BorderData(j).UpperSevere Then Continue For
                                If Not (Y(CaseInGroup(m)) > BorderData(j).UpperAdjacent And Y(CaseInGroup(m)) < BorderData(j).UpperSevere) Then
                                    Exit For
                                End If
                                ' The mapping matches the quartile positions, shifted left by
                                ' MarkerHalf.
                                PointX = CInt((BaseEdge - MarkerHalf) + (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, MarkerSize, OutBrush, g)
                            End If
                        Next m

                        ' lower outliers
                        For m = 1 To BP.N
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                If Y(CaseInGroup(m)) <= BorderData(j).LowerSevere Then Continue For
                                If Not (Y(CaseInGroup(m)) < BorderData(j).LowerAdjacent And Y(CaseInGroup(m)) > BorderData(j).LowerSevere) Then
                                    Exit For
                                End If
                                PointX = CInt((BaseEdge - MarkerHalf) + (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, MarkerSize, OutBrush, g)
                            End If
                        Next m
                        OutBrush.Dispose()
                    End If

                    If BP.ShowOutliersSev <> 0 Then
                        SevAlpha = PlotRenderer.TransparencyToAlpha(BP.OutTransparencySev)
                        SevPoint = System.Drawing.Color.FromArgb(SevAlpha, System.Drawing.Color.FromArgb(BP.OutColorSev))
                        SevBrush = New System.Drawing.SolidBrush(SevPoint)

                        If BP.OutSizeSev = 0 Then
                            SevMarkerSize = 1
                        Else
                            SevMarkerSize = BP.OutSizeSev
                        End If
                        SevMarkerHalf = CInt(SevMarkerSize / 2)
                        PointY = BoxCenter - SevMarkerHalf

                        ' upper severe outliers
                        For m = BP.N To 1 Step -1
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                If Not (Y(CaseInGroup(m)) >= BorderData(j).UpperSevere) Then
                                    Exit For
                                End If
                                PointX = CInt((BaseEdge - SevMarkerHalf) + (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, SevMarkerSize, SevBrush, g)
                            End If
                        Next m

                        ' lower severe outliers
                        For m = 1 To BP.N
                            If Symbols(m) = j OrElse BP.GroupType = 1 Then
                                If Not (Y(CaseInGroup(m)) <= BorderData(j).LowerSevere) Then
                                    Exit For
                                End If
                                PointX = CInt((BaseEdge - SevMarkerHalf) + (Y(CaseInGroup(m)) - BP.XMin) * PixelsPerUnit)
                                AxisTickCalculator.FillMarker(PointX, PointY, SevMarkerSize, SevBrush, g)
                            End If
                        Next m
                        SevBrush.Dispose()
                    End If
                Next j
        End Select

        ' The outer frame is drawn once after all groups, using the frame edges set for the chosen
        ' orientation.
        If BP.ShowPlotFrame <> 0 Then
            TextMeasure.DrawFrameRectangle(BP.PlotFrame.Group(0).Transparency, BP.PlotFrame, FrameLeft + ExtLeft, FrameRight + ExtRight, FrameTop + ExtTop, FrameBottom + ExtBottom, g)
        End If

    End Sub

    ''' <summary>
    ''' Draws one marker per point in a strip beside the plot. DotStyle 0 scatters dots at random
    ''' across the strip in rotating bands, 1 puts every dot on the strip's centre line, and 2 draws
    ''' a line across the strip at each value. VertHort 0 maps values upward from Bound2, and
    ''' VertHort 1 maps them rightward from Bound1. With DotColorSource 1 each dot takes the fill of
    ''' its point's symbol group.
    ''' </summary>
    Public Sub DrawDotPlot(ByVal BP As PlotStructures.BorderDotPlotType, ByVal meta As PlotStructures.MetaType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByVal SymbGroups As PlotStructures.SymbolGroupsStructure, ByRef g As System.Drawing.Graphics)

        Dim YRange As Double        ' value range of the axis
        Dim RPlot As Double         ' conversion from value to pixels
        Dim HalfWidth As Integer
        Dim JPass As Integer

        ' pixel locations of the edges and center of the dot plot
        Dim PosStart As Integer
        Dim PosEnd As Integer
        Dim PosCenter As Integer
        Dim PosValue As Integer
        Dim PosJitter As Integer

        Dim Size As Integer
        Dim alpha As Integer
        Dim DotBrush As System.Drawing.Brush = Nothing
        Dim DotPen As System.Drawing.Pen
        Dim DotFill As PlotStructures.FillStructure
        Dim ExtLeft, ExtRight, ExtTop, ExtBottom As Object
        Dim JitterIndex As Integer
        Dim FrameLineWidth As Integer
        Dim Spread As Integer
        Dim i, k As Integer

        Dim YArray() As Double = {0.0#, 0.0#, 0.2, 0.4, 0.6, 0.8}
        ' Band k covers YArray(k) to XArray(k) as fractions of the strip, so band 1 is 0 to 0.2
        ' and band 5 is 0.8 to 1.0; the jitter style scales them to pixels below.
        Dim XArray() As Double = {0.0#, 0.2, 0.4, 0.6, 0.8, 1.0#}

        ' order in which the jitter bands are used
        Dim JArray() As Integer = {3, 5, 4, 2, 1, 3}

        ' Without points there is nothing to draw, and no brush is created.
        If BP.N < 1 Then
            Exit Sub
        End If

        YRange = Math.Abs(BP.XMax - BP.XMin)

        If YRange <= 0.0# Then
            YRange = 1.0#
        End If

        ' Pixels per unit of value; the empty-range guard above keeps it finite.
        RPlot = Math.Abs(BP.Bound2 - BP.Bound1) / YRange

        If BP.DotSize = 0 Then
            Size = 1
        Else
            Size = BP.DotSize
        End If

        alpha = PlotRenderer.TransparencyToAlpha(BP.DotTransparency)

        ' DotBrush is created by CreateFillBrush through its reference argument and must exist
        ' before the pen is built; both are released at the end.
        ArrowRenderer.CreateFillBrush(alpha, 1, BP.DotFill, DotBrush)

        DotPen = New System.Drawing.Pen(DotBrush, CSng(Size))

        ' HalfWidth is half the dot size, 2 for size 4, and is 0 for the line style, which then
        ' adds no offset.
        HalfWidth = CInt(BP.DotSize / 2.0#)
        If BP.DotStyle = 2 Then HalfWidth = 0

        ' JPass insets the strip by about half the frame line: width 1 gives CInt(0.75) = 1, and
        ' width 3 gives 2.
        If BP.ShowFrame <> 0 Then
            BP.FrameWidth = BP.Frame.Group(0).Style.Width
            JPass = CInt((BP.FrameWidth + 0.5) / 2)
        Else
            BP.FrameWidth = 0
            JPass = 0
        End If

        ' The default fill for every dot; it is replaced per point when colours come from the
        ' symbol groups.
        DotFill = DataFileUtils.DeepClone(BP.DotFill)

        Select Case BP.VertHort
            Case 0
                ExtLeft = 0
                ExtRight = 0
                ExtTop = -meta.ExtendYBottom
                ExtBottom = meta.ExtendYTop

                If BP.ShowFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.FillTransparency, BP.Fill, BP.LeftOrTop + ExtLeft, BP.LeftOrTop + BP.Width + ExtRight, BP.Bound1 + ExtTop, BP.Bound2 + ExtBottom, g)
                End If

                BP.BottomEdge = BP.Bound2
                BP.RightEdge = BP.LeftOrTop + MathHelper.Max2(BP.Width - 2 * BP.Space, 1)

                JitterIndex = 0
                FrameLineWidth = BP.Frame.Group(0).Style.Width

                ' Inner strip edges inside the frame and spacing. Example: LeftOrTop 200, Width
                ' 20, JPass 1 and Space 5 give PosStart 206, PosEnd 214 and PosCenter 210.
                PosStart = BP.LeftOrTop + JPass + BP.Space
                PosEnd = BP.LeftOrTop + BP.Width - JPass - BP.Space + 1
                PosCenter = CInt((PosStart + PosEnd) / 2.0#)

                Select Case BP.DotStyle
                    Case 0
                        ' The bands are scaled once by the room left after one dot width, at least
                        ' 1 pixel. Example: 214 - 206 - 4 = 4, so band 1 becomes 0 to 0.8 pixels.
                        Spread = MathHelper.Max2(Math.Abs(PosEnd - PosStart) - Size, 1)
                        For k = 1 To 5
                            YArray(k) = YArray(k) * Spread
                            XArray(k) = XArray(k) * Spread
                        Next
                End Select

                For i = 1 To BP.N

                    If i Mod 5000 = 0 Then
                        DataFileUtils.HandleExpiredTrial()
                    End If

                    ' Higher values get smaller Y pixels, counting up from the bottom bound.
                    PosValue = CInt(BP.Bound2 - (Y(CaseInGroup(i)) - BP.XMin) * RPlot)

                    Select Case BP.GroupType
                        Case 0
                            If BP.DotColorSource = 1 Then
                                DotFill = DataFileUtils.DeepClone(SymbGroups.Group(Symbols(i)).Fill)
                            End If

                        Case 1
                            If BP.DotColorSource = 1 Then
                                ' In overlay mode every dot takes the fill of the group of the
                                ' first sorted point.
                                DotFill = DataFileUtils.DeepClone(SymbGroups.Group(Symbols(1)).Fill)
                            End If
                    End Select

                    Select Case BP.DotStyle
                        Case 0
                            ' JitterIndex follows the chain in JArray: from 0 it goes 3, 2, 4, 1,
                            ' 5 and back to 3, so consecutive dots cycle through the five bands
                            ' and never land in the same band twice in a row.
                            JitterIndex = JArray(JitterIndex)
                            PosJitter = CInt((PosStart + HalfWidth) + Smoothing.RandomInRange(YArray(JitterIndex), XArray(JitterIndex)))
                            ' DrawDot places its top at Y + Size / 2, so passing PosValue - Size
                            ' centres the dot on PosValue. Example: size 4 at PosValue 300 covers
                            ' pixels 298 to 302.
                            DrawDot(PosJitter, PosValue - Size, Size, alpha, DotFill, g)

                        Case 1
                            DrawDot(PosCenter, PosValue - Size, Size, alpha, DotFill, g)

                        Case 2
                            AxisTickCalculator.DrawBrushLine(PosStart, PosValue, PosEnd, PosValue, Size, alpha, DotFill, g)
                    End Select
                Next

                If BP.ShowFrame <> 0 Then
                    BP.FrameWidth = BP.Frame.Group(0).Style.Width
                    TextMeasure.DrawFrameRectangle(BP.Frame.Group(0).Transparency, BP.Frame, BP.LeftOrTop + ExtLeft, BP.LeftOrTop + BP.Width + ExtRight, BP.Bound1 + ExtTop, BP.Bound2 + ExtBottom, g)
                End If

            Case 1
                ExtLeft = -meta.ExtendXLeft
                ExtRight = meta.ExtendXRight
                ExtTop = 0
                ExtBottom = 0

                If BP.ShowFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.FillTransparency, BP.Fill, BP.Bound1 + ExtLeft, BP.Bound2 + ExtRight, BP.LeftOrTop + ExtTop, BP.LeftOrTop + BP.Width + ExtBottom, g)
                End If

                ' The horizontal strip's ends are widened by HalfWidth, unlike the vertical case.
                ' PosCenter sits one dot size above the middle because DrawDot adds half a size to
                ' Y; with LeftOrTop 200, Width 20 and Size 4 the dot spans 208 to 212, centred on
                ' 210.
                PosEnd = BP.LeftOrTop + BP.Width - JPass - BP.Space - 1 + HalfWidth
                PosStart = BP.LeftOrTop + JPass + BP.Space - HalfWidth
                PosCenter = CInt(BP.LeftOrTop + BP.Width / 2.0# - Size)

                JitterIndex = 0

                Select Case BP.DotStyle
                    Case 0
                        ' The same band scaling, using the strip width less the insets on both
                        ' sides and one dot.
                        Spread = MathHelper.Max2(Math.Abs(BP.Width - 2 * (JPass + BP.Space) - Size), 1)
                        For k = 1 To 5
                            YArray(k) = YArray(k) * Spread
                            XArray(k) = XArray(k) * Spread
                        Next
                End Select

                For i = 1 To BP.N
                    If i Mod 5000 = 0 Then
                        DataFileUtils.HandleExpiredTrial()
                    End If

                    ' Higher values move right from Bound1.
                    PosValue = CInt(BP.Bound1 + (Y(CaseInGroup(i)) - BP.XMin) * RPlot)

                    Select Case BP.GroupType
                        Case 0
                            If BP.DotColorSource = 1 Then
                                DotFill = DataFileUtils.DeepClone(SymbGroups.Group(Symbols(i)).Fill)
                            End If

                        Case 1
                            If BP.DotColorSource = 1 Then
                                DotFill = DataFileUtils.DeepClone(SymbGroups.Group(Symbols(1)).Fill)
                            End If
                    End Select

                    Select Case BP.DotStyle
                        Case 0
                            JitterIndex = JArray(JitterIndex)
                            PosJitter = CInt(PosStart + Smoothing.RandomInRange(YArray(JitterIndex), XArray(JitterIndex)))
                            ' The value gives X and the jittered position gives Y; DrawDot shifts
                            ' X left by half a size, which centres the dot on its value.
                            DrawDot(PosValue, PosJitter, Size, alpha, DotFill, g)

                        Case 1
                            DrawDot(PosValue, PosCenter, Size, alpha, DotFill, g)

                        Case 2
                            AxisTickCalculator.DrawBrushLine(PosValue, PosEnd, PosValue, PosStart, Size, alpha, DotFill, g)
                    End Select

                Next

                If BP.ShowFrame <> 0 Then
                    TextMeasure.DrawFrameRectangle(BP.Frame.Group(0).Transparency, BP.Frame, BP.Bound1 + ExtLeft, BP.Bound2 + ExtRight, BP.LeftOrTop + ExtTop, BP.LeftOrTop + BP.Width + ExtBottom, g)
                End If

        End Select
        ' The pen and brush are released once, after all points.
        DotPen.Dispose()
        DotBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a histogram in a strip beside the plot. HistoType 0 draws each group's bars from the
    ''' same base, overlapping, and then outlines each group as one stepped polygon. HistoType 1
    ''' stacks the groups' bars in each bin, and HistoType 2 draws all points as one group. Faces
    ''' and Position choose whether bars grow from the low or the high edge of the strip.
    ''' </summary>
    Public Sub DrawHistogram(ByVal BP As PlotStructures.BorderHistoType, ByVal meta As PlotStructures.MetaType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByVal SymbGroups As PlotStructures.SymbolGroupsStructure, ByRef g As System.Drawing.Graphics)
        Dim Bins(,) As DropoutTables.BinDataType
        Dim X1, X2, Y1, Y2 As Integer
        Dim BaseX, BaseY As Integer
        Dim PrevX, PrevY As Integer
        Dim BaseLine As Integer
        Dim ExtLeft, ExtRight, ExtTop, ExtBottom As Object
        Dim StepNum As Integer
        Dim XRange As Double
        Dim ValueScale, CountScale As Double
        Dim ValueLength, CountLength As Integer
        Dim GroupStart As Integer
        Dim LowEdge, HighEdge As Integer
        Dim NumCols, NumPoints As Integer
        Dim PointCount As Integer
        Dim Points() As System.Drawing.Point
        Dim XPix(,), YPix(,) As Integer
        Dim Counts(), Order() As Integer
        Dim JGroup, GroupIndex, OrderIndex, SymbolIndex As Integer
        Dim SymbolFill As PlotStructures.FillStructure
        Dim FrameLines As PlotStructures.LineGroupsStructure
        Dim FramePen As System.Drawing.Pen
        Dim LineCode As Integer
        Dim FrameHalfWidth As Integer

        If BP.N < 1 Then
            Exit Sub
        End If

        ' Bins are computed on BP before any drawing, so NumBins, NumGroupsActive and MaxCount
        ' below reflect this data.
        ComputeHistogramBins(BP, Y, CaseInGroup, Symbols, Bins)

        XRange = Math.Abs(BP.XMax - BP.XMin)

        ' stops division by zero
        If XRange = 0 Then
            XRange = 1
        End If

        Select Case BP.VertHort
            Case 0
                ExtLeft = 0
                ExtRight = 0
                ExtTop = -meta.ExtendYBottom
                ExtBottom = meta.ExtendYTop

                ' Vertical layout: values run up the strip from BottomEdge, and counts run across
                ' it.
                BP.TopEdge = BP.Bound1
                BP.BottomEdge = BP.Bound2
                BP.LeftEdge = BP.LeftOrTop
                BP.RightEdge = BP.LeftOrTop + MathHelper.Max2(BP.Width, 1)

                If BP.ShowPlotFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, BP.LeftEdge + ExtLeft, BP.RightEdge + ExtRight, BP.TopEdge + ExtTop, BP.BottomEdge + ExtBottom, g)
                End If

                ValueLength = Math.Abs(BP.TopEdge - BP.BottomEdge)
                CountLength = Math.Abs(BP.RightEdge - BP.LeftEdge)
                ValueScale = ValueLength / XRange

                If BP.MaxCount > 0 Then
                    ' The tallest bar fills 1/1.1 of the strip. Example: 100 pixels and MaxCount
                    ' 20 give 100 / 22, about 4.55 pixels per count, so that bar is about 91
                    ' pixels long. With no counts every bar has zero length.
                    CountScale = CountLength / (BP.MaxCount * 1.1)
                Else
                    CountScale = 0.0#
                End If

                GroupStart = 1
                ' Slot 0 is used only when all points form one group.
                If BP.NumGroupsActive = 0 Then GroupStart = 0

                ' Bar bases sit half a frame line width inside the strip edges.
                LowEdge = CInt(BP.LeftEdge + BP.HistoFrame.Group(0).Style.Width / 2)
                HighEdge = CInt(BP.RightEdge - BP.HistoFrame.Group(0).Style.Width / 2)

                Select Case BP.HistoType
                    Case 0
                        ' Column StepNum holds the first end of each bar and column StepNum +
                        ' NumBins the second; both are kept for the outline pass.
                        NumCols = BP.NumBins * 2
                        ReDim XPix(BP.NumGroupsActive, NumCols)
                        ReDim YPix(BP.NumGroupsActive, NumCols)

                        For StepNum = 1 To BP.NumBins
                            ReDim Counts(BP.NumGroupsActive)
                            ReDim Order(BP.NumGroupsActive)
                            If GroupStart = 0 Then
                                ' A single group needs no ordering.
                                Order(0) = 0
                            Else
                                For JGroup = GroupStart To BP.NumGroupsActive
                                    Counts(JGroup) = CInt(Bins(JGroup, StepNum).Count)
                                Next
                                ' Groups in this bin are drawn in the order SortIndexRange gives
                                ' for their counts, so a later group's bar paints over an earlier
                                ' one's.
                                ArrayHelpers.SortIndexRange(1, BP.NumGroupsActive, Counts, Order)
                            End If

                            For OrderIndex = GroupStart To BP.NumGroupsActive
                                GroupIndex = Order(OrderIndex)
                                ' Y1 is the bin's upper edge and Y2 its lower edge, in pixels up
                                ' from BottomEdge.
                                Y1 = CInt(BP.BottomEdge - (Bins(GroupIndex, StepNum).Upper - BP.XMin) * ValueScale)
                                Y2 = CInt(BP.BottomEdge - (Bins(GroupIndex, StepNum).Lower - BP.XMin) * ValueScale)

                                ' Faces 0 with Position 0, or Faces 1 with Position 1, grow bars
                                ' rightward from LowEdge; the other two combinations grow them
                                ' leftward from HighEdge. BaseX records the base for the outline.
                                Select Case BP.Faces
                                    Case 0
                                        Select Case BP.Position
                                            Case 0
                                                X1 = CInt(LowEdge + Bins(GroupIndex, StepNum).Count * CountScale)
                                                X2 = LowEdge + 0
                                                BaseX = LowEdge
                                            Case 1
                                                X1 = HighEdge - 0
                                                X2 = CInt(HighEdge - Bins(GroupIndex, StepNum).Count * CountScale)
                                                BaseX = HighEdge
                                        End Select
                                    Case 1
                                        Select Case BP.Position
                                            Case 0
                                                BaseX = HighEdge
                                                X1 = HighEdge - 0
                                                X2 = CInt(HighEdge - Bins(GroupIndex, StepNum).Count * CountScale)
                                            Case 1
                                                X1 = CInt(LowEdge + Bins(GroupIndex, StepNum).Count * CountScale)
                                                X2 = LowEdge + 0
                                                BaseX = LowEdge
                                        End Select
                                End Select

                                XPix(GroupIndex, StepNum) = X1
                                YPix(GroupIndex, StepNum) = Y1
                                XPix(GroupIndex, StepNum + BP.NumBins) = X2
                                YPix(GroupIndex, StepNum + BP.NumBins) = Y2

                                If BP.ShowHistoFill <> 0 Then
                                    Select Case BP.FillColorSource
                                        Case 0
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, BP.HistoFill, X1, X2, Y1, Y2, g)
                                        Case 1
                                            SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(GroupIndex).Fill)
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, SymbolFill, X1, X2, Y1, Y2, g)
                                    End Select
                                End If
                            Next
                        Next

                        ' outline of each group as one polygon
                        NumPoints = BP.NumBins * 4
                        ' The outline walks each bar's far end from bin 1 upward, stepping across
                        ' at each bin edge from the previous bar's end. Each bin adds up to three
                        ' points, hence 4 * NumBins slots, and AddPolygonPoint skips repeated
                        ' points.
                        For JGroup = GroupStart To BP.NumGroupsActive
                            PointCount = -1
                            ReDim Points(NumPoints)
                            For StepNum = 1 To BP.NumBins
                                ' Y1 is the bin's lower edge and Y2 its upper edge; each Position
                                ' and Faces case picks the column holding the bar's far end, so X1
                                ' and X2 are the same.
                                Y1 = YPix(JGroup, StepNum + BP.NumBins)
                                Y2 = YPix(JGroup, StepNum)
                                Select Case BP.Position
                                    Case 0
                                        Select Case BP.Faces
                                            Case 0
                                                X1 = XPix(JGroup, StepNum)
                                                X2 = XPix(JGroup, StepNum)
                                            Case 1
                                                X1 = XPix(JGroup, StepNum + BP.NumBins)
                                                X2 = XPix(JGroup, StepNum + BP.NumBins)
                                        End Select
                                    Case 1
                                        Select Case BP.Faces
                                            Case 0
                                                X1 = XPix(JGroup, StepNum + BP.NumBins)
                                                X2 = XPix(JGroup, StepNum + BP.NumBins)
                                            Case 1
                                                X1 = XPix(JGroup, StepNum)
                                                X2 = XPix(JGroup, StepNum)
                                        End Select
                                End Select

                                ' The first bin starts at the base, the last returns to it, and
                                ' every middle bin starts with a horizontal step from the previous
                                ' bar's end at its lower edge.
                                Select Case StepNum
                                    Case 1
                                        AddPolygonPoint(PointCount, BaseX, Y1, Points)
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                    Case BP.NumBins
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                        AddPolygonPoint(PointCount, BaseX, Y2, Points)
                                    Case Else
                                        AddPolygonPoint(PointCount, PrevX, Y1, Points)
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                End Select
                                PrevX = X1
                            Next

                            ' At least two points are needed for a line, and the array is trimmed
                            ' to the points actually used.
                            If PointCount > 0 Then
                                ReDim Preserve Points(PointCount)
                                FrameLines = DataFileUtils.DeepClone(BP.HistoFrame)
                                If BP.LineColorSource = 1 Then
                                    FrameLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(JGroup).Fill)
                                End If
                                ' The pen starts black and 1 pixel wide and is handed to
                                ' DrawLineSegment with the frame style before DrawLineSegments
                                ' draws the points with it; it is released once per group.
                                FramePen = New System.Drawing.Pen(System.Drawing.Color.Black, 1.0F)
                                ArrowRenderer.DrawLineSegment(0, BP.LeftEdge, BP.RightEdge, BP.TopEdge, BP.BottomEdge, FrameLines, SymbGroups, FramePen)
                                ArrowRenderer.DrawLineSegments(BP.VertHort, BaseX, PointCount, Points, FramePen, g)
                                FramePen.Dispose()
                            End If
                        Next

                    ' Stacked bars: group j's bar runs from its GroupCumBefore to its GroupCum.
                    ' Example: GroupCumBefore 3, GroupCum 8, CountScale 4 and LowEdge 10 give X1 =
                    ' 42 and X2 = 22.
                    Case 1, 2
                        For JGroup = GroupStart To BP.NumGroupsActive
                            SymbolIndex = JGroup
                            If BP.HistoType = 2 Then
                                ' Type 2 has only group 0, which takes the colours of symbol group
                                ' 1.
                                SymbolIndex = 1
                            End If
                            For StepNum = 1 To BP.NumBins
                                With Bins(JGroup, StepNum)
                                    Y1 = CInt(BP.BottomEdge - (.Upper - BP.XMin) * ValueScale)
                                    Y2 = CInt(BP.BottomEdge - (.Lower - BP.XMin) * ValueScale)
                                    Select Case BP.Faces
                                        Case 0
                                            Select Case BP.Position
                                                Case 0
                                                    X1 = CInt(LowEdge + .GroupCum * CountScale)
                                                    X2 = CInt(LowEdge + .GroupCumBefore * CountScale)
                                                Case 1
                                                    X1 = CInt(HighEdge - .GroupCumBefore * CountScale)
                                                    X2 = CInt(HighEdge - .GroupCum * CountScale)
                                            End Select
                                        Case 1
                                            Select Case BP.Position
                                                Case 0
                                                    X1 = CInt(HighEdge - .GroupCumBefore * CountScale)
                                                    X2 = CInt(HighEdge - .GroupCum * CountScale)
                                                Case 1
                                                    X1 = CInt(LowEdge + .GroupCum * CountScale)
                                                    X2 = CInt(LowEdge + .GroupCumBefore * CountScale)
                                            End Select
                                    End Select
                                End With

                                If BP.ShowHistoFill <> 0 Then
                                    Select Case BP.FillColorSource
                                        Case 0
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, BP.HistoFill, X1, X2, Y1, Y2, g)
                                        Case 1
                                            SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, SymbolFill, X1, X2, Y1, Y2, g)
                                    End Select
                                End If

                                If BP.ShowHistoFrame <> 0 Then
                                    ' The line code depends only on orientation, Position and
                                    ' Faces, so it is the same for every bar.
                                    LineCode = GetFrameLineCode(BP.VertHort, BP.Position, BP.Faces)
                                    Select Case BP.LineColorSource
                                        Case 0
                                            TextMeasure.DrawFrameLines(BP.HistoFrame.Group(0).Transparency, BP.HistoFrame, X1, X2, Y1, Y2, LineCode, g)
                                        Case 1
                                            FrameLines = DataFileUtils.DeepClone(BP.HistoFrame)
                                            FrameLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                            TextMeasure.DrawFrameLines(BP.HistoFrame.Group(0).Transparency, FrameLines, X1, X2, Y1, Y2, LineCode, g)
                                    End Select
                                End If
                            Next
                        Next
                End Select

                If BP.ShowPlotFrame <> 0 Then
                    ' ShowFrameBaseOnly 1 draws only the base line, on the side the bars grow
                    ' from, lengthened at each end by half the histogram frame line width.
                    Select Case BP.ShowFrameBaseOnly
                        Case 0
                            TextMeasure.DrawFrameRectangle(BP.PlotFrame.Group(0).Transparency, BP.PlotFrame, BP.LeftEdge + ExtLeft, BP.RightEdge + ExtRight, BP.TopEdge + ExtTop, BP.BottomEdge + ExtBottom, g)
                        Case 1
                            ' draw only the base line
                            BaseLine = BP.LeftEdge
                            FrameHalfWidth = CInt(BP.HistoFrame.Group(0).Style.Width / 2)
                            Select Case BP.Position
                                Case 0
                                    Select Case BP.Faces
                                        Case 0
                                            BaseLine = BP.LeftEdge
                                        Case 1
                                            BaseLine = BP.RightEdge
                                    End Select
                                Case 1
                                    Select Case BP.Faces
                                        Case 0
                                            BaseLine = BP.RightEdge
                                        Case 1
                                            BaseLine = BP.LeftEdge
                                    End Select
                            End Select
                            AxisTickCalculator.DrawLine(1, BaseLine + ExtLeft, BP.TopEdge + ExtTop - FrameHalfWidth, BaseLine + ExtRight, BP.BottomEdge + ExtBottom + FrameHalfWidth, BP.PlotFrame, SymbGroups, g)
                    End Select
                End If

            Case 1
                ' Horizontal layout: values run right from LeftEdge, and counts run down the
                ' strip.
                BP.TopEdge = BP.LeftOrTop
                BP.BottomEdge = BP.LeftOrTop + MathHelper.Max2(BP.Width, 1)
                BP.LeftEdge = BP.Bound1
                BP.RightEdge = BP.Bound2

                ExtLeft = -meta.ExtendXLeft
                ExtRight = meta.ExtendXRight
                ExtTop = 0
                ExtBottom = 0

                If BP.ShowPlotFill <> 0 Then
                    TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, BP.LeftEdge + ExtLeft, BP.RightEdge + ExtRight, BP.TopEdge + ExtTop, BP.BottomEdge + ExtBottom, g)
                End If

                ' CountLength and ValueLength swap roles compared with the vertical case.
                CountLength = Math.Abs(BP.TopEdge - BP.BottomEdge)
                ValueLength = Math.Abs(BP.RightEdge - BP.LeftEdge)

                If BP.MaxCount > 0 Then
                    CountScale = CountLength / (BP.MaxCount * 1.1)
                Else
                    CountScale = 0.0#
                End If
                ValueScale = ValueLength / XRange

                LowEdge = CInt(BP.TopEdge + BP.HistoFrame.Group(0).Style.Width / 2)
                HighEdge = CInt(BP.BottomEdge + BP.HistoFrame.Group(0).Style.Width / 2)

                GroupStart = 1
                If BP.NumGroupsActive = 0 Then GroupStart = 0

                Select Case BP.HistoType
                    Case 0
                        NumCols = BP.NumBins * 2
                        ReDim XPix(BP.NumGroupsActive, NumCols)
                        ReDim YPix(BP.NumGroupsActive, NumCols)

                        For StepNum = 1 To BP.NumBins
                            ReDim Counts(BP.NumGroupsActive)
                            ReDim Order(BP.NumGroupsActive)
                            If GroupStart = 0 Then
                                Order(0) = 0
                            Else
                                For JGroup = GroupStart To BP.NumGroupsActive
                                    Counts(JGroup) = CInt(Bins(JGroup, StepNum).Count)
                                Next
                                ArrayHelpers.SortIndexRange(1, BP.NumGroupsActive, Counts, Order)
                            End If

                            For OrderIndex = GroupStart To BP.NumGroupsActive
                                GroupIndex = Order(OrderIndex)
                                ' X1 is the bin's upper edge and X2 its lower edge, in pixels
                                ' right from LeftEdge.
                                X1 = CInt(BP.LeftEdge + (Bins(GroupIndex, StepNum).Upper - BP.XMin) * ValueScale)
                                X2 = CInt(BP.LeftEdge + (Bins(GroupIndex, StepNum).Lower - BP.XMin) * ValueScale)

                                ' Faces 0 with Position 0, or Faces 1 with Position 1, grow bars
                                ' downward from LowEdge; the other two combinations grow them
                                ' upward from HighEdge.
                                Select Case BP.Faces
                                    Case 0
                                        Select Case BP.Position
                                            Case 0
                                                Y1 = CInt(LowEdge + Bins(GroupIndex, StepNum).Count * CountScale)
                                                Y2 = LowEdge + 0
                                                BaseY = LowEdge
                                            Case 1
                                                Y1 = HighEdge - 0
                                                Y2 = CInt(HighEdge - Bins(GroupIndex, StepNum).Count * CountScale)
                                                BaseY = HighEdge
                                        End Select
                                    Case 1
                                        Select Case BP.Position
                                            Case 0
                                                Y1 = HighEdge - 0
                                                Y2 = CInt(HighEdge - Bins(GroupIndex, StepNum).Count * CountScale)
                                                BaseY = HighEdge
                                            Case 1
                                                Y1 = LowEdge + 0
                                                Y2 = CInt(LowEdge + Bins(GroupIndex, StepNum).Count * CountScale)
                                                BaseY = LowEdge
                                        End Select
                                End Select

                                XPix(GroupIndex, StepNum) = X1
                                YPix(GroupIndex, StepNum) = Y1
                                XPix(GroupIndex, StepNum + BP.NumBins) = X2
                                YPix(GroupIndex, StepNum + BP.NumBins) = Y2

                                If BP.ShowHistoFill <> 0 Then
                                    Select Case BP.FillColorSource
                                        Case 0
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, BP.HistoFill, X1, X2, Y1, Y2, g)
                                        Case 1
                                            SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(GroupIndex).Fill)
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, SymbolFill, X1, X2, Y1, Y2, g)
                                    End Select
                                End If
                            Next
                        Next

                        ' outline of each group as one polygon
                        NumPoints = BP.NumBins * 4
                        For JGroup = GroupStart To BP.NumGroupsActive
                            PointCount = -1
                            ReDim Points(NumPoints)
                            For StepNum = 1 To BP.NumBins
                                ' X1 is the bin's lower edge and X2 its upper edge; each case
                                ' picks the column holding the bar's far end, so Y1 and Y2 are the
                                ' same.
                                X1 = XPix(JGroup, StepNum + BP.NumBins)
                                X2 = XPix(JGroup, StepNum)
                                Select Case BP.Position
                                    Case 0
                                        Select Case BP.Faces
                                            Case 0
                                                Y1 = YPix(JGroup, StepNum)
                                                Y2 = YPix(JGroup, StepNum)
                                            Case 1
                                                Y1 = YPix(JGroup, StepNum + BP.NumBins)
                                                Y2 = YPix(JGroup, StepNum + BP.NumBins)
                                        End Select
                                    Case 1
                                        Select Case BP.Faces
                                            Case 0
                                                Y1 = YPix(JGroup, StepNum + BP.NumBins)
                                                Y2 = YPix(JGroup, StepNum + BP.NumBins)
                                            Case 1
                                                Y1 = YPix(JGroup, StepNum + BP.NumBins)
                                                Y2 = YPix(JGroup, StepNum + BP.NumBins)
                                        End Select
                                End Select

                                ' The same walk as the vertical outline, with the step between
                                ' bins made vertically from the previous bar's end.
                                Select Case StepNum
                                    Case 1
                                        AddPolygonPoint(PointCount, X1, BaseY, Points)
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                    Case BP.NumBins
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                        AddPolygonPoint(PointCount, X2, BaseY, Points)
                                    Case Else
                                        AddPolygonPoint(PointCount, X1, PrevY, Points)
                                        AddPolygonPoint(PointCount, X1, Y1, Points)
                                        AddPolygonPoint(PointCount, X2, Y2, Points)
                                End Select
                                PrevY = Y1
                            Next

                            If PointCount > 0 Then
                                ReDim Preserve Points(PointCount)
                                FrameLines = DataFileUtils.DeepClone(BP.HistoFrame)
                                If BP.LineColorSource = 1 Then
                                    FrameLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(JGroup).Fill)
                                End If
                                FramePen = New System.Drawing.Pen(System.Drawing.Color.Black, 1.0F)
                                ArrowRenderer.DrawLineSegment(0, BP.LeftEdge, BP.RightEdge, BP.TopEdge, BP.BottomEdge, FrameLines, SymbGroups, FramePen)
                                ArrowRenderer.DrawLineSegments(BP.VertHort, BaseY, PointCount, Points, FramePen, g)
                                FramePen.Dispose()
                            End If
                        Next

                    Case 1, 2
                        For JGroup = GroupStart To BP.NumGroupsActive
                            SymbolIndex = JGroup
                            If BP.HistoType = 2 Then
                                SymbolIndex = 1
                            End If
                            For StepNum = 1 To BP.NumBins
                                With Bins(JGroup, StepNum)
                                    X1 = CInt(BP.LeftEdge + (.Upper - BP.XMin) * ValueScale)
                                    X2 = CInt(BP.LeftEdge + (.Lower - BP.XMin) * ValueScale)
                                    Select Case BP.Faces
                                        Case 0
                                            Select Case BP.Position
                                                Case 0
                                                    Y1 = CInt(LowEdge + .GroupCum * CountScale)
                                                    Y2 = CInt(LowEdge + .GroupCumBefore * CountScale)
                                                Case 1
                                                    Y1 = CInt(HighEdge - .GroupCumBefore * CountScale)
                                                    Y2 = CInt(HighEdge - .GroupCum * CountScale)
                                            End Select
                                        Case 1
                                            Select Case BP.Position
                                                Case 0
                                                    Y1 = CInt(HighEdge - .GroupCumBefore * CountScale)
                                                    Y2 = CInt(HighEdge - .GroupCum * CountScale)
                                                Case 1
                                                    Y1 = CInt(LowEdge + .GroupCumBefore * CountScale)
                                                    Y2 = CInt(LowEdge + .GroupCum * CountScale)
                                            End Select
                                    End Select
                                End With

                                If BP.ShowHistoFill <> 0 Then
                                    Select Case BP.FillColorSource
                                        Case 0
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, BP.HistoFill, X1, X2, Y1, Y2, g)
                                        Case 1
                                            SymbolFill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                            TextMeasure.FillRectangleArea(BP.HistoFillTransparency, SymbolFill, X1, X2, Y1, Y2, g)
                                    End Select
                                End If

                                If BP.ShowHistoFrame <> 0 Then
                                    LineCode = GetFrameLineCode(BP.VertHort, BP.Position, BP.Faces)
                                    Select Case BP.LineColorSource
                                        Case 0
                                            TextMeasure.DrawFrameLines(BP.HistoFrame.Group(0).Transparency, BP.HistoFrame, X1, X2, Y1, Y2, LineCode, g)
                                        Case 1
                                            FrameLines = DataFileUtils.DeepClone(BP.HistoFrame)
                                            FrameLines.Group(0).Fill = DataFileUtils.DeepClone(SymbGroups.Group(SymbolIndex).Fill)
                                            TextMeasure.DrawFrameLines(BP.HistoFrame.Group(0).Transparency, FrameLines, X1, X2, Y1, Y2, LineCode, g)
                                    End Select
                                End If
                            Next
                        Next
                End Select

                If BP.ShowPlotFrame <> 0 Then
                    Select Case BP.ShowFrameBaseOnly
                        Case 0
                            TextMeasure.DrawFrameRectangle(BP.PlotFrame.Group(0).Transparency, BP.PlotFrame, BP.LeftEdge + ExtLeft, BP.RightEdge + ExtRight, BP.TopEdge + ExtTop, BP.BottomEdge + ExtBottom, g)
                        Case 1
                            ' draw only the base line
                            FrameHalfWidth = CInt(BP.HistoFrame.Group(0).Style.Width / 2)
                            ' The base line for the base-only frame lies on the edge the bars grow
                            ' from.
                            Select Case BP.Position
                                Case 0
                                    Select Case BP.Faces
                                        Case 0
                                            BaseLine = BP.TopEdge
                                        Case 1
                                            BaseLine = BP.BottomEdge + FrameHalfWidth
                                    End Select
                                Case 1
                                    Select Case BP.Faces
                                        Case 0
                                            BaseLine = BP.BottomEdge + FrameHalfWidth
                                        Case 1
                                            BaseLine = BP.TopEdge
                                    End Select
                            End Select
                            AxisTickCalculator.DrawLine(1, BP.LeftEdge - FrameHalfWidth + ExtLeft, BaseLine + ExtTop, BP.RightEdge + FrameHalfWidth + ExtRight, BaseLine + ExtBottom, BP.PlotFrame, SymbGroups, g)
                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Maps orientation, Position and Faces to the code DrawFrameLines receives for stacked bars: 0
    ''' or 1 for vertical strips and 2 or 3 for horizontal ones. Flipping Position or Faces alone
    ''' switches within the pair and flipping both keeps the code, matching the side the bars grow
    ''' from. Example: VertHort 1, Position 0 and Faces 1 give 2. Inputs outside 0 and 1 return 0.
    ''' </summary>
    Public Function GetFrameLineCode(ByVal VertHort As Integer, ByVal Position As Integer, ByVal Faces As Integer) As Integer
        Dim LineCode As Integer

        Select Case VertHort
            Case 0
                Select Case Position
                    Case 0
                        Select Case Faces
                            Case 0
                                LineCode = 1
                            Case 1
                                LineCode = 0
                        End Select
                    Case 1
                        Select Case Faces
                            Case 0
                                LineCode = 0
                            Case 1
                                LineCode = 1
                        End Select
                End Select
            Case 1
                Select Case Position
                    Case 0
                        Select Case Faces
                            Case 0
                                LineCode = 3
                            Case 1
                                LineCode = 2
                        End Select
                    Case 1
                        Select Case Faces
                            Case 0
                                LineCode = 2
                            Case 1
                                LineCode = 3
                        End Select
                End Select
        End Select

        Return LineCode
    End Function

    ''' <summary>
    ''' Fills one dot whose left edge is X - Size / 2 and whose top edge is Y + Size / 2, using the
    ''' given fill and alpha. Sizes up to 2 are drawn as squares without anti-aliasing, and larger
    ''' sizes as anti-aliased circles. The fill is cloned and its bounds set to the dot's rectangle
    ''' before the brush is made.
    ''' </summary>
    Public Sub DrawDot(ByVal X As Integer, ByVal Y As Integer, ByVal Size As Integer, ByVal Alpha As Integer, ByVal Fill As PlotStructures.FillStructure, ByRef g As System.Drawing.Graphics)
        Dim DotFill As PlotStructures.FillStructure
        Dim UseAlpha As Integer
        Dim DotSize As Single
        Dim DotBrush As System.Drawing.Brush
        Dim InitBrush As System.Drawing.Brush
        Dim OldMode As Integer
        Dim DotLeft, DotTop As Single

        DotFill = DataFileUtils.DeepClone(Fill)
        DotBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        DotFill.IsColorBar = False

        DotSize = CSng(Size)
        ' A size of 0 or less becomes 1 pixel.
        If DotSize <= 0 Then
            DotSize = 1
        End If

        DotLeft = X - DotSize / 2
        DotTop = Y + DotSize / 2

        DotFill.Bounds.Height = DotSize
        DotFill.Bounds.Width = DotSize
        DotFill.Bounds.X = DotLeft
        DotFill.Bounds.Y = DotTop

        UseAlpha = 1
        If DotFill.BrushType = 2 AndAlso DotFill.GradientType = 7 Then
            UseAlpha = 0
        End If

        ' CreateFillBrush may replace DotBrush through its reference argument; the placeholder is
        ' released only when it was replaced, so the brush in use is not released early.
        InitBrush = DotBrush
        ArrowRenderer.CreateFillBrush(Alpha, UseAlpha, DotFill, DotBrush)
        If InitBrush IsNot DotBrush Then InitBrush.Dispose()

        ' The graphics smoothing mode is restored after the dot, so the caller's setting is
        ' unchanged.
        OldMode = g.SmoothingMode
        ' The test uses Size, not DotSize, so a size of 0 or less also takes the square path.
        If Size <= 2 Then
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
            g.FillRectangle(DotBrush, DotLeft, DotTop, DotSize, DotSize)
        Else
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            g.FillEllipse(DotBrush, DotLeft, DotTop, DotSize, DotSize)
        End If
        g.SmoothingMode = OldMode
        DotBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Appends (X, Y) to Points unless it equals the last stored point. Count is the index of the
    ''' last point, -1 for an empty list, and rises by one for each stored point. Points must
    ''' already be large enough; the histogram outline sizes it to 4 * NumBins and adds at most
    ''' three points per bin. Example: adding (5, 7) twice to an empty list leaves Count at 0.
    ''' </summary>
    Public Sub AddPolygonPoint(ByRef Count As Integer, ByVal X As Integer, ByVal Y As Integer, ByRef Points() As System.Drawing.Point)
        Dim Duplicate As Boolean = False

        ' skip a point equal to the last one
        If Count > -1 Then
            With Points(Count)
                If .X = X Then
                    If .Y = Y Then
                        Duplicate = True
                    End If
                End If
            End With
        End If

        If Not Duplicate Then
            Count += 1
            With Points(Count)
                .X = X
                .Y = Y
            End With
        End If
    End Sub

    ''' <summary>
    ''' Resets a box plot to default settings for orientation 0 or 1. It is left inactive, so
    ''' DrawScatterPlot skips it until Active is 1 or 2. The fence and median line style codes swap
    ''' between the two orientations, and any other orientation passes 0 for both. The multipliers
    ''' 1.5 and 3 give the inner and outer fences that ComputeFiveNumberSummary uses, and outlier
    ''' markers are off.
    ''' </summary>
    Public Sub InitBoxPlotDefaults(ByVal Orientation As Integer, ByRef BoxPlot As PlotStructures.BorderBoxPlotType)
        Dim FenceStyle, MedianStyle As Integer

        Select Case Orientation
            Case 1
                FenceStyle = 0
                MedianStyle = 1
            Case 0
                FenceStyle = 1
                MedianStyle = 0
        End Select

        BoxPlot.Version = 0
        BoxPlot.Position = 1
        BoxPlot.Active = 0
        BoxPlot.VertHort = Orientation
        ArrowRenderer.InitLineGroups(1, FenceStyle, 0, 0, 1, 1, System.Drawing.Color.Black, BoxPlot.Fence)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, BoxPlot.FenceAddEnds)
        ArrowRenderer.SetSolidBrush(BoxPlot.BoxFill, System.Drawing.Color.LightSalmon)
        ' Colour source 1 takes fills from the symbol groups in DrawBoxPlot; 0 uses the plot's own
        ' style.
        BoxPlot.FenceColorSource = 1
        BoxPlot.BoxFillColorSource = 1
        BoxPlot.BoxFrameColorSource = 0
        BoxPlot.GroupType = 0
        BoxPlot.MedianColorSource = 0
        BoxPlot.BoxFillTransparency = 0
        ArrowRenderer.InitLineGroups(1, 2, 0, 0, 1, 1, System.Drawing.Color.Black, BoxPlot.BoxFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, BoxPlot.BoxFrameAddEnds)
        BoxPlot.MarginInside = 10
        BoxPlot.MarginOutside = 10
        BoxPlot.MarginBetween = 10
        BoxPlot.MultInnerFence = 1.5
        BoxPlot.MultOuterFence = 3.0#
        ArrowRenderer.InitLineGroups(1, MedianStyle, 0, 0, 1, 1, System.Drawing.Color.Black, BoxPlot.Median)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, BoxPlot.MedianAddEnds)
        ArrowRenderer.InitLineGroups(1, FenceStyle, 0, 0, 1, 2, System.Drawing.Color.Black, BoxPlot.PlotFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, BoxPlot.PlotFrameAddEnds)
        ArrowRenderer.SetSolidBrush(BoxPlot.PlotFill, System.Drawing.Color.White)
        BoxPlot.PlotFillTransparency = 0
        BoxPlot.ShowFence = 1
        BoxPlot.ShowBoxFill = 1
        BoxPlot.ShowBoxFrame = 1
        BoxPlot.ShowOutliers = 0
        BoxPlot.ShowOutliersSev = 0
        BoxPlot.ShowPlotFill = 1
        BoxPlot.ShowPlotFrame = 1
        BoxPlot.ShowMedian = 1
        BoxPlot.OutColor = System.Drawing.Color.Black.ToArgb()
        BoxPlot.OutSize = 8
        BoxPlot.OutTransparency = 0
        BoxPlot.OutColorSev = System.Drawing.Color.Black.ToArgb()
        BoxPlot.OutSizeSev = 8
        BoxPlot.OutTransparencySev = 0
        BoxPlot.BoxWidth = 18
    End Sub

    ''' <summary>
    ''' Resets a dot plot to default settings: inactive, with jittered dots coloured by symbol
    ''' group. The frame style code differs between orientations 1 and 0. With Width 20 and Space 5
    ''' the dots fall in a strip of roughly 10 pixels inside the frame, as traced in DrawDotPlot.
    ''' </summary>
    Public Sub InitDotPlotDefaults(ByVal Orientation As Integer, ByRef DotPlot As PlotStructures.BorderDotPlotType)
        Dim FrameStyle As Integer

        Select Case Orientation
            Case 1
                FrameStyle = 0
            Case 0
                FrameStyle = 1
        End Select

        DotPlot.Version = 0
        DotPlot.Active = 0
        DotPlot.Position = 1
        DotPlot.VertHort = Orientation
        DotPlot.DotColorSource = 1
        DotPlot.DotTransparency = 0
        DotPlot.DotSize = 4
        DotPlot.DotStyle = 0
        DotPlot.GroupType = 0
        ArrowRenderer.InitLineGroups(1, FrameStyle, 0, 0, 1, 1, System.Drawing.Color.Blue, DotPlot.Frame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, DotPlot.FrameAddEnds)
        ArrowRenderer.SetSolidBrush(DotPlot.Fill, System.Drawing.Color.White)
        ArrowRenderer.SetSolidBrush(DotPlot.DotFill, System.Drawing.Color.Black)
        DotPlot.FillTransparency = 0
        DotPlot.MarginInside = 10
        DotPlot.MarginOutside = 10
        DotPlot.ShowFill = 1
        DotPlot.ShowFrame = 1
        DotPlot.Space = 5
        DotPlot.Width = 20
    End Sub

    ''' <summary>
    ''' Resets a density trace to default settings and leaves it inactive; the frame style code
    ''' depends on orientation, as in the other defaults.
    ''' </summary>
    Public Sub InitDensityTraceDefaults(ByVal Orientation As Integer, ByRef DensityTrace As PlotStructures.BorderDTraceType)
        Dim FrameStyle As Integer

        Select Case Orientation
            Case 1
                FrameStyle = 0
            Case 0
                FrameStyle = 1
        End Select

        DensityTrace.Version = 0
        DensityTrace.Position = 1
        DensityTrace.Active = 0
        DensityTrace.VertHort = Orientation
        DensityTrace.Faces = 1
        ArrowRenderer.InitLineGroups(1, FrameStyle, 0, 0, 1, 2, System.Drawing.Color.Black, DensityTrace.DTFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, DensityTrace.DTFrameAddEnds)
        ArrowRenderer.InitLineGroups(1, FrameStyle, 0, 0, 1, 2, System.Drawing.Color.Black, DensityTrace.PlotFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, DensityTrace.PlotFrameAddEnds)
        ArrowRenderer.SetSolidBrush(DensityTrace.DTFill, System.Drawing.Color.Orange)
        ArrowRenderer.SetSolidBrush(DensityTrace.PlotFill, System.Drawing.Color.White)
        DensityTrace.DTFillTransparency = 70
        DensityTrace.DTraceType = 0
        DensityTrace.FillColorSource = 1
        DensityTrace.LineColorSource = 1
        DensityTrace.PlotFillTransparency = 0
        DensityTrace.PolygonFillType = 1
        DensityTrace.MarginInside = 10
        DensityTrace.MarginOutside = 10
        DensityTrace.NumCalcs = 50
        DensityTrace.PcntData = 30
        DensityTrace.ShowFrameBaseOnly = 0
        DensityTrace.ShowDTFrame = 1
        DensityTrace.ShowDTFill = 1
        DensityTrace.ShowPlotFill = 1
        DensityTrace.ShowPlotFrame = 1
        DensityTrace.Width = 100
    End Sub

    ''' <summary>
    ''' Resets a histogram to default settings: inactive, with overlapping bars coloured by symbol
    ''' group. NumBars is taken from string resource 9722; if that text is not numeric,
    ''' ComputeHistogramBins picks the bin count automatically.
    ''' </summary>
    Public Sub InitHistogramDefaults(ByVal Orientation As Integer, ByRef Histogram As PlotStructures.BorderHistoType)
        Dim FrameStyle As Integer

        Select Case Orientation
            Case 1
                FrameStyle = 0
            Case 0
                FrameStyle = 1
        End Select

        Histogram.Version = 0
        Histogram.Position = 1
        Histogram.Active = 0
        Histogram.VertHort = Orientation
        Histogram.Faces = 1
        Histogram.FillColorSource = 1
        Histogram.LineColorSource = 1
        ArrowRenderer.InitLineGroups(1, FrameStyle, 0, 0, 1, 2, System.Drawing.Color.Black, Histogram.HistoFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, Histogram.HistoFrameAddEnds)
        ArrowRenderer.InitLineGroups(1, FrameStyle, 0, 0, 1, 2, System.Drawing.Color.Black, Histogram.PlotFrame)
        ArrowRenderer.SetLineAddEnds(0, 0, 0, Histogram.PlotFrameAddEnds)
        ArrowRenderer.SetSolidBrush(Histogram.HistoFill, System.Drawing.Color.LightSalmon)
        ArrowRenderer.SetSolidBrush(Histogram.PlotFill, System.Drawing.Color.White)
        Histogram.HistoFillTransparency = 70
        Histogram.HistoType = 0
        Histogram.PlotFillTransparency = 0
        Histogram.MarginInside = 10
        Histogram.MarginOutside = 10
        Histogram.NumBars = StringTable.GetResourceString(9722)
        Histogram.ShowFrameBaseOnly = 0
        Histogram.ShowHistoFill = 1
        Histogram.ShowHistoFrame = 1
        Histogram.ShowPlotFill = 1
        Histogram.ShowPlotFrame = 1
        Histogram.Width = 100
    End Sub

    ''' <summary>
    ''' Widens a running bounding box to include (X, Y). A structure with NotFirst 0 is seeded from
    ''' the first point instead of compared, so the starting values need no extreme settings.
    ''' Example: (3, 5) and then (1, 9) give XMin 1, XMax 3, YMin 5 and YMax 9.
    ''' </summary>
    Public Sub UpdateMinMax(ByVal X As Integer, ByVal Y As Integer, ByRef MinMax As PlotStructures.XYMinMaxType)
        If MinMax.NotFirst = 0 Then
            MinMax.XMin = X
            MinMax.XMax = X
            MinMax.YMin = Y
            MinMax.YMax = Y
            MinMax.NotFirst = 1
        Else
            If X < MinMax.XMin Then
                MinMax.XMin = X
            End If
            If X > MinMax.XMax Then
                MinMax.XMax = X
            End If
            If Y < MinMax.YMin Then
                MinMax.YMin = Y
            End If
            If Y > MinMax.YMax Then
                MinMax.YMax = Y
            End If
        End If
    End Sub

End Module
