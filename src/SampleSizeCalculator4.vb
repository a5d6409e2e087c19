' Computes the power of a stratified Wilcoxon-Mann-Whitney test from per-set and per-stratum
' inputs. ComputeSapStrata reads each set's sample-size entry from the panel Block rows, copies it
' to every stratum of that set and records a SAPType code. CalculateStrataWmw copies settings and
' the selected alpha, power and P1 values into a workspace. Keyed on that code, it also builds
' per-stratum totals, group 1 and group 2 counts, group 1 percentages and stratum proportions.
' ComputeTestStatistic reads the totals, group 2 counts and P1 values from that workspace to
' produce the power. BuildSequenceText renders per-stratum values as one delimited string.
Option Strict Off
Option Explicit On

Partial Module SampleSizeCalculator4
	
	Private Sub Initialize()
    End Sub
	
	''' <summary>
	''' Reads Nstr from index 1 upward, so index 0 is never shown. The resource-71756 delimiter goes
	''' only between values. For example, three strata holding 10, 20 and 30 with NStrDec 0 give 10,
	''' delimiter, 20, delimiter, 30.
	''' </summary>
	Private Function BuildSequenceText(ByRef NumStrata As Integer, ByRef Nstr() As Double, ByRef NStrDec As Integer) As String
		
		'****************************************************************
		'This function will return a string of the Nvalues of all strata
		'formatted to NStrDec decimals and separated by a delimiter
		'****************************************************************
		
		Dim NvalStr As String
		Dim i As Integer
		BuildSequenceText = ""
		' A strata count of zero or less returns the empty string before Nstr(1) is read.
		If NumStrata < 1 Then Exit Function
		NvalStr = NumberFormatter.FormatValue(Nstr(1), NStrDec)
		For i = 2 To NumStrata
			NvalStr = NvalStr & StringTable.GetResourceString(71756) & NumberFormatter.FormatValue(Nstr(i), NStrDec)
		Next i
		'and return the value
		BuildSequenceText = NvalStr
		
	End Function
	
	''' <summary>
	''' Uses a normal approximation. It weights each stratum's shift of P1 away from 0.5 by that
	''' stratum's share and group balance, scales by the square root of the total over the summed
	''' variance factor, then subtracts the critical value. It needs Nstr(0) as the overall total,
	''' plus Nstr, N2str and P1str filled for strata 1..NumStrata. These are the fields
	''' CalculateStrataWmw builds, and both Nstr(0) and each Nstr(ns) must be nonzero for the
	''' ratios.
	''' </summary>
	Private Sub ComputeTestStatistic(ByRef WMWType As WinRatioTypes.StrataWmwWorkspace)
		'***********************************************************
		'This subroutine will compute the power of the stratified
		'WMW test for the alpha level held in WMWType
		'***********************************************************
		
		Dim n() As Double
		Dim f() As Double
		Dim ns As Integer
		Dim Delta As Double
		Dim Fsum As Double
		Dim NFsum As Double
		Dim il As Double
		Dim b As Double
		Dim es As Double
		Dim vl As Double
		Dim a As Double
		Dim tl As Double
		' Sized 0..NumStrata so stratum numbers index directly; element 0 is not used here.
		ReDim n(0 To WMWType.NumStrata)
		ReDim f(0 To WMWType.NumStrata)
		For ns = 1 To WMWType.NumStrata
			n(ns) = WMWType.Nstr(ns) / WMWType.Nstr(0)
			f(ns) = WMWType.N2str(ns) / WMWType.Nstr(ns)
		Next 
		'Step through the strata to calculate the
		'delta value as well as the statistic value
		Fsum = 0
		NFsum = 0
		For ns = 1 To WMWType.NumStrata
			Delta = WMWType.P1str(ns) - 0.5
			n(ns) = WMWType.Nstr(ns) / WMWType.Nstr(0)
			f(ns) = WMWType.N2str(ns) / WMWType.Nstr(ns)
			' Worked example: one stratum of 100 with 50 in group 2 gives n=1, f=0.5 and il=0.25.
			' With P1=0.6, Delta=0.1 and Fsum=0.025.
			il = f(ns) * (1 - f(ns)) * n(ns)
			NFsum = NFsum + il
			Fsum = Fsum + il * Delta
		Next 
		' The summed weights are divided by 12, so the example's 0.25 becomes about 0.020833.
		NFsum = NFsum / 12
		' AltHypo 0 is treated as two-sided and splits alpha across both tails; any other value
		' uses the full alpha in one tail.
		If WMWType.AltHypo = 0 Then
			b = WMWType.Alpha / 2
		Else
			b = WMWType.Alpha
		End If
		es = 1 - b
		' With alpha 0.05 two-sided, es is 0.975 and vl is about 1.96.
		vl = DistributionFunctions.InverseNormalNewtonRefined(es)
		' The sign of Fsum is dropped, so a P1 below 0.5 gives the same power as the mirrored
		' value above it. Continuing the example, 0.025*sqrt(100/0.020833) is about 1.732, and tl
		' is about -0.228.
		If Fsum >= 0 Then
			tl = Fsum * System.Math.Sqrt(System.Math.Abs(WMWType.Nstr(0) / NFsum)) - vl
		Else
			tl = (-Fsum) * System.Math.Sqrt(System.Math.Abs(WMWType.Nstr(0) / NFsum)) - vl
		End If
		'Convert the t-value to power
		a = DistributionFunctions.NormalCdf2(tl)
		'And store the power in the workspace
		WMWType.Power = a
	End Sub
	
	''' <summary>
	''' Fills the workspace wsp from the input record wmwt. The i1 to i8 indexes select which entry
	''' of each value list applies to this run. After the common P1 step, wsp.SAPType decides how
	''' totals, group splits and proportions are derived. The branches use the codes
	''' ComputeSapStrata writes.
	''' </summary>
	Private Sub CalculateStrataWmw(ByRef wmwt As WinRatioTypes.StrataWMWType, ByRef wsp As WinRatioTypes.StrataWmwWorkspace)
		
		wsp.AltHypo = wmwt.AltHypo
		wsp.SolveFor = wmwt.SolveFor
		wsp.SAPType = wmwt.SAPType
		wsp.GAPType = wmwt.GAPType
		wsp.P1Type = wmwt.P1Type
		wsp.N1Type = wmwt.N1Type
		wsp.N2Type = wmwt.N2Type
		wsp.NumStrata = wmwt.NumStrata
		wsp.Alpha = wmwt.ALval(wmwt.i1)
		wsp.Power = wmwt.PWval(wmwt.i2)
		Dim BlkRow As Integer
		BlkRow = 2
		' P1str is filled from the selected P1 value and the per-stratum P1Strata entries for
		' every sample-size case.
		Call ComputeSums(BlkRow, wsp.P1Type, wsp.NumStrata, wmwt.P1val(wmwt.i4), wmwt.P1Strata, wsp.P1str)
		Select Case wsp.SAPType
			Case 0
				BlkRow = 2
				Call ComputeSums(BlkRow, wmwt.GAPnType, wsp.NumStrata, wmwt.GAPval(wmwt.i3), wmwt.GAPStrata, wsp.GAPstr)
				BlkRow = 1
				' The scalar passed here is the workspace's own Nh, not a value taken from wmwt in
				' this routine.
				Call ComputeSums(BlkRow, wmwt.SAPnType, wsp.NumStrata, wsp.Nh, wmwt.NhStrata, wsp.Nstr)
                ' ReDim without Preserve zero-fills, so the index-0 running totals below start at
                ' zero.
                ReDim wsp.N1str(0 To wsp.NumStrata)
                ReDim wsp.N2str(0 To wsp.NumStrata)
                ReDim wsp.PropStr(0 To wsp.NumStrata)
                Dim TempRplt(2) As Double
                Dim Rw As Integer
                For Rw = 1 To wsp.NumStrata
                    ' AllocateLargestRemainder splits the stratum count by its GAPstr value into
                    ' TempRplt(1) for group 1 and TempRplt(2) for group 2. Element 0 of the buffer
                    ' is unused.
                    Call AllocateLargestRemainder(wsp.Nstr(Rw), wsp.GAPstr(Rw), TempRplt)
                    wsp.N1str(Rw) = TempRplt(1)
                    wsp.N2str(Rw) = TempRplt(2)
                    wsp.N1str(0) = wsp.N1str(0) + wsp.N1str(Rw)
                    wsp.N2str(0) = wsp.N2str(0) + wsp.N2str(Rw)
                    ' In this branch every stratum is given proportion 1.
                    wsp.PropStr(Rw) = 1.0#
                Next Rw
                ' The total is set to Nh times the strata count, replacing whatever ComputeSums
                ' left there. For example, Nh 40 with 3 strata gives 120.
                wsp.Nstr(0) = wsp.Nh * wsp.NumStrata
			Case 1
				BlkRow = 2
				Call ComputeSums(BlkRow, wmwt.GAPnType, wsp.NumStrata, wmwt.GAPval(wmwt.i3), wmwt.GAPStrata, wsp.GAPstr)
				BlkRow = 1
                ' Here the per-stratum inputs are proportions, read into PropStr against NTotal.
                Call ComputeSums(BlkRow, wmwt.SAPnType, wsp.NumStrata, wsp.NTotal, wmwt.SAPStrata, wsp.PropStr)
                ReDim wsp.Nstr(0 To wsp.NumStrata)
				' Nstr is cleared by the ReDim, then AllocateProportional spreads NTotal over the
				' strata according to PropStr.
				Call AllocateProportional(wsp.NumStrata, wsp.NTotal, wsp.PropStr, wsp.Nstr)
                'Nstr is the array containing actual numbers per strata for power calculations
                ReDim wsp.N1str(0 To wsp.NumStrata)
                ReDim wsp.N2str(0 To wsp.NumStrata)
				Dim TempPrp(2) As Double
				Dim Rw As Integer
				For Rw = 1 To wsp.NumStrata
                    Call AllocateLargestRemainder(wsp.Nstr(Rw), wsp.GAPstr(Rw), TempPrp)
                    wsp.N1str(Rw) = TempPrp(1)
                    wsp.N2str(Rw) = TempPrp(2)
                    wsp.N1str(0) = wsp.N1str(0) + wsp.N1str(Rw)
					wsp.N2str(0) = wsp.N2str(0) + wsp.N2str(Rw)
                Next Rw
			Case 10
				BlkRow = 2
				Call ComputeSums(BlkRow, wmwt.GAPpType, wsp.NumStrata, wmwt.GAPval(wmwt.i3), wmwt.GAPStrata, wsp.GAPstr)
				BlkRow = 1
				' Same pattern as case 0, but the per-stratum count comes from the selected N0val
				' entry and NhStrata.
				Call ComputeSums(BlkRow, wmwt.SAPpType, wsp.NumStrata, wmwt.N0val(wmwt.i6), wmwt.NhStrata, wsp.Nstr)
                ReDim wsp.N1str(0 To wsp.NumStrata)
                ReDim wsp.N2str(0 To wsp.NumStrata)
                ReDim wsp.PropStr(0 To wsp.NumStrata)
                Dim TempRplt(2) As Double
                Dim Rw As Integer
                For Rw = 1 To wsp.NumStrata
                    Call AllocateLargestRemainder(wsp.Nstr(Rw), wsp.GAPstr(Rw), TempRplt)
                    wsp.N1str(Rw) = TempRplt(1)
                    wsp.N2str(Rw) = TempRplt(2)
                    wsp.N1str(0) = wsp.N1str(0) + wsp.N1str(Rw)
                    wsp.N2str(0) = wsp.N2str(0) + wsp.N2str(Rw)
                    wsp.PropStr(Rw) = 1.0#
                Next Rw
                ' The total is the selected N0val times the number of strata.
                wsp.Nstr(0) = wmwt.N0val(wmwt.i6) * wsp.NumStrata
			Case 11
				BlkRow = 2
				Call ComputeSums(BlkRow, wmwt.GAPpType, wsp.NumStrata, wmwt.GAPval(wmwt.i3), wmwt.GAPStrata, wsp.GAPstr)
				BlkRow = 1
				' Same pattern as case 1, with the selected Nval entry as the overall total.
				Call ComputeSums(BlkRow, wmwt.SAPpType, wsp.NumStrata, wmwt.Nval(wmwt.i5), wmwt.SAPStrata, wsp.PropStr)
                ReDim wsp.Nstr(0 To wsp.NumStrata)
                Call AllocateProportional(wsp.NumStrata, wmwt.Nval(wmwt.i5), wsp.PropStr, wsp.Nstr)
                ReDim wsp.N1str(0 To wsp.NumStrata)
                ReDim wsp.N2str(0 To wsp.NumStrata)
                Dim TempPrp(2) As Double
                Dim Rw As Integer
				For Rw = 1 To wsp.NumStrata
                    Call AllocateLargestRemainder(wsp.Nstr(Rw), wsp.GAPstr(Rw), TempPrp)
                    wsp.N1str(Rw) = TempPrp(1)
                    wsp.N2str(Rw) = TempPrp(2)
                    wsp.N1str(0) = wsp.N1str(0) + wsp.N1str(Rw)
					wsp.N2str(0) = wsp.N2str(0) + wsp.N2str(Rw)
                Next Rw
            Case 12
                BlkRow = 2
                Call ComputeSums(BlkRow, wmwt.GAPpType, wsp.NumStrata, wmwt.GAPval(wmwt.i3), wmwt.GAPStrata, wsp.GAPstr)
                BlkRow = 1
                ' The scalar argument is -1.0, so the per-stratum counts come from NhStrata, which
                ' case 2 of ComputeSapStrata fills.
                Call ComputeSums(BlkRow, wmwt.SAPpType, wsp.NumStrata, -1.0#, wmwt.NhStrata, wsp.Nstr)
                'Sum the individual N's to the total value in Nstr(0)
                wsp.Nstr(0) = 0
				Dim Rw As Integer
                For Rw = 1 To wsp.NumStrata
                    wsp.Nstr(0) = wsp.Nstr(0) + wsp.Nstr(Rw)
                Next Rw
                'Determine the proportion of the total in each stratum
                ReDim wsp.PropStr(0 To wsp.NumStrata)
                For Rw = 1 To wsp.NumStrata
                    ' For example, strata of 30 and 70 give a total of 100 and proportions 0.3 and
                    ' 0.7. A zero total gives proportion 0 instead of dividing.
                    If wsp.Nstr(0) > 0 Then
                        wsp.PropStr(Rw) = wsp.Nstr(Rw) / wsp.Nstr(0)
                    Else
                        wsp.PropStr(Rw) = 0
                    End If
                Next Rw
                ReDim wsp.N1str(0 To wsp.NumStrata)
                ReDim wsp.N2str(0 To wsp.NumStrata)
                Dim TempRplt(2) As Double
				For Rw = 1 To wsp.NumStrata
                    Call AllocateLargestRemainder(wsp.Nstr(Rw), wsp.GAPstr(Rw), TempRplt)
                    wsp.N1str(Rw) = TempRplt(1)
                    wsp.N2str(Rw) = TempRplt(2)
                    wsp.N1str(0) = wsp.N1str(0) + wsp.N1str(Rw)
                    wsp.N2str(0) = wsp.N2str(0) + wsp.N2str(Rw)
                Next Rw
            ' The four codes come from the N1Type/N2Type combinations. Group counts are read
            ' directly and everything else is derived from them.
            Case 1300, 1301, 1310, 1311
                'Calculate the total number in each stratum and the
                'percentage of group 1 from the N1 and N2 inputs
                BlkRow = 1
                Call ComputeSums(BlkRow, wsp.N1Type, wsp.NumStrata, wmwt.N1val(wmwt.i7), wmwt.N1Strata, wsp.N1str)
                BlkRow = 1
                Call ComputeSums(BlkRow, wsp.N2Type, wsp.NumStrata, wmwt.N2val(wmwt.i8), wmwt.N2Strata, wsp.N2str)
                ReDim wsp.Nstr(0 To wsp.NumStrata)
                ReDim wsp.PropStr(0 To wsp.NumStrata)
                ReDim wsp.GAPstr(0 To wsp.NumStrata)
                wsp.Nstr(0) = 0
				Dim Rw As Integer
                For Rw = 1 To wsp.NumStrata
                    ' GAPstr becomes the group 1 percentage on a 0-100 scale. For example, N1 30
                    ' and N2 70 give Nstr 100 and GAPstr 30. An empty stratum gets 0.
                    wsp.Nstr(Rw) = wsp.N1str(Rw) + wsp.N2str(Rw)
                    wsp.Nstr(0) = wsp.Nstr(0) + wsp.Nstr(Rw)
                    If wsp.Nstr(Rw) > 0 Then
                        wsp.GAPstr(Rw) = wsp.N1str(Rw) / wsp.Nstr(Rw) * 100.0#
                    Else
                        wsp.GAPstr(Rw) = 0
                    End If
                Next Rw
                'Determine the proportion of the total in each stratum
				For Rw = 1 To wsp.NumStrata
                    If wsp.Nstr(0) > 0 Then
                        wsp.PropStr(Rw) = wsp.Nstr(Rw) / wsp.Nstr(0)
                    Else
                        wsp.PropStr(Rw) = 0
                    End If
                Next Rw
		End Select
	End Sub
	
    ''' <summary>
    ''' Output goes into the set and strata arrays of WMWType plus a SAPType code. It reports
    ''' failure through iError = 1 with a resource message and returns immediately, so sets before
    ''' the failing one stay written. Strata are numbered consecutively across sets, in set order.
    ''' </summary>
    Private Sub ComputeSapStrata(ByRef WMWType As WinRatioTypes.StrataWMWType, ByRef Block() As PanelObjects.PanelObjType)

        '**********************************************************************
        'This subroutine reads the sample size input of each set from Block,
        'copies it to the strata of the set and sets the SAP type
        '**********************************************************************

        Dim Rw As Integer
        Dim BlkRow As Integer
        Dim SapStr As Integer
        Dim SetNum As Integer
        Dim StudySetNum As Integer
        Dim StrNum As Integer
        Dim Study As Integer
        Dim NsVal As Double

        ' Cleared first so a run that finds no bad input leaves iError at 0.
        WMWType.iError = 0
        WMWType.iErrMsg = ""
        ' SolveFor 3 is governed by SAPnType and SolveFor 1 by SAPpType. For any other SolveFor,
        ' or an unlisted type, SAPType is left unchanged.
        Select Case WMWType.SolveFor
            Case 3
                Select Case WMWType.SAPnType
                    Case 0
                        WMWType.SAPType = 0
                        For Rw = 1 To WMWType.NumSets
                            ' -1 is written to every set and stratum when no per-set value is
                            ' read.
                            WMWType.SAPSet(Rw) = -1.0#
                        Next Rw
                        For Rw = 1 To WMWType.NumStrata
                            WMWType.SAPStrata(Rw) = -1.0#
                        Next Rw
                    Case 1
                        WMWType.SAPType = 1
                        ' The input row is this base plus the set's SetRow entry, and the value is
                        ' taken from Values2(0).
                        BlkRow = 320
                        SapStr = 0
                        For SetNum = 1 To WMWType.NumSets
                            StudySetNum = WMWType.SetRow(SetNum)
                            NsVal = MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0))
                            WMWType.SAPSet(SetNum) = NsVal
                            ' The value is stored in SAPSet before the check, so a rejected entry
                            ' remains in SAPSet(SetNum) after the error exit.
                            If NsVal <= 0.0# Then
                                WMWType.iError = 1
                                WMWType.iErrMsg = StringTable.GetResourceString(2924026)
                                Exit Sub
                            End If
                            ' SapStr keeps counting across sets. For example, sets with 2 and 3
                            ' strata fill SAPStrata(1..2) from set 1 and SAPStrata(3..5) from set
                            ' 2.
                            For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                SapStr = SapStr + 1
                                WMWType.SAPStrata(SapStr) = NsVal
                            Next
                        Next
                End Select

            Case 1
                Select Case WMWType.SAPpType
                    Case 0
                        ' Codes 10, 11 and 12 mark the SAPpType cases, so CalculateStrataWmw can
                        ' tell them from the SAPnType codes 0 and 1.
                        WMWType.SAPType = 10
                        For Rw = 1 To WMWType.NumSets
                            WMWType.SAPSet(Rw) = -1.0#
                        Next
                        For Rw = 1 To WMWType.NumStrata
                            WMWType.SAPStrata(Rw) = -1.0#
                        Next
                    Case 1
                        WMWType.SAPType = 11
                        BlkRow = 180
                        SapStr = 0
                        For SetNum = 1 To WMWType.NumSets
                            StudySetNum = WMWType.SetRow(SetNum)
                            NsVal = MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0))
                            WMWType.SAPSet(SetNum) = NsVal
                            If NsVal <= 0.0# Then
                                WMWType.iError = 1
                                WMWType.iErrMsg = StringTable.GetResourceString(2924026)
                                Exit Sub
                            End If
                            For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                SapStr = SapStr + 1
                                WMWType.SAPStrata(SapStr) = NsVal
                            Next
                        Next
                    Case 2
                        WMWType.SAPType = 12
                        BlkRow = 220
                        SapStr = 0
                        For SetNum = 1 To WMWType.NumSets
                            StudySetNum = WMWType.SetRow(SetNum)
                            ' Fix truncates toward zero before the check, so 3.9 becomes 3 and is
                            ' rejected. A value must be at least 4 after truncation.
                            NsVal = Fix(MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0)))
                            WMWType.NhSet(SetNum) = NsVal
                            If NsVal <= 3.0# Then
                                WMWType.iError = 1
                                WMWType.iErrMsg = StringTable.GetResourceString(2924127)
                                Exit Sub
                            End If
                            For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                SapStr = SapStr + 1
                                WMWType.NhStrata(SapStr) = NsVal
                            Next
                        Next
                    ' Resulting SAPType is 1300 plus 10 times N1Type plus N2Type, giving 1300,
                    ' 1301, 1310 or 1311. No code is set for other N1Type or N2Type values.
                    Case 3
                        Study = 0
                        Select Case WMWType.N1Type
                            Case 0
                                For Rw = 1 To WMWType.NumSets
                                    WMWType.N1Set(Rw) = -1.0#
                                Next
                                For Rw = 1 To WMWType.NumStrata
                                    WMWType.N1Strata(Rw) = -1.0#
                                Next
                                Study = 0
                                Select Case WMWType.N2Type
                                    Case 0
                                        WMWType.SAPType = 1300
                                        For Rw = 1 To WMWType.NumSets
                                            WMWType.N2Set(Rw) = -1.0#
                                        Next
                                        For Rw = 1 To WMWType.NumStrata
                                            WMWType.N2Strata(Rw) = -1.0#
                                        Next
                                    Case 1
                                        WMWType.SAPType = 1301
                                        BlkRow = 300
                                        For SetNum = 1 To WMWType.NumSets
                                            StudySetNum = WMWType.SetRow(SetNum)
                                            ' Group 2 counts are truncated and must be at least 2.
                                            ' They are stored only after passing the check.
                                            NsVal = Fix(MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0)))
                                            If NsVal < 2.0# Then
                                                WMWType.iError = 1
                                                WMWType.iErrMsg = StringTable.GetResourceString(2924216)
                                                Exit Sub
                                            End If
                                            WMWType.N2Set(SetNum) = NsVal
                                            For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                                Study = Study + 1
                                                WMWType.N2Strata(Study) = NsVal
                                            Next
                                        Next
                                End Select

                            Case 1
                                ' Group 1 counts come from row base 120 and follow the same
                                ' truncate, check and copy-per-stratum pattern.
                                BlkRow = 120
                                For SetNum = 1 To WMWType.NumSets
                                    StudySetNum = WMWType.SetRow(SetNum)
                                    NsVal = Fix(MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0)))
                                    If NsVal < 2.0# Then
                                        WMWType.iError = 1
                                        WMWType.iErrMsg = StringTable.GetResourceString(2924297)
                                        Exit Sub
                                    End If
                                    WMWType.N1Set(SetNum) = NsVal
                                    For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                        Study = Study + 1
                                        WMWType.N1Strata(Study) = NsVal
                                    Next
                                Next
                                ' The stratum counter restarts so N2Strata is numbered from 1
                                ' independently of the N1Strata filling above.
                                Study = 0
                                Select Case WMWType.N2Type
                                    Case 0
                                        WMWType.SAPType = 1310
                                        For Rw = 1 To WMWType.NumSets
                                            WMWType.N2Set(Rw) = -1.0#
                                        Next
                                        For Rw = 1 To WMWType.NumStrata
                                            WMWType.N2Strata(Rw) = -1.0#
                                        Next
                                    Case 1
                                        WMWType.SAPType = 1311
                                        BlkRow = 300
                                        For SetNum = 1 To WMWType.NumSets
                                            StudySetNum = WMWType.SetRow(SetNum)
                                            NsVal = Fix(MathHelper.ParseValue(Block(BlkRow + StudySetNum).Values2(0)))
                                            If NsVal < 2.0# Then
                                                WMWType.iError = 1
                                                WMWType.iErrMsg = StringTable.GetResourceString(2924216)
                                                Exit Sub
                                            End If
                                            WMWType.N2Set(SetNum) = NsVal
                                            For StrNum = 1 To WMWType.SetNumStrata(SetNum)
                                                Study = Study + 1
                                                WMWType.N2Strata(Study) = NsVal
                                            Next
                                        Next
                                End Select
                        End Select
                End Select
        End Select
    End Sub

End Module
