' Turns plot label text and axis data ranges into drawable form. ExpandLabelTokens rewrites short
' tokens in a text line into the caller's label strings. ComputeAxisScale widens an axis's nice
' data range to cover reference lines, reference points and listed ticks, then applies any user
' plot limits; on log axes it converts the bounds to whole exponents. ComputeNiceTicks and
' ComputeTickMarks both fill a MetaRefNumbersType with an interval and a 1-based tick array
' snapped outward around InMin..InMax; ComputeTickMarks also thins crowded tick sets.
Partial Module ArrowRenderer
    Public Sub ExpandLabelTokens(ByRef SP As PlotStructures.TextLineStructure, ByVal Parms As PlotStructures.SpInParmsType)
        ' The unexpanded text is kept in TextHold before SP.Text is rewritten in place.
        SP.TextHold = SP.Text

        ' Expansion runs only for init types 0 and 2; any other type leaves SP.Text as it was.
        Select Case Parms.GraphicsInitType
            Case 0, 2
                ' The first pass swaps each token for its own private-use Unicode character. A
                ' label inserted later therefore cannot be matched as another token; for example,
                ' a label A containing "fr" is not turned into label B.
                If InStr(SP.Text, "Fx") > 0 Then SP.Text = ReplaceText(SP.Text, "Fx", ChrW(&HE000))
                If InStr(SP.Text, "fr") > 0 Then SP.Text = ReplaceText(SP.Text, "fr", ChrW(&HE001))
                If InStr(SP.Text, "dr") > 0 Then SP.Text = ReplaceText(SP.Text, "dr", ChrW(&HE002))
                If InStr(SP.Text, "Ex") > 0 Then SP.Text = ReplaceText(SP.Text, "Ex", ChrW(&HE003))
                If InStr(SP.Text, "ex") > 0 Then SP.Text = ReplaceText(SP.Text, "ex", ChrW(&HE004))
                If InStr(SP.Text, "Pr") > 0 Then SP.Text = ReplaceText(SP.Text, "Pr", ChrW(&HE005))
                If InStr(SP.Text, "pr") > 0 Then SP.Text = ReplaceText(SP.Text, "pr", ChrW(&HE006))
                If InStr(SP.Text, "fc") > 0 Then SP.Text = ReplaceText(SP.Text, "fc", ChrW(&HE007))
                If InStr(SP.Text, "Fc") > 0 Then SP.Text = ReplaceText(SP.Text, "Fc", ChrW(&HE008))
                If InStr(SP.Text, "Kx") > 0 Then SP.Text = ReplaceText(SP.Text, "Kx", ChrW(&HE009))
                If InStr(SP.Text, StringTable.GetResourceString(260012)) > 0 Then SP.Text = ReplaceText(SP.Text, StringTable.GetResourceString(260012), ChrW(&HE00A))
                ' The second pass swaps each placeholder for its label, so every token maps to
                ' exactly one Labels field.
                If InStr(SP.Text, ChrW(&HE000)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE000), Parms.Labels.A)
                If InStr(SP.Text, ChrW(&HE001)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE001), Parms.Labels.B)
                If InStr(SP.Text, ChrW(&HE002)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE002), Parms.Labels.G)
                If InStr(SP.Text, ChrW(&HE003)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE003), Parms.Labels.M)
                If InStr(SP.Text, ChrW(&HE004)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE004), Parms.Labels.R)
                If InStr(SP.Text, ChrW(&HE005)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE005), Parms.Labels.T)
                If InStr(SP.Text, ChrW(&HE006)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE006), Parms.Labels.T1)
                If InStr(SP.Text, ChrW(&HE007)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE007), Parms.Labels.T2)
                If InStr(SP.Text, ChrW(&HE008)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE008), Parms.Labels.X)
                If InStr(SP.Text, ChrW(&HE009)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE009), Parms.Labels.Y)
                If InStr(SP.Text, ChrW(&HE00A)) > 0 Then SP.Text = ReplaceText(SP.Text, ChrW(&HE00A), Parms.Labels.Z)

        End Select
    End Sub

    Public Sub ComputeAxisScale(ByRef Axis As PlotStructures.AxisParmsType)

        Dim MinExp As Integer, MaxExp As Integer, LogMax As Double, LogMin As Double
        Dim Sum As Integer = 0
        Dim Maximum As Double = Axis.Ref.DataMaxNice
        Dim Minimum As Double = Axis.Ref.DataMinNice
        Axis.Ref.NMajor = 0
        Axis.Ref.NMinor = 0

        ' -1.7E+308 marks an unset value, and line limits may also hold Globals.UnsetValue. Only
        ' set values widen the range.
        If Axis.Ref.MaxLine <> -1.7E+308 And Axis.Ref.MaxLine <> Globals.UnsetValue Then Maximum = Max2(Axis.Ref.DataMaxNice, Axis.Ref.MaxLine)
        If Axis.Ref.MaxRefPt <> -1.7E+308 Then Maximum = Max2(Maximum, Axis.Ref.MaxRefPt)
        If Axis.Ref.MinLine <> -1.7E+308 And Axis.Ref.MinLine <> Globals.UnsetValue Then Minimum = Min2(Axis.Ref.DataMinNice, Axis.Ref.MinLine)
        If Axis.Ref.MinRefPt <> -1.7E+308 Then Minimum = Min2(Minimum, Axis.Ref.MinRefPt)

        If Axis.Ref.MajorType = AxisTickEnums.List Then
            ' ParseTickList fills the count and the 1-based array. Entry 1 is then taken as the
            ' low end and the entry at the count as the high end.
            ParseTickList(Axis.Ref.MajorList, Axis.Ref.NMajor, Axis.Ref.XMajor)
            If Axis.Ref.NMajor > 0 Then
                Maximum = Max2(Maximum, Axis.Ref.XMajor(Axis.Ref.NMajor))
                Minimum = Min2(Minimum, Axis.Ref.XMajor(1))
            End If
        End If

        If Axis.Ref.MinorType = AxisTickEnums.List Then
            ParseTickList(Axis.Ref.MinorList, Axis.Ref.NMinor, Axis.Ref.XMinor)
            If Axis.Ref.NMinor > 0 Then
                Maximum = Max2(Maximum, Axis.Ref.XMinor(Axis.Ref.NMinor))
                Minimum = Min2(Minimum, Axis.Ref.XMinor(1))
            End If
        End If

        ' Sum records which plot limits the user gave: 1 for the minimum, 2 for the maximum, 3 for
        ' both, 0 for neither.
        Select Case Axis.Scale

            Case AxisScalingEnums.Linear

                If Axis.Ref.MinPlot = -1.7E+308 Then
                    Axis.Ref.Minimum = Minimum
                Else
                    Axis.Ref.Minimum = Axis.Ref.MinPlot
                    Sum = 1
                End If

                If Axis.Ref.MaxPlot = -1.7E+308 Then
                    Axis.Ref.Maximum = Maximum
                Else
                    Axis.Ref.Maximum = Axis.Ref.MaxPlot
                    Sum = Sum + 2
                End If

            Case AxisScalingEnums.Logarithmic

                If Axis.Ref.MinPlot = -1.7E+308 Then
                    Axis.Ref.Minimum = Minimum
                Else
                    Axis.Ref.Minimum = Axis.Ref.MinPlot
                    Sum = 1
                End If

                If Axis.Ref.MaxPlot = -1.7E+308 Then
                    Axis.Ref.Maximum = Maximum
                Else
                    Axis.Ref.Maximum = Axis.Ref.MaxPlot
                    Sum = Sum + 2
                End If

                ' The base is the stored id plus 2, so id 8 gives base 10.
                Dim Base As Double = Axis.LogBaseId + 2

                ' With Sum 0 the log axis keeps the raw data bounds and no exponent conversion
                ' happens.
                If Sum > 0 Then

                    ' When only one limit was given, the data-derived other bound is raised to
                    ' Base. With Sum 3 neither bound is changed.
                    Select Case Sum
                        Case 1 : Axis.Ref.Maximum = Base ^ Axis.Ref.Maximum
                        Case 2 : Axis.Ref.Minimum = Base ^ Axis.Ref.Minimum
                    End Select

                    ' A non-positive maximum has no logarithm, so the range falls back to
                    ' exponents -3..0.
                    If Axis.Ref.Maximum <= 0.0# Then
                        Axis.Ref.Maximum = 0.0#
                        Axis.Ref.Minimum = -3.0#
                    Else

                        ' A non-positive minimum becomes three decades below the maximum.
                        If Axis.Ref.Minimum <= 0.0# Then Axis.Ref.Minimum = Axis.Ref.Maximum / Base ^ 3

                        LogMax = MathHelper.LogN(Axis.Ref.Maximum, Base)
                        LogMin = MathHelper.LogN(Axis.Ref.Minimum, Base)

                        ' Both non-zero branches floor LogMin, so Minimum becomes the exponent at
                        ' or below the minimum. Base 10 with minimum 0.05 gives LogMin -1.30, so
                        ' MinExp is -2.
                        If LogMin < 0.0# Then
                            MinExp = CInt(Int(LogMin))
                        ElseIf LogMin = 0.0# Then
                            MinExp = 0
                        Else
                            MinExp = CInt(Int(LogMin))
                        End If
                        Axis.Ref.Minimum = MinExp

                        ' Each branch rounds LogMax up. Fix of -1.5 gives -1, and Abs(Int(-2.36))
                        ' gives 3, so a maximum of 230 in base 10 gives MaxExp 3.
                        If LogMax < 0.0# Then
                            MaxExp = CInt(Fix(LogMax))
                        ElseIf LogMax = 0.0# Then
                            MaxExp = 0
                        Else
                            MaxExp = CInt(Math.Abs(Int(-LogMax)))
                        End If
                        Axis.Ref.Maximum = MaxExp

                    End If

                End If

        End Select
        ' Both bounds, now values or exponents, are handed to Smoothing.OrderRange for every scale
        ' type.
        Smoothing.OrderRange(Axis.Ref.Minimum, Axis.Ref.Maximum)

    End Sub


    Public Sub ComputeAxisRangeBounded(ByRef Axis As PlotStructures.AxisParmsType, ByVal Xi As Double, ByVal Xf As Double, ByRef Meta As PlotStructures.MetaType)
    End Sub
    Public Sub ComputeNiceTicks(ByRef Nums As PlotStructures.MetaRefNumbersType)

        Dim range1 As Double, i As Integer, x As Double

        Nums.S = ""
        range1 = Nums.InMax - Nums.InMin
        ' An empty or inverted range gets three ticks: InMin minus 0.5, InMin and InMin plus 0.5.
        ' Arrays are 1-based, so these fill X(1) to X(3).
        If range1 <= 0.0# Then
            Nums.Range = 1.0#
            Nums.Interval = 1.0#
            Nums.Decimals = 1
            Nums.OutMin = Nums.InMin - 0.5
            Nums.OutMax = Nums.InMin + 0.5
            Nums.RangeRatio = 1.0#
            Nums.NumTicks = 3
            Nums.NumActiveTicks = 3
            ReDim Nums.X(Nums.NumTicks)
            Nums.X(1) = Nums.OutMin
            Nums.X(2) = Nums.InMin
            Nums.X(3) = Nums.OutMax
            Exit Sub
        End If

        Nums.Range = NiceNumber(Nums.InMax - Nums.InMin, Nums.Base, 1)
        Nums.Interval = NiceNumber(Nums.Range / (Nums.TargetTicks - 1), Nums.Base, 0)
        ' Decimals is the count of fraction digits the interval needs. An interval of 0.25 in base
        ' 10 has log -0.60, floor -1, giving 1. An interval of 20 would give -1, which is clamped
        ' to 0.
        Nums.Decimals = CInt(-Math.Floor(LogBase(Nums.Interval, Nums.Base)))
        If Nums.Decimals < 0 Then Nums.Decimals = 0
        ' The outer bounds snap outward to multiples of the interval.
        Nums.OutMin = Math.Floor(Nums.InMin / Nums.Interval) * Nums.Interval
        Nums.OutMax = Math.Ceiling(Nums.InMax / Nums.Interval) * Nums.Interval
        ' The array gets 1000 spare slots over the expected tick count and is trimmed to the real
        ' count after the loop.
        i = CInt(Nums.Range / Nums.Interval + 1000.0#)
        ReDim Nums.X(i)
        Nums.NumTicks = 0
        Nums.NumActiveTicks = 0
        ' The half-interval overshoot on the limit keeps floating-point drift from dropping the
        ' last tick.
        For x = Nums.OutMin To Nums.OutMax + 0.5 * Nums.Interval Step Nums.Interval
            Nums.NumTicks = Nums.NumTicks + 1
            Nums.X(Nums.NumTicks) = x
            If Nums.InMin <= x And x <= Nums.InMax Then Nums.NumActiveTicks = Nums.NumActiveTicks + 1
        Next
        ' Example: InMin 3, InMax 47 and interval 10 give ticks 0 to 50, six in all, four of them
        ' active (10 to 40). RangeRatio is then Int(100*44/50), which is 88.
        Nums.OutMax = Nums.X(Nums.NumTicks)
        ReDim Preserve Nums.X(Nums.NumTicks)
        ' RangeRatio is the truncated percentage of the tick span that the input covers.
        Nums.RangeRatio = Int(100.0# * (Nums.InMax - Nums.InMin) / (Nums.OutMax - Nums.OutMin))
    End Sub
    Public Sub ComputeTickMarks(ByRef Nums As PlotStructures.MetaRefNumbersType)

        Dim range1 As Double, i As Integer, x As Double

        Nums.S = ""
        range1 = Nums.InMax - Nums.InMin
        If range1 <= 0.0# Then
            Nums.Range = 1.0#
            Nums.Interval = 1.0#
            Nums.Decimals = 1
            Nums.OutMin = Nums.InMin - 0.5
            Nums.OutMax = Nums.InMin + 0.5
            Nums.RangeRatio = 1.0#
            Nums.NumTicks = 3
            ReDim Nums.X(Nums.NumTicks)
            Nums.X(1) = Nums.OutMin
            Nums.X(2) = Nums.InMin
            Nums.X(3) = Nums.OutMax
            Exit Sub
        End If

        Nums.Range = NiceNumber(Nums.InMax - Nums.InMin, Nums.Base, 1)
        Nums.Interval = NiceNumber(Nums.Range / (Nums.TargetTicks - 1), Nums.Base, 0)
        Nums.Decimals = CInt(-Math.Floor(LogBase(Nums.Interval, Nums.Base)))
        If Nums.Decimals < 0 Then Nums.Decimals = 0
        Nums.OutMin = Math.Floor(Nums.InMin / Nums.Interval) * Nums.Interval
        Nums.OutMax = Math.Ceiling(Nums.InMax / Nums.Interval) * Nums.Interval
        i = CInt(Nums.Range / Nums.Interval + 1000.0#)
        ReDim Nums.X(i)
        Nums.NumTicks = 0
        For x = Nums.OutMin To Nums.OutMax + 0.5 * Nums.Interval Step Nums.Interval
            Nums.NumTicks = Nums.NumTicks + 1
            Nums.X(Nums.NumTicks) = x
        Next
        Nums.OutMax = Nums.X(Nums.NumTicks)
        ' Counts of 7, 9 and 11 span an even number of intervals, and 13 spans twelve. Doubling or
        ' tripling the interval therefore still lands on the same OutMax. For example, 0 to 60 by
        ' 10 (7 ticks) becomes 0 to 60 by 20 (4 ticks).
        Select Case Nums.NumTicks
            Case 7, 9, 11
                Nums.NumTicks = 0
                Nums.Interval = Nums.Interval * 2.0#
                ' The regenerated ticks overwrite the front of X. Stale entries past the new count
                ' are cut off by the later ReDim Preserve.
                For x = Nums.OutMin To Nums.OutMax + 0.5 * Nums.Interval Step Nums.Interval
                    Nums.NumTicks = Nums.NumTicks + 1
                    Nums.X(Nums.NumTicks) = x
                Next
                Nums.OutMax = Nums.X(Nums.NumTicks)
            Case 13
                Nums.NumTicks = 0
                Nums.Interval = Nums.Interval * 3.0#
                For x = Nums.OutMin To Nums.OutMax + 0.5 * Nums.Interval Step Nums.Interval
                    Nums.NumTicks = Nums.NumTicks + 1
                    Nums.X(Nums.NumTicks) = x
                Next
                Nums.OutMax = Nums.X(Nums.NumTicks)
        End Select
        ReDim Preserve Nums.X(Nums.NumTicks)
        Nums.RangeRatio = Int(100.0# * (Nums.InMax - Nums.InMin) / (Nums.OutMax - Nums.OutMin))
    End Sub
End Module
