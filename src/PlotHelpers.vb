' Computes the numbers a power chart plots for one row of parameter data and builds that chart's
' title and axis-label text. GetPlotValue2 and GetPlotValue read PL.DataValues(parameter, row) and
' replace it with target-beta power, one minus power, or a two-sample sample-size conversion,
' using GetTotalN and GetComplement; -1.7E+308 marks a missing value and is carried through.
' AssignTopIndices and AssignCandidateIndices fill representative index slots that are still zero
' from the largest NS entries. The label builders share one pattern: pick a With label, build the
' axis part of the title, append a name and value for every other present parameter, add tails
' text and the test name, cut to a length, strip a trailing With label, and store the pieces in
' Ct1.Labels.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Pass2023.Enums
Imports GroupSequential.PanelObjects
Imports GroupSequential.PlotStructures

''' <summary>
''' This module contains routines that compute the plotted values and build the chart titles and labels for the power plots
''' </summary>
''' <remarks></remarks>
Module PlotHelpers

    ''' <summary>
    ''' Returns gParmVal except when Indx equals JJ and Subtype is 1, where the complement comes
    ''' back, so 0.8 becomes 0.2 and a missing value stays missing. When Indx equals JJ and Subtype
    ''' is neither 0 nor 1, no branch assigns a value and the function returns the Double default of
    ''' 0.
    ''' </summary>
    Public Function GetAdjustedValue(ByVal JJ As Integer, ByVal Indx As Integer, ByVal Subtype As Integer, ByVal gParmVal As Double) As Double
        Select Case Indx
            Case JJ
                Select Case Subtype
                    Case 0
                        GetAdjustedValue = gParmVal
                    Case 1
                        GetAdjustedValue = GetComplement(gParmVal)
                End Select
            Case Else
                GetAdjustedValue = gParmVal
        End Select
    End Function

    ''' <summary>
    ''' For the power parameter, picks the value by PL.PowerDisplay: raw power, or one minus power
    ''' through GetComplement. The TargetBetaPower array is read only when UseTargetBetaPower is set
    ''' and power is also the legend parameter; otherwise the row's DataValues entry is used. Any
    ''' other display mode reaches the empty Case Else and returns 0. Every non-power parameter is
    ''' handed to GetPlotValue.
    ''' </summary>
    Public Function GetPlotValue2(ByVal JJ As Integer, ByVal Indx As Integer, ByRef PL As PassPlotType) As Double
        If Indx = PL.PowerId Then
            Select Case PL.PowerDisplay
                Case ChartBuilder.PowerDisplayModes.Power 'Power
                    If PL.UseTargetBetaPower Then
                        If Indx = PL.iLegendParm Then
                            ' PL.Indx(parameter, row) gives the position in TargetBetaPower that
                            ' belongs to this row, so the target array is not indexed by JJ
                            ' directly.
                            GetPlotValue2 = PL.TargetBetaPower(PL.Indx(Indx, JJ))
                        Else
                            GetPlotValue2 = PL.DataValues(Indx, JJ)
                        End If
                    Else
                        GetPlotValue2 = PL.DataValues(Indx, JJ)
                    End If
                Case ChartBuilder.PowerDisplayModes.OneMinusPower 'One Minus Power
                    If PL.UseTargetBetaPower Then
                        If Indx = PL.iLegendParm Then
                            ' GetComplement passes the -1.7E+308 missing marker through unchanged
                            ' instead of returning 1 minus it.
                            GetPlotValue2 = GetComplement(PL.TargetBetaPower(PL.Indx(Indx, JJ)))
                        Else
                            GetPlotValue2 = GetComplement(PL.DataValues(Indx, JJ))
                        End If
                    Else
                        GetPlotValue2 = GetComplement(PL.DataValues(Indx, JJ))
                    End If
                Case Else
            End Select
        Else
            ' Non-power parameters get the input-type handling in GetPlotValue, so GetPlotValue2
            ' adds only the power display choice on top of it.
            GetPlotValue2 = GetPlotValue(JJ, Indx, PL)
        End If
    End Function

    '--------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the adjustments for plotdata figure type and returns the value that will be used by drawing routine
    ''' </summary>
    ''' <param name="JJ">Pass row index</param>
    ''' <param name="Indx">Parm ID to draw data for</param>
    ''' <remarks></remarks>
    Public Function GetPlotValue(ByVal JJ As Integer, ByVal Indx As Integer, ByRef PL As PassPlotType) As Double
        ' N1, N2 and TotalN are working values for the two-sample conversions below; TotalN
        ' sometimes holds a single group size rather than a total.
        Dim TotalN, N1, N2 As Double

        ' Starts from the stored value; the Regular input type and any parameter not matched by
        ' the branches below return it unchanged.
        GetPlotValue = PL.DataValues(Indx, JJ)
        Select Case PL.PlotDataInputType
            Case _PlotDataInputType.Regular
            Case _PlotDataInputType.TwoSampleOld

                ' Old-style two-sample data stores a ratio r in the N2/R/percent slot, and unless
                ' UseR says N2 was entered directly, the plotted N2 is rebuilt from N1 and r.
                If Indx = PL.iN2_R_Perc Then    'calc new Nr from N and r parameters
                    If PL.UseR <> _UseRType.N2 Then
                        ' The conversion runs only when both N1 and r are present; if either holds
                        ' the missing marker, the stored value is returned as it is.
                        If PL.DataValues(PL.SampleSize1Index, JJ) <> -1.7E+308 And PL.DataValues(PL.iN2_R_Perc, JJ) <> -1.7E+308 Then
                            ' Abs(Int(-x)) rounds a positive product up, because Int rounds toward
                            ' negative infinity: N1 = 10 and r = 1.25 give -12.5, Int gives -13,
                            ' and Abs gives 13.
                            GetPlotValue = Abs(Int(-PL.DataValues(PL.SampleSize1Index, JJ) * PL.DataValues(PL.iN2_R_Perc, JJ)))
                        End If
                    End If
                End If

            Case _PlotDataInputType.TwoSample
                ' In the current two-sample layout the N2/R/percent slot is converted only when N1
                ' and that slot both hold values, and only when the slot is not itself the legend
                ' parameter; in the legend case the raw value is kept.
                If Indx = PL.iN2_R_Perc Then    'calc new percent n2 of total N from N and r parameters
                    If PL.DataValues(PL.SampleSize1Index, JJ) <> -1.7E+308 And PL.DataValues(PL.iN2_R_Perc, JJ) <> -1.7E+308 Then
                        If PL.iLegendParm <> PL.iN2_R_Perc Then
                            Select Case PL.SampleSizeType
                                Case _SampleSizeType.N1andR
                                    ' N1andR: the product N1 times r is passed through
                                    ' MathHelper.AbsValue and Abs and then divided by N1, so the
                                    ' plotted quantity is expressed relative to N1; an N1 of 0
                                    ' makes the division non-finite.
                                    TotalN = PL.DataValues(PL.SampleSize1Index, JJ) * PL.DataValues(PL.iN2_R_Perc, JJ)
                                    GetPlotValue = Abs(MathHelper.AbsValue(TotalN)) / PL.DataValues(PL.SampleSize1Index, JJ)
                                Case _SampleSizeType.NandPercent
                                    ' NandPercent with sample size on the Y axis plots N1's share
                                    ' of N1 + N2 as a percent, taking N2 from the alternate N2
                                    ' parameter when one is given.
                                    If PL.iYAxisParm = PL.SampleSize1Index Then  'on the Y axis use N from Pass calls and Percent for N2
                                        Dim TSN As Double
                                        N1 = PL.DataValues(PL.SampleSize1Index, JJ)

                                        ' A positive iN2_alt_if_Using_Percent names a parameter
                                        ' that holds N2 directly; 0 or a negative value means N2
                                        ' is derived from the percent.
                                        If PL.iN2_alt_if_Using_Percent > 0 Then   'alternative N2 entered specifically
                                            N2 = PL.DataValues(PL.iN2_alt_if_Using_Percent, JJ)
                                        Else
                                            ' The derived N2 is N1 times (100 - p) / p, so N1 = 30
                                            ' and p = 40 give 30 * 60 / 40 = 45 before the
                                            ' magnitude step; p = 0 makes the quotient non-finite
                                            ' under floating-point division.
                                            TotalN = PL.DataValues(PL.SampleSize1Index, JJ) * (100 - PL.DataValues(PL.iN2_R_Perc, JJ)) / PL.DataValues(PL.iN2_R_Perc, JJ)
                                            N2 = Abs(MathHelper.AbsValue(TotalN))
                                        End If

                                        TSN = N1 + N2
                                        ' With the values above, TSN = 30 + 45 = 75 and the result
                                        ' is 100 * 30 / 75 = 40, which is the entered percent
                                        ' again.
                                        GetPlotValue = 100 * N1 / TSN
                                    Else 'otherwise on the X axis use N from Pass calls and percentage*N2 for N2 that will be recalculated in Pass
                                        ' On the X axis the percent is scaled through N1: N1 times
                                        ' p / 100 is divided back by N1 and multiplied by 100,
                                        ' each piece wrapped in the magnitude helpers, and N2
                                        ' itself is recalculated later by the caller.
                                        GetPlotValue = 100 * Abs(MathHelper.AbsValue(MathHelper.AbsValue(PL.DataValues(PL.SampleSize1Index, JJ)) * PL.DataValues(PL.iN2_R_Perc, JJ) / 100)) / Abs(MathHelper.AbsValue(PL.DataValues(PL.SampleSize1Index, JJ)))
                                    End If
                            End Select
                        End If
                    Else    'N1 or N2 is missing, so N2 is set to missing
                        ' A missing N1 or percent makes the converted value missing too, so the
                        ' drawing code receives the marker instead of a partial result.
                        GetPlotValue = -1.7E+308
                    End If
                ElseIf Indx = PL.SampleSize1Index Then
                    'When on Y axis in percent display reset N1 to be based on the value of the N2 parm
                    If PL.SampleSizeType = _SampleSizeType.NandPercent And PL.iYAxisParm = PL.SampleSize1Index Then
                        ' When N1 is not already the total, the total is rebuilt as N1 + N2 with
                        ' N2 found the same way as in the percent branch above; otherwise the
                        ' stored value already is the total and is returned.
                        If PL.N1_is_TotalN_if_Using_Percent = False Then
                            N1 = PL.DataValues(PL.SampleSize1Index, JJ)

                            If PL.iN2_alt_if_Using_Percent > 0 Then   'alternative N2 entered specifically
                                N2 = PL.DataValues(PL.iN2_alt_if_Using_Percent, JJ)
                            Else
                                TotalN = PL.DataValues(PL.SampleSize1Index, JJ) * (100 - PL.DataValues(PL.iN2_R_Perc, JJ)) / PL.DataValues(PL.iN2_R_Perc, JJ)
                                N2 = Abs(MathHelper.AbsValue(TotalN))
                            End If

                            GetPlotValue = N1 + N2
                        Else
                            GetPlotValue = PL.DataValues(PL.SampleSize1Index, JJ)
                        End If
                    Else
                        ' Outside the percent-on-Y-axis case, the sample-size value is shown as a
                        ' total only when DisplayTotalN is set; otherwise the stored N1 remains.
                        If PL.DisplayTotalN Then    'Handle when converting to total N instead of displaying with N1 and r for two sample
                            GetPlotValue = GetTotalN(JJ, PL)
                        End If
                    End If
                End If

            ' For categorical groups, when the legend is parameter 1 and PL.Num for it is greater
            ' than 1, every row plots 1.0 for the legend instead of its stored value.
            Case _PlotDataInputType.CategoricalGroups
                If Indx = PL.iLegendParm Then
                    If PL.iLegendParm = 1 AndAlso PL.Num(PL.iLegendParm) > 1 Then
                        GetPlotValue = 1.0#
                    End If
                End If

        End Select

    End Function
    '-------------------------------------------------------------------------------
    Public Function GetTotalN(ByVal JJ As Integer, ByRef PL As PassPlotType) As Double

        ' Rebuilds the total sample size of a two-sample row from whatever form the sample sizes
        ' were entered in; an unhandled SampleSizeType leaves the result at 0.
        Dim N1, N2 As Double
        ' The branches mirror the conversions in GetPlotValue, so a new SampleSizeType needs
        ' handling in both places for plotted values and title text to agree.
        Select Case PL.SampleSizeType
            Case _SampleSizeType.N1andN2
                N1 = PL.DataValues(PL.SampleSize1Index, JJ)
                ' With two group sizes but UseR set to R, N2 comes from the alternate parameter
                ' when its index is positive, from the slot value itself when the index is -1, and
                ' otherwise from N1 times r, so N1 = 20 and r = 0.5 give N2 = 10 and a total of
                ' 30.
                If PL.UseR = _UseRType.R Then   'convert r to N2 and or percent
                    If PL.iN2_alt_if_Using_Percent > 0 Then
                        N2 = PL.DataValues(PL.iN2_alt_if_Using_Percent, JJ)
                    Else
                        If PL.iN2_alt_if_Using_Percent = -1 Then
                            N2 = PL.DataValues(PL.iN2_R_Perc, JJ)
                        Else
                            N2 = PL.DataValues(PL.SampleSize1Index, JJ) * PL.DataValues(PL.iN2_R_Perc, JJ)
                        End If
                    End If
                Else
                    ' When UseR is not R, the slot already holds N2 and is added unchanged.
                    N2 = PL.DataValues(PL.iN2_R_Perc, JJ)
                End If
                GetTotalN = N1 + N2
            Case _SampleSizeType.N1andR
                N1 = PL.DataValues(PL.SampleSize1Index, JJ)
                ' N1andR: N2 is the magnitude of N1 times r after MathHelper.AbsValue, and the
                ' total is N1 plus that N2.
                Dim TotalN As Double = PL.DataValues(PL.SampleSize1Index, JJ) * PL.DataValues(PL.iN2_R_Perc, JJ)
                N2 = Abs(MathHelper.AbsValue(TotalN))
                GetTotalN = N1 + N2
            Case _SampleSizeType.NandPercent
                ' NandPercent already stores the total in the sample-size slot, so it is returned
                ' with no arithmetic.
                GetTotalN = PL.DataValues(PL.SampleSize1Index, JJ)
            Case Else
        End Select

    End Function
    '-------------------------------------------------------
    Public Function GetComplement(ByVal d As Double) As Double

        ' Missing-aware complement: 0.8 gives 0.2, and the -1.7E+308 marker is returned unchanged
        ' so later checks still see a missing value.
        If d <> -1.7E+308 Then
            GetComplement = 1.0# - d
        Else
            GetComplement = -1.7E+308
        End If

    End Function
    ''' <summary>
    ''' Turns the missing marker into 0 and leaves every other value alone, for places where a
    ''' missing value must count as nothing.
    ''' </summary>
    Public Function ValueOrZero(ByVal d As Double) As Double

        If d <> -1.7E+308 Then
            ValueOrZero = d
        Else
            ValueOrZero = 0.0#
        End If

    End Function
    ''' <summary>
    ''' Like GetComplement, except that a missing value becomes 0 instead of staying missing.
    ''' </summary>
    Public Function ComplementOrZero(ByVal d As Double) As Double

        If d <> -1.7E+308 Then
            ComplementOrZero = 1.0# - d
        Else
            ComplementOrZero = 0.0#
        End If

    End Function
    '-------------------------------------------------------
    Public Sub AssignTopIndices(ByVal n As Integer, _
                                ByRef NS() As Integer, _
                                ByRef Irep1 As Integer, _
                                ByRef Irep2 As Integer, _
                                ByRef Irep3 As Integer, _
                                Optional ByVal SkipID As Integer = 0)
        ' A zero index means a slot is unset, so nothing is done once Irep2 and Irep3 both hold
        ' indices; Irep1 is only read and never assigned.
        If Irep2 > 0 And Irep3 > 0 Then Exit Sub
        'Now Find Best Representative
        Dim i As Integer
        ' Imin1 and Imin2 hold the largest and second-largest NS values found so far, and Imin11
        ' and Imin21 hold their indices; starting at 0 means only positive NS entries can be
        ' chosen.
        Dim Imin1 As Integer = 0
        Dim Imin2 As Integer = 0
        Dim Imin11 As Integer = 0
        Dim Imin21 As Integer = 0
        ' The scan covers indices 1 through n and leaves out those already held in Irep1 to Irep3.
        ' For NS = 5, 9, 9, 2 with no reps set, the top entry ends at index 2 and the runner-up at
        ' index 3, because the strict comparisons leave the first of two equal values on top.
        For i = 1 To n
            If i <> Irep1 And i <> Irep2 And i <> Irep3 Then
                If Imin1 < NS(i) Then
                    ' The old top value moves to second place only if it is larger than the
                    ' current second value, so equal values do not overwrite the runner-up index.
                    If Imin2 < Imin1 Then
                        Imin2 = Imin1
                        Imin21 = Imin11
                    End If
                    Imin1 = NS(i)
                    Imin11 = i
                Else
                    If Imin2 < NS(i) Then
                        Imin2 = NS(i)
                        Imin21 = i
                    End If
                End If
            End If
        Next i
        ' Filling Irep2 when it is still 0: if the top index equals SkipID, the runner-up goes to
        ' Irep2 and the skipped top index goes to Irep3, so SkipID is pushed to the later slot
        ' instead of being dropped.
        If Irep2 = 0 Then   'The indexes are zero until a value is set
            If SkipID > 0 Then
                If Imin11 = SkipID Then
                    Irep2 = Imin21
                    If Irep3 = 0 Then   'harmless when only interested in one rep
                        Irep3 = Imin11
                    End If
                Else
                    Irep2 = Imin11
                    If Irep3 = 0 Then   'harmless when only interested in one rep
                        Irep3 = Imin21
                    End If
                End If
            Else
                Irep2 = Imin11
                If Irep3 = 0 Then   'harmless when only interested in one rep
                    Irep3 = Imin21
                End If
            End If
        Else
            ' When Irep2 is already set, only an unset Irep3 is filled, and it takes the top index
            ' found by the scan.
            If Irep3 = 0 Then
                Irep3 = Imin11
            End If
        End If
    End Sub
    Public Sub AssignCandidateIndices(ByVal n As Integer, _
                                      ByRef NS() As Integer, _
                                      ByRef Irep1 As Integer, _
                                      ByRef Irep2 As Integer, _
                                      ByRef Irep3 As Integer, _
                                      Optional ByRef Irep4 As Integer = 0, _
                                      Optional ByVal SkipID As Integer = 0, _
                                      Optional ByVal SkipID1 As Integer = 0, _
                                      Optional ByVal SkipID2 As Integer = 0)
        ' Nothing is done once Irep2, Irep3 and Irep4 are all nonzero; Irep1 is only used to
        ' exclude an index.
        If Irep2 > 0 And Irep3 > 0 And Irep4 > 0 Then Exit Sub
        'Now Find Best Representative
        Dim ipt() As Integer
        ' NRL collects up to three candidate indices in its slots 1 to 3; slot 0 is not used.
        Dim NRL(3) As Integer
        ' SkipID2 is the lowest index allowed to become a candidate, and a value of 0 means no
        ' lower bound, which is why it becomes 1.
        If SkipID2 = 0 Then SkipID2 = 1
        ' NN is a copy of NS in which indices below SkipID2 are set to -1, so the sort never ranks
        ' them above real counts and NS itself is left as it was.
        Dim NN(n) As Integer
        Dim i As Integer
        For i = 1 To n
            If i < SkipID2 Then
                NN(i) = -1
            Else
                NN(i) = NS(i)
            End If
        Next i
        ' ArrayHelpers.SortIndex fills ipt with indices into NN; the loop below takes the first
        ' three qualifying entries in the order ipt lists them, so that order decides which
        ' indices become candidates.
        Call ArrayHelpers.SortIndex(1, n, NN, ipt)
        For i = 1 To n
            ' An index is collected only if it is at or above SkipID2 and is not already held in
            ' Irep1 to Irep4; the loop exits once three candidates are found.
            If ipt(i) >= SkipID2 Then
                If Not (ipt(i) = Irep1) And (Not (ipt(i) = Irep2)) And (Not (ipt(i) = Irep3)) And (Not (ipt(i) = Irep4)) Then
                    If NRL(1) = 0 Then
                        NRL(1) = ipt(i)
                    ElseIf NRL(2) = 0 Then
                        NRL(2) = ipt(i)
                    ElseIf NRL(3) = 0 Then
                        NRL(3) = ipt(i)
                        Exit For
                    End If
                End If
            End If
        Next i

        ' Each unset slot takes the first remaining candidate not excluded for it: SkipID for
        ' Irep2, SkipID1 for Irep3, and no exclusion for Irep4.
        If Irep2 = 0 Then   'The indexes are zero until a value is set
            For i = 1 To 3
                If NRL(i) > 0 And NRL(i) <> SkipID Then
                    Irep2 = NRL(i)
                    ' A candidate that has been used is made negative so the later slots, which
                    ' accept only positive entries, skip it. With candidates 4, 7 and 2 and SkipID
                    ' = 4, Irep2 takes 7, Irep3 takes 4 when SkipID1 is not 4, and Irep4 takes 2.
                    NRL(i) = NRL(i) * -1
                    Exit For
                End If
            Next i
        End If

        ' If every remaining candidate is excluded or already used, the slot stays 0.
        If Irep3 = 0 Then
            For i = 1 To 3
                If NRL(i) > 0 And NRL(i) <> SkipID1 Then
                    Irep3 = NRL(i)
                    NRL(i) = NRL(i) * -1
                    Exit For
                End If
            Next i
        End If

        If Irep4 = 0 Then
            For i = 1 To 3
                If NRL(i) > 0 Then
                    Irep4 = NRL(i)
                    NRL(i) = NRL(i) * -1
                    Exit For
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Sets Chart.Interactive and Chart.PowerDisplay to the fixed values 25 and 26; PlotIndex, PL
    ''' and Panels are not read.
    ''' </summary>
    Public Sub SetChartDisplayFlags(ByRef PlotIndex As Integer, _
                                    ByRef Chart As PassChartType, _
                                    ByRef PL As PassPlotType, _
                                    ByRef Panels() As PanelObjType)
        Chart.Interactive = 25
        Chart.PowerDisplay = 26
    End Sub

    'Builds the chart titles and axis labels from the parameter names of the plot
    Public Sub BuildPlotLabels(ByVal JJ As Integer, ByRef Ct1 As SpInParmsType, ByRef PL As PassPlotType)
        ' The label is built in two parts: s0 holds the axis description, and s collects the list
        ' of the other parameters' values; both end up in Ct1.Labels.
        Dim i As Integer
        Dim GLab As String
        ' The parameter part of the title is cut to 112 characters here, while the other builders
        ' below use 80.
        Dim LineLen As Integer = 112
        Dim s, s0, SErr As String
        Dim WithLabelLen As Integer
        Dim Wlab As String
        'Check using WITH statement
        Select Case PL.ChartTitles.WithFlag
            ' WithFlag selects the With label and WithLabelLen, the number of trailing characters
            ' compared with it when the parameter part is trimmed, so the two must be changed
            ' together.
            Case 3
                Wlab = StringTable.GetResourceString(178725)
                WithLabelLen = 3
            Case 2
                Wlab = StringTable.GetResourceString(117101)
                WithLabelLen = 1
            Case 1
                Wlab = StringTable.GetResourceString(178836)
                WithLabelLen = 5
            Case Else
                Wlab = StringTable.GetResourceString(178753)
                WithLabelLen = 4
        End Select

        Dim XLab As String
        Dim YLab, ZLab As String
        ' With DisplayTotalN, whichever axis or legend shows the sample-size parameter is labelled
        ' with TotalNTitle instead of the N1 name.
        If PL.DisplayTotalN Then    'Handle when converting to total N instead of displaying with N1 and r for two sample
            YLab = If(PL.iYAxisParm = PL.SampleSize1Index, PL.TotalNTitle, PL.ParmIdStr(PL.iYAxisParm))
            XLab = If(PL.iXAxisParm = PL.SampleSize1Index, PL.TotalNTitle, PL.ParmIdStr(PL.iXAxisParm))
            ZLab = If(PL.iZAxisParm = PL.SampleSize1Index, PL.TotalNTitle, PL.ParmIdStr(PL.iZAxisParm))
            GLab = If(PL.iLegendParm = PL.SampleSize1Index, PL.TotalNTitle, PL.ParmIdStr(PL.iLegendParm))
        Else
            YLab = PL.ParmIdStr(PL.iYAxisParm)
            XLab = PL.ParmIdStr(PL.iXAxisParm)
            ZLab = PL.ParmIdStr(PL.iZAxisParm)
            GLab = PL.ParmIdStr(PL.iLegendParm)
        End If

        s = ""
        ' With only one value in the legend parameter, i stays 0, so the legend is not treated as
        ' a legend and its value is listed among the other parameters in the loop below; a scatter
        ' plot also leaves out the Z name.
        If PL.Num(PL.iLegendParm) = 1 Then
            i = 0
            s = YLab & StringTable.GetResourceString(325127) & XLab & If(PL.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType, StringTable.GetResourceString(71756), StringTable.GetResourceString(250746) & ZLab & StringTable.GetResourceString(71756))
        Else
            i = PL.iLegendParm
            s = YLab & StringTable.GetResourceString(325127) & XLab & If(PL.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType, "", StringTable.GetResourceString(250746) & ZLab)
            ' The legend name is added to the axis part only for non-line subtypes and only when
            ' it is not empty, because line charts show it as their G label instead.
            If PL.PlotSubType <> ChartBuilder.PlotSubTypeKind.LineSubType Then
                If Len(GLab) > 0 Then s = s & StringTable.GetResourceString(172925) & GLab & StringTable.GetResourceString(71756)
            End If
        End If

        ' LeadStr is put in front of the axis description only when LeadFlag is 1.
        If PL.ChartTitles.LeadFlag = 1 Then s = PL.ChartTitles.LeadStr & StringTable.GetResourceString(71756) & s

        ' The axis part is saved in s0 and s is cleared so the loop can build the parameter part
        ' separately, which becomes T2.
        s0 = s
        SErr = ""
        s = ""
        Dim j, k As Integer
        Dim TotalN As Double
        Dim PctNVar As Double
        Dim PctN As Object
        Dim Tmp As Double
        'Loop to create second (TITLE portion ) of first chart line
        For j = 1 To PL.NumParameters
            ' Every parameter that is not the legend, not on an axis and not missing adds its
            ' name, a separator and its value to the parameter part, in parameter order.
            If j <> i And j <> PL.iYAxisParm And j <> PL.iXAxisParm And j <> PL.iZAxisParm And PL.DataValues(j, JJ) <> -1.7E+308 Then
                If Len(PL.ParmIdStr(j)) > 0 Then
                    ' For two-sample data shown as a total, the sample-size entry is named with
                    ' TotalNTitle so that the name matches the total value written below.
                    If PL.PlotDataInputType = _PlotDataInputType.TwoSample And j = PL.SampleSize1Index And PL.DisplayTotalN Then
                        s = s & StringTable.GetResourceString(71756) & PL.TotalNTitle & StringTable.GetResourceString(114738)
                    Else
                        s = s & StringTable.GetResourceString(71756) & PL.ParmIdStr(j) & StringTable.GetResourceString(114738)
                    End If
                    ' Power follows the same display choice as GetPlotValue2, except that the
                    ' target-beta value is used whenever UseTargetBetaPower is set, whether or not
                    ' power is the legend.
                    If j = PL.PowerId Then
                        If PL.PowerDisplay = ChartBuilder.PowerDisplayModes.Power Then 'Calculate and display power
                            If PL.UseTargetBetaPower Then
                                s = s & NumberFormatter.FormatValue(PL.TargetBetaPower(PL.Indx(j, JJ)), PL.FormatIndexes(j))
                            Else
                                s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        Else 'Display 1-power
                            If PL.UseTargetBetaPower Then
                                s = s & NumberFormatter.FormatValue(1.0# - PL.TargetBetaPower(PL.Indx(j, JJ)), PL.FormatIndexes(j))
                            Else
                                s = s & NumberFormatter.FormatValue(1.0# - PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        End If
                    Else
                        ' k becomes -1 when this parameter is the one named by KFlag, or by K2Flag
                        ' or K3Flag when K23Flag is 1; a parameter with k = 0 goes on to the M,
                        ' percent and ratio checks instead.
                        k = 0
                        If PL.ChartTitles.KFlag = j Then k = -1
                        If PL.ChartTitles.K23Flag = 1 Then
                            If PL.ChartTitles.K2Flag = j Then k = -1
                            If PL.ChartTitles.K3Flag = j Then k = -1
                        End If
                        If k <> 0 Then
                            If PL.ChartTitles.KFlag = j Then
                                ' A negative value in the Kjt column changes how the K text is
                                ' written: -1 gives KStr alone, a whole number such as -3 gives 3
                                ' followed by KStr, and a fraction is formatted with the format
                                ' index at KFmt; a non-negative Kjt value leaves the parameter's
                                ' own value formatted normally.
                                If PL.DataValues(PL.ChartTitles.Kjt, JJ) < 0.0# Then
                                    If PL.DataValues(PL.ChartTitles.Kjt, JJ) = -1.0# Then
                                        s = s & PL.ChartTitles.KStr
                                    Else
                                        If Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ))) Then
                                            ' The whole number is joined with Visual Basic's
                                            ' default number-to-string conversion here, while the
                                            ' K2 and K3 branches pass it through NumberFormatter
                                            ' with format 0.
                                            s = s & Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)) & PL.ChartTitles.KStr
                                        Else
                                            s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.KStr
                                        End If
                                    End If
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            End If
                            ' K2 and K3 follow the same negative-value rules with their own
                            ' columns and reuse KStr; the K2 text also ends with the separator
                            ' string so that a K3 entry can follow.
                            If PL.ChartTitles.K23Flag = 1 Then
                                If PL.ChartTitles.K2Flag = j Then
                                    If PL.DataValues(PL.ChartTitles.K2jt, JJ) < 0.0# Then
                                        If PL.DataValues(PL.ChartTitles.K2jt, JJ) = -1.0# Then
                                            s = s & PL.ChartTitles.KStr
                                        Else
                                            If Abs(PL.DataValues(PL.ChartTitles.K2jt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.K2jt, JJ))) Then
                                                s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.K2jt, JJ)), 0) & PL.ChartTitles.KStr & StringTable.GetResourceString(71756)
                                            Else
                                                s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.K2jt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.KStr & StringTable.GetResourceString(71756)
                                            End If
                                        End If
                                    Else
                                        s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                    End If
                                End If
                                If PL.ChartTitles.K3Flag = j Then
                                    If PL.DataValues(PL.ChartTitles.K3jt, JJ) < 0.0# Then
                                        If PL.DataValues(PL.ChartTitles.K3jt, JJ) = -1.0# Then
                                            s = s & PL.ChartTitles.KStr
                                        Else
                                            If Abs(PL.DataValues(PL.ChartTitles.K3jt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.K3jt, JJ))) Then
                                                s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.K3jt, JJ)), 0) & PL.ChartTitles.KStr
                                            Else
                                                s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.K3jt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.KStr
                                            End If
                                        End If
                                    Else
                                        s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                    End If
                                End If
                            End If
                        ElseIf PL.ChartTitles.MFlag = j Then
                            ' The M parameter follows the K rules with the Mjt column and MStr,
                            ' and it also formats fractional values with the format index at KFmt.
                            If PL.DataValues(PL.ChartTitles.Mjt, JJ) < 0.0# Then
                                If PL.DataValues(PL.ChartTitles.Mjt, JJ) = -1.0# Then
                                    s = s & PL.ChartTitles.MStr
                                Else
                                    If Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ))) Then
                                        s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)), 0) & PL.ChartTitles.MStr
                                    Else
                                        s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.MStr
                                    End If
                                End If
                            Else
                                s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        ElseIf PL.ChartTitles.ARatio = 0 Or PL.ChartTitles.ARatio <> j Then
                            ' PctFlag 0 writes plain values, and for a two-sample total-N display
                            ' it writes GetTotalN, so the title matches the plotted total.
                            If PL.ChartTitles.PctFlag = 0 Then
                                If PL.PlotDataInputType = _PlotDataInputType.TwoSample And j = PL.SampleSize1Index And PL.DisplayTotalN Then
                                    TotalN = GetTotalN(JJ, PL)
                                    s = s & NumberFormatter.FormatValue(TotalN, PL.FormatIndexes(j))
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 100 Then
                                ' PctFlag values 100 to 108 each name parameter positions that,
                                ' when LimitFlag matches, show a resource prefix and another
                                ' parameter's name instead of a number; all other positions are
                                ' formatted normally.
                                If j = 3 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(168505) & PL.ParmIdStr(4)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 101 Then
                                If j = 3 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(4)
                                ElseIf j = 4 And PL.ChartTitles.LimitFlag = 2 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(3)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 102 Then
                                If j = 4 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & PL.ParmIdStr(3)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 103 Then
                                If j = 4 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(168505) & PL.ParmIdStr(5)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 104 Then
                                If j = 4 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(5)
                                ElseIf j = 5 And PL.ChartTitles.LimitFlag = 2 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(4)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 105 Then
                                If j = 1 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(5)
                                ElseIf j = 5 And PL.ChartTitles.LimitFlag = 2 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(4)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 106 Then
                                If j = 1 And PL.ChartTitles.LimitFlag = 2 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(2)
                                ElseIf j = 2 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(325136) & PL.ParmIdStr(1)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 107 Then
                                If j = 4 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(168505) & PL.ParmIdStr(5)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            ElseIf PL.ChartTitles.PctFlag = 108 Then
                                If j = 5 And PL.ChartTitles.LimitFlag = 1 Then
                                    s = s & StringTable.GetResourceString(168505) & PL.ParmIdStr(6)
                                Else
                                    s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            Else
                                ' Any other nonzero PctFlag hands parameter 1's value, this
                                ' parameter's value and its Percentages entry to FormatPercent,
                                ' and the text returned in PctN is appended; PctNVar is filled but
                                ' not used here.
                                NumberFormatter.FormatPercent(PL.DataValues(1, JJ), PL.DataValues(j, JJ), PL.ChartTitles.Percentages(j), PL.FormatIndexes(j), PL.FormatIndexes(j), PctNVar, PctN)
                                s = s & PctN
                            End If
                        ElseIf PL.PlotDataInputType = _PlotDataInputType.TwoSample Then
                            ' When this parameter is the ratio parameter in two-sample data, the
                            ' sample-size name is written instead of a ratio value.
                            s = s & PL.ParmIdStr(PL.SampleSize1Index)
                            If PL.DisplayTotalN Then
                                ' With DisplayTotalN, any text in s that reads N2 name, separator,
                                ' N1 name is rewritten to N1 first; InStr returns a position, and
                                ' under Option Strict Off any nonzero position counts as true.
                                SErr = PL.ParmIdStr(PL.iN2_R_Perc) & StringTable.GetResourceString(114738) & PL.ParmIdStr(PL.SampleSize1Index)
                                If InStr(s, SErr) Then
                                    s = Replace(s, SErr, PL.ParmIdStr(PL.SampleSize1Index) & StringTable.GetResourceString(114738) & PL.ParmIdStr(PL.iN2_R_Perc))
                                End If
                            End If
                        Else
                            'Handle Ratios
                            If PL.ChartTitles.Special <> 1 Then
                                ' With Special set to 1 the ratio is this parameter's value
                                ' divided by the previous parameter's value; otherwise the stored
                                ' value is used as the ratio.
                                Tmp = PL.DataValues(j, JJ)
                            Else
                                Tmp = PL.DataValues(j, JJ) / PL.DataValues(j - 1, JJ)
                            End If
                            ' A ratio within 0.0001 of 1 shows only the sample-size name, while a
                            ' ratio of 2 shows 2 formatted with ChartTitles.Fmt followed by the
                            ' name.
                            If Abs(Tmp - 1.0#) < 0.0001 Then
                                s = s & PL.ParmIdStr(PL.SampleSize1Index)
                            Else
                                s = s & NumberFormatter.FormatValue(Tmp, PL.ChartTitles.Fmt) & PL.ParmIdStr(PL.SampleSize1Index)
                            End If
                        End If
                    End If
                End If
            End If
        Next j
        ' NumTails 1, 2 and 203 each append their own resource text before the test name; any
        ' other value appends only the separator.
        Select Case PL.ChartTitles.NumTails
            Case 1
                s = s & StringTable.GetResourceString(325141)
            Case 2
                s = s & StringTable.GetResourceString(325160)
            Case 203
                s = s & StringTable.GetResourceString(325179)
            Case Else
                s = s & StringTable.GetResourceString(71756)
        End Select
        s = s & PL.ChartTitles.TestName
        ' The parameter part is cut to LineLen characters before trimming, so long parameter lists
        ' lose their end, including part of the test name.
        s = Trim(Left(s, LineLen))

        ' If the cut text ends with the With label, that label is removed, since it is put back
        ' between the two parts below.
        If Right(s, WithLabelLen) = Wlab Then
            s = Trim(Left(s, Len(s) - WithLabelLen))
        End If
        SErr = s
        'Handles when LinesPerPageI>1 set to doing MANOVA
        If PL.ChartTitles.ManovaPlot2Flag = 1 Then
            SErr = PL.ChartTitles.TestName
        End If

        ' The full title is the axis part, the With label when it is not empty, and the parameter
        ' part, joined by the separator string.
        If Len(Wlab) > 0 Then
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(Wlab) & StringTable.GetResourceString(71756) & Trim(SErr)
        Else
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(SErr)
        End If
        ' T holds the full title, T1 only the axis part and T2 only the parameter part, so callers
        ' can place the parts on separate lines.
        Ct1.Labels.T = Trim(s)
        Ct1.Labels.T1 = Trim(s0)
        Ct1.Labels.T2 = Trim(SErr)

        Ct1.Labels.X = XLab
        Ct1.Labels.Y = YLab
        Ct1.Labels.G = GLab
        ' A scatter plot uses the legend name as its Z label; a line plot puts the Y-axis name
        ' into G, with TotalNTitle when sample size is on the Y axis and the total is shown.
        Select Case PL.PlotSubType
            Case ChartBuilder.PlotSubTypeKind.ScatterSubType
                Ct1.Labels.Z = GLab
            Case ChartBuilder.PlotSubTypeKind.LineSubType
                Ct1.Labels.Z = ZLab
                If PL.DisplayTotalN Then    'Handle when converting to total N instead of displaying with N1 and r for two sample
                    Ct1.Labels.G = If(PL.iYAxisParm = PL.SampleSize1Index, PL.TotalNTitle, YLab)
                Else
                    Ct1.Labels.G = YLab
                End If
            Case Else
                Ct1.Labels.Z = ZLab
        End Select

    End Sub

    'Builds the chart titles from the parameter names and the axis labels from the label ids of the plot
    Public Sub BuildPlotLabelsFromIds(ByVal JJ As Integer, ByRef Ct1 As SpInParmsType, ByRef PL As PassPlotType)
        ' Builds the same label set as BuildPlotLabels, but with an 80-character limit, with no
        ' total-N naming in the title, with GroupLabels text used in place of numbers where it
        ' exists, and with axis labels taken from PL.LabelIdStr.
        Dim Tmp As Double
        Dim i, k As Integer
        Dim GBPFlag As Integer
        Dim LineLen As Integer = 80
        Dim s As String = ""
        Dim s0, SErr As String
        Dim j, WithLabelLen As Integer
        Dim Wlab As String
        Dim PctNVar As Double
        Dim PctN As Object
        'Check using WITH statement
        Select Case PL.ChartTitles.WithFlag
            ' Only With flags 1 and 2 have their own labels here; 3 falls to the default label,
            ' unlike the other builders.
            Case 2
                Wlab = StringTable.GetResourceString(117101)
                WithLabelLen = 1
            Case 1
                Wlab = StringTable.GetResourceString(178836)
                WithLabelLen = 5
            Case Else
                Wlab = StringTable.GetResourceString(178753)
                WithLabelLen = 4
        End Select

        s = ""
        ' The axis part is built as in BuildPlotLabels but from PL.ParmIdStr directly, so
        ' TotalNTitle is never used in the title.
        If PL.Num(PL.iLegendParm) = 1 Then
            i = 0
            s = PL.ParmIdStr(PL.iYAxisParm) & StringTable.GetResourceString(325127) & PL.ParmIdStr(PL.iXAxisParm) & If(PL.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType, StringTable.GetResourceString(71756), StringTable.GetResourceString(250746) & PL.ParmIdStr(PL.iZAxisParm) & StringTable.GetResourceString(71756))
        Else
            i = PL.iLegendParm
            s = PL.ParmIdStr(PL.iYAxisParm) & StringTable.GetResourceString(325127) & PL.ParmIdStr(PL.iXAxisParm) & If(PL.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType, "", StringTable.GetResourceString(250746) & PL.ParmIdStr(PL.iZAxisParm))
            If PL.PlotSubType <> ChartBuilder.PlotSubTypeKind.LineSubType Then
                If Len(PL.ParmIdStr(PL.iLegendParm)) > 0 Then
                    s = s & StringTable.GetResourceString(172925) & PL.ParmIdStr(PL.iLegendParm) & StringTable.GetResourceString(71756)
                End If
            End If
        End If

        If PL.ChartTitles.LeadFlag = 1 Then s = PL.ChartTitles.LeadStr & StringTable.GetResourceString(71756) & s

        s0 = s
        SErr = ""
        s = ""
        'Loop to create second (TITLE portion ) of first chart line
        For j = 1 To PL.NumParameters
            ' k = 1 leaves out the legend, the three axes, missing values, and the parameter named
            ' by ChartTitles.IdSkip.
            k = 0
            If j = i Then k = 1
            If j = PL.iYAxisParm Then k = 1
            If j = PL.iXAxisParm Then k = 1
            If j = PL.iZAxisParm Then k = 1
            If PL.DataValues(j, JJ) = -1.7E+308 Then k = 1
            If j = PL.ChartTitles.IdSkip Then k = 1
            If k = 0 Then
                If Len(PL.ParmIdStr(j)) > 0 Then
                    s = s & StringTable.GetResourceString(71756) & PL.ParmIdStr(j) & StringTable.GetResourceString(114738)

                    If j = PL.PowerId Then
                        If PL.PowerDisplay = ChartBuilder.PowerDisplayModes.Power Then 'Calculate and display power
                            ' A non-empty GroupLabels entry for this parameter and row replaces
                            ' the numeric power value, and it takes precedence over the
                            ' target-beta choice.
                            If Len(PL.GroupLabels(j, JJ)) > 0 Then
                                s = s & PL.GroupLabels(j, JJ)
                            ElseIf PL.UseTargetBetaPower Then
                                s = s & NumberFormatter.FormatValue(PL.TargetBetaPower(PL.Indx(j, JJ)), PL.FormatIndexes(j))
                            Else
                                s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        Else 'Display 1-power
                            If Len(PL.GroupLabels(j, JJ)) > 0 Then
                                s = s & PL.GroupLabels(j, JJ)
                            ElseIf PL.UseTargetBetaPower Then
                                s = s & NumberFormatter.FormatValue(1.0# - PL.TargetBetaPower(PL.Indx(j, JJ)), PL.FormatIndexes(j))
                            Else
                                s = s & NumberFormatter.FormatValue(1.0# - PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        End If
                    Else
                        ' Only KFlag is handled here; the K2 and K3 flags used by BuildPlotLabels
                        ' are ignored.
                        If PL.ChartTitles.KFlag = j Then
                            If PL.DataValues(PL.ChartTitles.Kjt, JJ) < 0.0# Then
                                If PL.DataValues(PL.ChartTitles.Kjt, JJ) = -1.0# Then
                                    s = s & PL.ChartTitles.KStr
                                Else
                                    If Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ))) Then
                                        s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)), 0) & PL.ChartTitles.KStr
                                    Else
                                        s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Kjt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.KStr
                                    End If
                                End If
                            Else
                                s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                            End If
                        Else
                            If PL.ChartTitles.MFlag = j Then
                                If PL.DataValues(PL.ChartTitles.Mjt, JJ) < 0.0# Then
                                    If PL.DataValues(PL.ChartTitles.Mjt, JJ) = -1.0# Then
                                        s = s & PL.ChartTitles.MStr
                                    Else
                                        If Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)) = Int(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ))) Then
                                            s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)), 0) & PL.ChartTitles.MStr
                                        Else
                                            s = s & NumberFormatter.FormatValue(Abs(PL.DataValues(PL.ChartTitles.Mjt, JJ)), PL.FormatIndexes(PL.ChartTitles.KFmt)) & PL.ChartTitles.MStr
                                        End If
                                    End If
                                Else
                                    ' GBPFlag records whether a group label was written, so the
                                    ' numeric value is added only when there was no label.
                                    GBPFlag = 0
                                    If Len(PL.GroupLabels(j, JJ)) > 0 Then
                                        GBPFlag = 1
                                        s = s & PL.GroupLabels(j, JJ)
                                    End If
                                    If GBPFlag = 0 Then s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                End If
                            Else
                                If PL.ChartTitles.ARatio = 0 Or PL.ChartTitles.ARatio <> j Then
                                    ' Only PctFlag 0 gets plain or labelled values; every other
                                    ' PctFlag, including 100 to 108, goes through FormatPercent.
                                    If PL.ChartTitles.PctFlag = 0 Then
                                        GBPFlag = 0
                                        If Len(PL.GroupLabels(j, JJ)) > 0 Then
                                            GBPFlag = 1
                                            s = s & PL.GroupLabels(j, JJ)
                                        End If
                                        If GBPFlag = 0 Then s = s & NumberFormatter.FormatValue(PL.DataValues(j, JJ), PL.FormatIndexes(j))
                                    Else
                                        NumberFormatter.FormatPercent(PL.DataValues(1, JJ), PL.DataValues(j, JJ), PL.ChartTitles.Percentages(j), PL.FormatIndexes(j), PL.FormatIndexes(j), PctNVar, PctN)
                                        s = s & PctN
                                    End If
                                Else
                                    'Handle Ratios
                                    If PL.ChartTitles.Special <> 1 Then
                                        ' Ratios are computed as in BuildPlotLabels, but a ratio
                                        ' near 1 shows ChartTitles.S1 and other ratios are
                                        ' followed by S1 rather than by the sample-size name.
                                        Tmp = PL.DataValues(j, JJ)
                                    Else
                                        Tmp = PL.DataValues(j, JJ) / PL.DataValues(j - 1, JJ)
                                    End If
                                    If Abs(Tmp - 1.0#) < 0.0001 Then
                                        s = s & PL.ChartTitles.S1
                                    Else
                                        s = s & NumberFormatter.FormatValue(Tmp, PL.ChartTitles.Fmt) & PL.ChartTitles.S1
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Next j
        Select Case PL.ChartTitles.NumTails
            Case 1, 2
                ' NumTails 1 and 2 append TailStr between two separators; other values add only a
                ' separator.
                s = s & StringTable.GetResourceString(71756) & PL.ChartTitles.TailStr & StringTable.GetResourceString(71756)
            Case Else
                s = s & StringTable.GetResourceString(71756)
        End Select

        s = s & PL.ChartTitles.TestName
        s = Trim(Left(s, LineLen))

        If Right(s, WithLabelLen) = Wlab Then
            s = Trim(Left(s, Len(s) - WithLabelLen))
        End If
        ' There is no MANOVA replacement here, so T2 is always the trimmed parameter part.
        SErr = s

        If Len(Wlab) > 0 Then
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(Wlab) & StringTable.GetResourceString(71756) & Trim(SErr)
        Else
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(SErr)
        End If
        Ct1.Labels.T = Trim(s)
        Ct1.Labels.T1 = Trim(s0)
        Ct1.Labels.T2 = Trim(SErr)
        s = ""
        ' Axis labels come from LabelIdStr, while the title uses ParmIdStr, so the two may show
        ' different text for the same parameter.
        Ct1.Labels.X = PL.LabelIdStr(PL.iXAxisParm)
        Ct1.Labels.Y = PL.LabelIdStr(PL.iYAxisParm)
        Ct1.Labels.G = PL.LabelIdStr(PL.iLegendParm)
        Select Case PL.PlotSubType
            Case ChartBuilder.PlotSubTypeKind.ScatterSubType
                Ct1.Labels.Z = PL.LabelIdStr(PL.iLegendParm)
            Case ChartBuilder.PlotSubTypeKind.LineSubType
                ' For line plots Z shows the Z-axis label and G shows the Y-axis label, replaced
                ' by TotalNTitle when sample size is on the Y axis and DisplayTotalN is set.
                Ct1.Labels.Z = PL.LabelIdStr(PL.iZAxisParm)
                If PL.DisplayTotalN Then    'Handle when converting to total N instead of displaying with N1 and r for two sample
                    Ct1.Labels.G = If(PL.iYAxisParm = PL.SampleSize1Index, PL.TotalNTitle, PL.LabelIdStr(PL.iYAxisParm))
                Else
                    Ct1.Labels.G = PL.LabelIdStr(PL.iYAxisParm)
                End If
            Case Else
                Ct1.Labels.Z = PL.LabelIdStr(PL.iZAxisParm)
        End Select

    End Sub

    ''' <summary>
    ''' Builds the title and labels from separate arrays: D supplies values, DP format indexes,
    ''' PrmLab names and PW the value counts by parameter, while PL supplies only NumParameters,
    ''' PowerId and PowerDisplay.
    ''' </summary>
    Public Sub BuildChartTitles(ByVal Ct As PassChartTitlesType, _
                                ByVal JJ As Integer, _
                                ByVal PW() As Integer, _
                                ByVal DP() As Integer, _
                                ByVal Ix As Integer, _
                                ByVal Iy As Integer, _
                                ByVal Iz As Integer, _
                                ByVal D(,) As Double, _
                                ByVal PrmLab() As String, _
                                ByRef Ct1 As SpInParmsType, _
                                ByVal PL As PassPlotType)

        Dim i, k As Integer
        Dim LineLen As Integer = 80
        Dim s, s0, SErr As String
        Dim j, WithLabelLen As Integer
        Dim Wlab As String
        Dim PctNVar As Double
        Dim PctN As Object
        Dim Tmp As Double
        'Check using WITH statement
        Select Case Ct.WithFlag
            ' The With label choice matches BuildPlotLabels, including flag 3.
            Case 3
                Wlab = StringTable.GetResourceString(178725)
                WithLabelLen = 3
            Case 2
                Wlab = StringTable.GetResourceString(117101)
                WithLabelLen = 1
            Case 1
                Wlab = StringTable.GetResourceString(178836)
                WithLabelLen = 5
            Case Else
                Wlab = StringTable.GetResourceString(178753)
                WithLabelLen = 4
        End Select

        s = ""
        ' PrmLab(Ix) comes first in the axis part and later becomes the Y label, while PrmLab(Iy)
        ' becomes the X label.
        If PW(Iz) = 1 Then
            ' With a single value in the Iz parameter, i is 0, so Iz is not skipped in the loop
            ' and its value appears among the listed parameters.
            i = 0
            s = PrmLab(Ix) & StringTable.GetResourceString(325127) & PrmLab(Iy) & StringTable.GetResourceString(71756)
        Else
            i = Iz
            s = PrmLab(Ix) & StringTable.GetResourceString(325127) & PrmLab(Iy)
            If Len(PrmLab(Iz)) > 0 Then s = s & StringTable.GetResourceString(172925) & PrmLab(Iz) & StringTable.GetResourceString(71756)
        End If

        If Ct.LeadFlag = 1 Then s = Ct.LeadStr & StringTable.GetResourceString(71756) & s

        s0 = s
        SErr = ""
        s = ""
        'Loop to create second (TITLE portion ) of first chart line
        For j = 1 To PL.NumParameters
            k = 0
            If j = i Then k = 1
            If j = Ix Then k = 1
            If j = Iy Then k = 1
            ' Only the legend when it has more than one value, Ix, Iy and missing values are
            ' skipped; the Z index is not excluded separately.
            If D(j, JJ) = -1.7E+308 Then k = 1
            If k = 0 Then
                If Len(PrmLab(j)) > 0 Then
                    s = s & StringTable.GetResourceString(71756) & PrmLab(j) & StringTable.GetResourceString(114738)
                    ' Power here always reads D and never the target-beta array; any display mode
                    ' other than Power writes one minus the value.
                    If j = PL.PowerId Then
                        If PL.PowerDisplay = ChartBuilder.PowerDisplayModes.Power Then 'Calculate and display power
                            s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                        Else 'Display 1-power
                            s = s & NumberFormatter.FormatValue(1.0# - D(j, JJ), DP(j))
                        End If
                    Else
                        ' K and M follow the same negative-value rules as in BuildPlotLabels, with
                        ' DP(Ct.KFmt) as the fractional format.
                        If Ct.KFlag = j Then
                            If D(Ct.Kjt, JJ) < 0.0# Then
                                If D(Ct.Kjt, JJ) = -1.0# Then
                                    s = s & Ct.KStr
                                Else
                                    If Abs(D(Ct.Kjt, JJ)) = Int(Abs(D(Ct.Kjt, JJ))) Then
                                        s = s & NumberFormatter.FormatValue(Abs(D(Ct.Kjt, JJ)), 0) & Ct.KStr
                                    Else
                                        s = s & NumberFormatter.FormatValue(Abs(D(Ct.Kjt, JJ)), DP(Ct.KFmt)) & Ct.KStr
                                    End If
                                End If
                            Else
                                s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                            End If
                        Else
                            If Ct.MFlag = j Then
                                If D(Ct.Mjt, JJ) < 0.0# Then
                                    If D(Ct.Mjt, JJ) = -1.0# Then
                                        s = s & Ct.MStr
                                    Else
                                        If Abs(D(Ct.Mjt, JJ)) = Int(Abs(D(Ct.Mjt, JJ))) Then
                                            s = s & NumberFormatter.FormatValue(Abs(D(Ct.Mjt, JJ)), 0) & Ct.MStr
                                        Else
                                            s = s & NumberFormatter.FormatValue(Abs(D(Ct.Mjt, JJ)), DP(Ct.KFmt)) & Ct.MStr
                                        End If
                                    End If
                                Else
                                    s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                                End If
                            Else
                                ' Only PctFlag 0 writes plain values; every other PctFlag formats
                                ' through FormatPercent against D(1, JJ).
                                If Ct.ARatio = 0 Or Ct.ARatio <> j Then
                                    If Ct.PctFlag = 0 Then
                                        s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                                    Else
                                        NumberFormatter.FormatPercent(D(1, JJ), D(j, JJ), Ct.Percentages(j), DP(j), DP(j), PctNVar, PctN)
                                        s = s & PctN
                                    End If
                                Else
                                    'Handle Ratios
                                    If Ct.Special <> 1 Then
                                        Tmp = D(j, JJ)
                                    Else
                                        Tmp = D(j, JJ) / D(j - 1, JJ)
                                    End If
                                    ' Ratios within 0.0001 of 1 show only Ct.S1; others show the
                                    ' ratio formatted with Ct.Fmt, followed by S1.
                                    If Abs(Tmp - 1.0#) < 0.0001 Then
                                        s = s & Ct.S1
                                    Else
                                        s = s & NumberFormatter.FormatValue(Tmp, Ct.Fmt) & Ct.S1
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next j
        ' Tail text, truncation to 80 characters, With-label stripping and the MANOVA replacement
        ' follow BuildPlotLabels.
        Select Case Ct.NumTails
            Case 1
                s = s & StringTable.GetResourceString(325141)
            Case 2
                s = s & StringTable.GetResourceString(325160)
            Case 203
                s = s & StringTable.GetResourceString(325179)
            Case Else
                s = s & StringTable.GetResourceString(71756)
        End Select
        s = s & Ct.TestName
        s = Trim(Left(s, LineLen))

        If Right(s, WithLabelLen) = Wlab Then
            s = Trim(Left(s, Len(s) - WithLabelLen))
        End If
        SErr = s
        'Handles when LinesPerPageI>1 set to doing MANOVA
        If Ct.ManovaPlot2Flag = 1 Then
            SErr = Ct.TestName
        End If

        If Len(Wlab) > 0 Then
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(Wlab) & StringTable.GetResourceString(71756) & Trim(SErr)
        Else
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(SErr)
        End If
        Ct1.Labels.T = Trim(s)
        Ct1.Labels.T1 = Trim(s0)
        Ct1.Labels.T2 = Trim(SErr)

        ' X takes PrmLab(Iy) and Y takes PrmLab(Ix), and Z and G both take PrmLab(Iz).
        Ct1.Labels.X = PrmLab(Iy)
        Ct1.Labels.Y = PrmLab(Ix)
        Ct1.Labels.Z = PrmLab(Iz)
        Ct1.Labels.G = PrmLab(Iz)

    End Sub
    Public Sub BuildChartTitlesByRef(ByRef Ct As PassChartTitlesType, _
                                     ByRef JJ As Integer, _
                                     ByRef PW() As Integer, _
                                     ByRef DP() As Integer, _
                                     ByRef Ix As Integer, _
                                     ByRef Iy As Integer, _
                                     ByRef Iz As Integer, _
                                     ByRef Ig As Integer, _
                                     ByRef ITP As Integer, _
                                     ByRef KVP As Integer, _
                                     ByRef MMP As Integer, _
                                     ByRef NMP As Integer, _
                                     ByRef D(,) As Double, _
                                     ByRef RowTable() As String, _
                                     ByRef Ct1 As SpInParmsType, _
                                     ByRef PL As PassPlotType)
        ' Title builder driven by RowTable: Ig, KVP and NMP pick the axis and legend names, MMP
        ' picks the legend count in PW, and Iy and Ix choose the name variants and the power
        ' display.
        Dim j0 As Integer
        Dim s As String
        Dim s0 As String
        Dim SErr As String
        Dim j As Integer
        s0 = ""

        ' Both branches start with the same Ig and KVP names; only when PW(MMP) is not 1 is MMP
        ' left out of the list and NMP's name added.
        If PW(MMP) = 1 Then
            j0 = 0
            s0 = RowTable(Ig) & StringTable.GetResourceString(325127) & RowTable(KVP)
        Else
            j0 = MMP
            s0 = RowTable(Ig) & StringTable.GetResourceString(325127) & RowTable(KVP)
            If Len(RowTable(NMP)) > 0 Then
                s0 = s0 & StringTable.GetResourceString(172925) & RowTable(NMP)
            End If
        End If

        ' The header is kept in s and s0 is reused to collect the parameter part.
        s = s0
        SErr = ""
        s0 = ""

        For j = 1 To PL.NumParameters
            ' Parameters j0, Iz and ITP and missing values are left out, and the name of each
            ' listed parameter is chosen from RowTable by its position, not by its own slot.
            If j <> j0 And j <> Iz And j <> ITP Then
                If D(j, JJ) <> -1.7E+308 Then
                    Select Case j
                        ' Positions 3 to 5 use their own RowTable names; position 1 uses name 1, 8
                        ' or 6 for Iy equal to 0, 1 or anything else; all other positions use name
                        ' 2 when Iy is 0 and name 7 otherwise.
                        Case 3, 4, 5
                            SErr = RowTable(j)
                        Case 1
                            Select Case Iy
                                Case 0
                                    SErr = RowTable(1)
                                Case 1
                                    SErr = RowTable(8)
                                Case Else
                                    SErr = RowTable(6)
                            End Select
                        Case Else
                            Select Case Iy
                                Case 0
                                    SErr = RowTable(2)
                                Case 1
                                    SErr = RowTable(7)
                                Case Else
                                    SErr = RowTable(7)
                            End Select
                    End Select
                    ' An empty name leaves the parameter out entirely, value included.
                    If Len(SErr) > 0 Then
                        s0 = s0 & StringTable.GetResourceString(71756) & SErr & StringTable.GetResourceString(114738)
                        ' Position 5 is treated as power: Ix = 0 writes the raw value and any
                        ' other Ix writes one minus it.
                        If j = 5 Then
                            If Ix = 0 Then
                                s0 = s0 & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                            Else
                                '1-power
                                s0 = s0 & NumberFormatter.FormatValue(1.0# - D(j, JJ), DP(j))
                            End If

                        Else
                            s0 = s0 & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                        End If
                    End If
                End If
            End If
        Next j

        ' Only NumTails 1 and 2 have tail text here; 203 gets only the separator.
        Select Case Ct.NumTails
            Case 1
                s0 = s0 & StringTable.GetResourceString(325141)
            Case 2
                s0 = s0 & StringTable.GetResourceString(325160)
            Case Else
                s0 = s0 & StringTable.GetResourceString(71756)
        End Select
        s0 = s0 & Ct.TestName
        ' The parameter part is cut to 80 characters, and a trailing 4-character match with the
        ' default With label is removed.
        s0 = Trim(Left(s0, 80))
        If Right(s0, 4) = StringTable.GetResourceString(178753) Then
            s0 = Trim(Left(s0, Len(s0) - 4))
        End If
        SErr = s0
        ' The two parts are joined with their own resource string instead of a With label.
        s0 = s & StringTable.GetResourceString(325196) & SErr
        Ct1.Labels.T = s0
        Ct1.Labels.T1 = s
        Ct1.Labels.T2 = SErr

        s0 = ""
        ' X and Y come from RowTable by KVP and Ig; G is set only when the MMP parameter has more
        ' than one value, so otherwise it keeps whatever it held before, and Z is never set.
        Ct1.Labels.X = RowTable(KVP)
        Ct1.Labels.Y = RowTable(Ig)

        If PW(MMP) > 1 Then Ct1.Labels.G = RowTable(NMP)

    End Sub

    Public Sub BuildChartTitlesWithSequence(ByVal Ct As PassChartTitlesType, _
                                            ByVal JJ As Integer, _
                                            ByVal PW() As Integer, _
                                            ByVal DP() As Integer, _
                                            ByVal Ix As Integer, _
                                            ByVal Iy As Integer, _
                                            ByVal Iz As Integer, _
                                            ByVal D(,) As Double, _
                                            ByVal PrmLab() As String, _
                                            ByRef Ct1 As SpInParmsType, _
                                            ByVal PL As PassPlotType, _
                                            ByVal Ig As Integer)
        ' Builds the title like BuildChartTitles, with three differences: power is read from
        ' column Ig, K and M fractions are always formatted with DP(KFmt), and only PctFlag 100 to
        ' 102 have special cases.
        Dim i, k As Integer
        Dim LineLen As Integer = 80
        Dim s, s0, SErr As String
        Dim j, WithLabelLen As Integer
        Dim Wlab As String
        Dim PctNVar As Double
        Dim PctN As Object
        'Check using WITH statement
        Select Case Ct.WithFlag
            Case 3
                Wlab = StringTable.GetResourceString(178725)
                WithLabelLen = 3
            Case 2
                Wlab = StringTable.GetResourceString(117101)
                WithLabelLen = 1
            Case 1
                Wlab = StringTable.GetResourceString(178836)
                WithLabelLen = 5
            Case Else
                Wlab = StringTable.GetResourceString(178753)
                WithLabelLen = 4
        End Select

        s = ""
        If PW(Iz) = 1 Then
            i = 0
            s = PrmLab(Ix) & StringTable.GetResourceString(325127) & PrmLab(Iy) & StringTable.GetResourceString(71756)
        Else
            i = Iz
            s = PrmLab(Ix) & StringTable.GetResourceString(325127) & PrmLab(Iy)
            If Len(PrmLab(Iz)) > 0 Then s = s & StringTable.GetResourceString(172925) & PrmLab(Iz) & StringTable.GetResourceString(71756)
        End If

        If Ct.LeadFlag = 1 Then s = Ct.LeadStr & StringTable.GetResourceString(71756) & s

        s0 = s
        SErr = ""
        s = ""
        'Loop to create second (TITLE portion ) of first chart line
        For j = 1 To PL.NumParameters
            k = 0
            If j = i Then k = 1
            If j = Ix Then k = 1
            If j = Iy Then k = 1
            If D(j, JJ) = -1.7E+308 Then k = 1
            If k = 0 Then
                If Len(PrmLab(j)) > 0 Then
                    s = s & StringTable.GetResourceString(71756) & PrmLab(j) & StringTable.GetResourceString(114738)

                    ' The power value is read from D(Ig, JJ) but formatted with this parameter's
                    ' format index, so the power shown in the title can come from a different
                    ' column than the one being listed.
                    If j = PL.PowerId Then
                        If PL.PowerDisplay = ChartBuilder.PowerDisplayModes.Power Then 'Calculate and display power
                            s = s & NumberFormatter.FormatValue(D(Ig, JJ), DP(j))
                        Else 'Display 1-power
                            s = s & NumberFormatter.FormatValue(1.0# - D(Ig, JJ), DP(j))
                        End If
                    ElseIf Ct.KFlag = j Then
                        ' A negative K or M value other than -1 is written as its formatted
                        ' magnitude with no whole-number branch, so -3 is passed to
                        ' NumberFormatter with DP(KFmt).
                        If D(Ct.Kjt, JJ) < 0.0# Then
                            If D(Ct.Kjt, JJ) = -1.0# Then
                                s = s & Ct.KStr
                            Else
                                s = s & NumberFormatter.FormatValue(Abs(D(Ct.Kjt, JJ)), DP(Ct.KFmt)) & Ct.KStr
                            End If
                        Else
                            s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                        End If
                    ElseIf Ct.MFlag = j Then
                        If D(Ct.Mjt, JJ) < 0.0# Then
                            If D(Ct.Mjt, JJ) = -1.0# Then
                                s = s & Ct.MStr
                            Else
                                s = s & NumberFormatter.FormatValue(Abs(D(Ct.Mjt, JJ)), DP(Ct.KFmt)) & Ct.MStr
                            End If
                        Else
                            s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                        End If
                    ElseIf Ct.ARatio = 0 Or Ct.ARatio <> j Then
                        If Ct.PctFlag = 0 Then
                            s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                        ElseIf Ct.PctFlag = 100 Then
                            If j = 3 And Ct.LimitFlag = 1 Then
                                s = s & StringTable.GetResourceString(168505) & PrmLab(4)
                            Else
                                s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                            End If
                        ElseIf Ct.PctFlag = 101 Then
                            ' Under PctFlag 101 the LimitFlag pairing is reversed from
                            ' BuildPlotLabels: position 3 matches LimitFlag 2 and position 4
                            ' matches LimitFlag 1.
                            If j = 3 And Ct.LimitFlag = 2 Then
                                s = s & StringTable.GetResourceString(325136) & PrmLab(4)
                            ElseIf j = 4 And Ct.LimitFlag = 1 Then
                                s = s & StringTable.GetResourceString(325136) & PrmLab(3)
                            Else
                                s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                            End If
                        ElseIf Ct.PctFlag = 102 Then
                            If j = 4 And Ct.LimitFlag = 1 Then
                                s = s & PrmLab(3)
                            Else
                                s = s & NumberFormatter.FormatValue(D(j, JJ), DP(j))
                            End If
                        Else
                            NumberFormatter.FormatPercent(D(1, JJ), D(j, JJ), Ct.Percentages(j), DP(j), DP(j), PctNVar, PctN)
                            s = s & PctN
                        End If
                    Else
                        ' The ratio parameter gets a fixed resource string instead of a computed
                        ' ratio.
                        s = s & StringTable.GetResourceString(247324)
                    End If

                End If
            End If
        Next j
        Select Case Ct.NumTails
            Case 1
                s = s & StringTable.GetResourceString(325141)
            Case 2
                s = s & StringTable.GetResourceString(325160)
            Case 203
                s = s & StringTable.GetResourceString(325179)
            Case Else
                s = s & StringTable.GetResourceString(71756)
        End Select
        s = s & Ct.TestName
        s = Trim(Left(s, LineLen))

        If Right(s, WithLabelLen) = Wlab Then
            s = Trim(Left(s, Len(s) - WithLabelLen))
        End If
        SErr = s
        'Handles when LinesPerPageI>1 set to doing MANOVA
        If Ct.ManovaPlot2Flag = 1 Then
            SErr = Ct.TestName
        End If

        If Len(Wlab) > 0 Then
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(Wlab) & StringTable.GetResourceString(71756) & Trim(SErr)
        Else
            s = Trim(s0) & StringTable.GetResourceString(71756) & Trim(SErr)
        End If
        Ct1.Labels.T = Trim(s)
        Ct1.Labels.T1 = Trim(s0)
        Ct1.Labels.T2 = Trim(SErr)
        ' Labels follow BuildChartTitles, with X from Iy and Y from Ix, but Z is not set here.
        Ct1.Labels.X = PrmLab(Iy)
        Ct1.Labels.Y = PrmLab(Ix)
        Ct1.Labels.G = PrmLab(Iz)

    End Sub

    ''' <summary>
    ''' Two-valued switch; On is written in brackets because On is a Visual Basic keyword and must
    ''' be escaped to be used as a member name.
    ''' </summary>
    Public Enum SwitchState As Integer
        Off = 0
        [On] = 1
    End Enum

End Module
