' Provides step routines for an iterative search that narrows a parameter between two bounds, one
' step per call. The update routines compare a target with the value reached at the current trial
' point and move one bound onto that point. They flag a stop on an exact match, on a point
' repeating the one from two calls back, or once the iteration limit is passed, and then report
' progress to the panel's notes box. Bounds, history and the stop flag live in ByRef arguments or
' the passed state record, so each call continues from whatever the previous one left there.
Option Strict Off
Option Explicit On

Imports Pass2023

Module PowerSearchStep
	
	Sub UpdateBoundsAndLog(ByRef parm1 As Double, ByRef p1Old As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef p1Old2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		' CInt of a Boolean gives -1 for True and 0 for False, so before the mode 2 step at most
		' one flag is -1. When parm1 equals p1Old both flags are 0, and the Else branch stops the
		' search.
		pass1Low = CInt(parm1 - p1Old > 0)
		pass1High = CInt(parm1 - p1Old < 0)
		' Mode 2 hands both flags by reference to MathHelper.subCheckLogic1Unbounded before they
		' are tested.
		If optCalc = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		' minP only ever falls and maxP only ever rises; for example, minP 0.8 with p 0.6 and a
		' target above p1Old becomes 0.6.
		If pass1Low Then
			If minP > p Then
				minP = p
			End If
		ElseIf pass1High Then 
			If maxP < p Then
				maxP = p
			End If
		Else
			check = - 1
		End If
		' At this point lastStep holds p from two calls back, so this catches a search flipping
		' between two points; it does not catch a p equal to the immediately previous one.
		If lastStep = p Then
			check = - 1
		End If
		' check is only ever set to -1 here and never cleared, so once set it stays set unless the
		' caller resets it.
		If iters > maxIters Then
			check = - 1
		End If
		lastStep = p1Old2
		p1Old2 = p
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP)
		End With
	End Sub
	
	''' <summary>
	''' Applies the same step to a MALoopParmsType record. A target above SS.MinPower pulls SS.Upper
	''' down to ParmDbl, and a target below it pushes SS.Lower up. Old2 and Old1 are the record's
	''' two-deep history of ParmDbl, but the limit comes from maxIters.
	''' </summary>
	Sub UpdateBoundsFromParms(ByRef parm1 As Double, ByRef SS As WinRatioTypes.MALoopParmsType, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		pass1Low = CInt(parm1 - SS.MinPower > 0)
		pass1High = CInt(parm1 - SS.MinPower < 0)
		If SS.LogicType = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		If pass1Low Then
			If SS.Upper > SS.ParmDbl Then
				SS.Upper = SS.ParmDbl
			End If
		ElseIf pass1High Then 
			If SS.Lower < SS.ParmDbl Then
				SS.Lower = SS.ParmDbl
			End If
		Else
			SS.Finish = - 1
		End If
		If SS.Old2 = SS.ParmDbl Then
			SS.Finish = - 1
		End If
		If SS.iter > maxIters Then
			SS.Finish = - 1
		End If
		SS.Old2 = SS.Old1
		SS.Old1 = SS.ParmDbl
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & SS.iter & StringTable.GetResourceString(1441898) & SS.Lower & StringTable.GetResourceString(1267645) & SS.Upper)
		End With
	End Sub
	
	''' <summary>
	''' minP gets 1.7E+308 and maxP gets -1.7E+308, the value the Advance routines also treat as
	''' "no result" for check1.
	''' </summary>
	Sub ResetBounds(ByRef minP As Double, ByRef maxP As Double)
		' Starting each bound at the far end means the first ordinary p handed to an update
		' routine always replaces whichever bound its branch tests.
		minP = 1.7E+308
		maxP = - 1.7E+308
	End Sub
	
	''' <summary>
	''' check1 is the result at p, or -1.7E+308 when there is none. In that case tc gets the same
	''' marker and the search stops, with bounds and history untouched but still logged. Otherwise
	''' tc becomes 1 - check1 (0.2 for 0.8), and check1 plays the role p1Old has elsewhere.
	''' </summary>
	Sub AdvanceSearchAndLog(ByRef parm1 As Double, ByRef check1 As Double, ByRef tc As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef lastStep2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		If check1 <> - 1.7E+308 Then
			tc = 1 - check1
			pass1Low = CInt(parm1 - check1 > 0)
			pass1High = CInt(parm1 - check1 < 0)
			If optCalc = 2 Then
				' DO THIS TO  CHECK UPPER
				Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
			End If
			If pass1Low Then
				If minP > p Then
					minP = p
				End If
			ElseIf pass1High Then 
				If maxP < p Then
					maxP = p
				End If
			Else
				check = - 1
			End If
			If lastStep = p Then
				check = - 1
			End If
			If iters > maxIters Then
				check = - 1
			End If
			lastStep = lastStep2
			lastStep2 = p
		Else
			tc = - 1.7E+308
			check = - 1
		End If
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP)
		End With
		Call DataFileUtils.HandleExpiredTrial()
	End Sub
	
	''' <summary>
	''' Matches AdvanceSearchAndLog except that a valid check1 leaves tc unchanged, so tc is written
	''' only with the no-result marker.
	''' </summary>
	Sub AdvanceSearchLogOnly(ByRef parm1 As Double, ByRef check1 As Double, ByRef tc As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef lastStep2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		If check1 <> - 1.7E+308 Then
			pass1Low = CInt(parm1 - check1 > 0)
			pass1High = CInt(parm1 - check1 < 0)
			If optCalc = 2 Then
				' DO THIS TO  CHECK UPPER
				Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
			End If
			If pass1Low Then
				If minP > p Then
					minP = p
				End If
			ElseIf pass1High Then 
				If maxP < p Then
					maxP = p
				End If
			Else
				check = - 1
			End If
			If lastStep = p Then
				check = - 1
			End If
			If iters > maxIters Then
				check = - 1
			End If
			lastStep = lastStep2
			lastStep2 = p
		Else
			tc = - 1.7E+308
			check = - 1
		End If
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP)
		End With
		Call DataFileUtils.HandleExpiredTrial()
	End Sub
	
	''' <summary>
	''' Builds the progress line in the caller's notes string, prefixed with count, appends it, and
	''' then empties notes, so the caller always gets back an empty string; count is only read.
	''' </summary>
	Sub UpdateBoundsIntoText(ByRef parm1 As Double, ByRef p1Old As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef p1Old2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm, ByRef notes As String, ByRef count As Integer)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		pass1Low = CInt(parm1 - p1Old > 0)
		pass1High = CInt(parm1 - p1Old < 0)
		If optCalc = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		If pass1Low Then
			If minP > p Then
				minP = p
			End If
		ElseIf pass1High Then 
			If maxP < p Then
				maxP = p
			End If
		Else
			check = - 1
		End If
		If lastStep = p Then
			check = - 1
		End If
		If iters > maxIters Then
			check = - 1
		End If
		lastStep = p1Old2
		p1Old2 = p
		notes = StringTable.GetResourceString(1881014) & count & StringTable.GetResourceString(1881033) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, notes)
		End With
		notes = ""
		Call DataFileUtils.HandleExpiredTrial()
	End Sub
	
	Sub UpdateBoundsFlagged(ByRef parm1 As Double, ByRef p1Old As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef p1Old2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		pass1Low = CInt(parm1 - p1Old > 0)
		pass1High = CInt(parm1 - p1Old < 0)
		If optCalc = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		If pass1Low Then
			If minP > p Then
				minP = p
			End If
		ElseIf pass1High Then 
			If maxP < p Then
				maxP = p
			End If
		Else
			check = - 1
		End If
		If lastStep = p Then
			check = - 1
		End If
		' Because this test runs last, -2 overrides any -1 set above, so a run that hits the
		' iteration limit is told apart from one stopped by the other tests.
		If iters > maxIters Then
			check = - 2 ' Force to exit
		End If
		lastStep = p1Old2
		p1Old2 = p
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(246668) & iters & StringTable.GetResourceString(1881048) & maxP & StringTable.GetResourceString(1881067) & minP)
		End With
	End Sub
	
	Sub UpdateSimpleBounds(ByRef parm1 As Double, ByRef p1Old As Double, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef p1Old2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1High As Integer
		Dim pass1Low As Integer
		pass1Low = CInt(parm1 - p1Old > 0)
		pass1High = CInt(parm1 - p1Old < 0)
		' There is no optCalc step here and the branches are reversed: a target below the achieved
		' value lowers minP, and one above raises maxP.
		If pass1High Then
			If minP > p Then
				minP = p
			End If
		ElseIf pass1Low Then 
			If maxP < p Then
				maxP = p
			End If
		Else
			check = - 1
		End If
		If lastStep = p Then
			check = - 1
		End If
		If iters > maxIters Then
			check = - 1
		End If
		lastStep = p1Old2
		p1Old2 = p
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP)
		End With
	End Sub
	
	''' <summary>
	''' This module-level call counter for UpdateBoundsThrottled persists across calls and across
	''' separate searches.
	''' </summary>
	Dim count_Renamed As Integer
	
	Sub UpdateBoundsThrottled(ByRef parm1 As Double, ByRef p1Old As Double, ByRef optCalc As Integer, ByRef minP As Double, ByRef maxP As Double, ByRef p As Double, ByRef check As Integer, ByRef lastStep As Double, ByRef p1Old2 As Double, ByRef iters As Integer, ByRef maxIters As Double, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		pass1Low = CInt(parm1 - p1Old > 0)
		pass1High = CInt(parm1 - p1Old < 0)
		If optCalc = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		If pass1Low Then
			If minP > p Then
				minP = p
			End If
		ElseIf pass1High Then 
			If maxP < p Then
				maxP = p
			End If
		Else
			check = - 1
		End If
		If lastStep = p Then
			check = - 1
		End If
		If iters > maxIters Then
			check = - 1
		End If
		lastStep = p1Old2
		p1Old2 = p
		' From 0, the first line is logged on the 101st call; after the reset to 1, one is logged
		' every 100th call (counter 2 to 101).
		count_Renamed = count_Renamed + 1
		If count_Renamed > 100 Then
			With Panel
				Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & iters & StringTable.GetResourceString(1441898) & maxP & StringTable.GetResourceString(1267645) & minP)
			End With
			count_Renamed = 1
		End If
		Call DataFileUtils.HandleExpiredTrial()
	End Sub
	
	''' <summary>
	''' This rank-3 variant is driven by the record alone: SS.Power is compared with SS.PowerTrial,
	''' SS.LogicType picks the mode 2 step, the limit is SS.MaxIters, and the log shows only the
	''' iteration.
	''' </summary>
	Sub UpdateRank3AndLog(ByRef SS As WinRatioTypes.PASSLogRank3Type, ByRef PL As WinRatioTypes.PASSLogRankType, ByRef Panel As PanelFrm)
		
		Dim pass1Low As Integer
		Dim pass1High As Integer
		pass1Low = CInt(SS.Power - SS.PowerTrial > 0)
		pass1High = CInt(SS.Power - SS.PowerTrial < 0)
		If SS.LogicType = 2 Then
			' DO THIS TO  CHECK UPPER
			Call MathHelper.subCheckLogic1Unbounded(pass1Low, pass1High)
		End If
		If pass1Low Then
			If SS.Upper > SS.ParmDbl Then
				SS.Upper = SS.ParmDbl
			End If
		ElseIf pass1High Then 
			If SS.Lower < SS.ParmDbl Then
				SS.Lower = SS.ParmDbl
			End If
		Else
			SS.Finish = - 1
		End If
		If SS.Old2 = SS.ParmDbl Then
			SS.Finish = - 1
		End If
		If SS.iter > SS.MaxIters Then
			SS.Finish = - 1
		End If
		SS.Old2 = SS.Old1
		SS.Old1 = SS.ParmDbl
		With Panel
			Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1881086) & SS.iter)
		End With
	End Sub
	
	Sub UpdateRankState(ByRef test As Integer, ByRef SS As ConfidenceLimitTypes.BisectionState, ByRef Panel As PanelFrm)
		
		' Any test other than 0 leaves SS and the panel untouched. Half and Half1 are stored in
		' the record, so the med1 versus med0 comparison outlives the call.
		Select Case test
			Case 0
				SS.Half = CInt(SS.med1 - SS.med0 > 0)
				SS.Half1 = CInt(SS.med1 - SS.med0 < 0)
				If SS.optCalc = 2 Then
					' DO THIS TO  CHECK UPPER
					Call MathHelper.subCheckLogic1Unbounded(SS.Half, SS.Half1)
				End If
				If SS.Half <> 0 Then
					If SS.MedMin > SS.ParmDbl Then
						SS.MedMin = SS.ParmDbl
					End If
				ElseIf SS.Half1 <> 0 Then 
					If SS.MedMax < SS.ParmDbl Then
						SS.MedMax = SS.ParmDbl
					End If
				Else
					SS.Finish = - 1
				End If
				' SS.LastStep holds ParmDbl from two calls back, shifted through Old2 just below.
				If SS.LastStep = SS.ParmDbl Then
					SS.Finish = - 1
				End If
				If SS.Iters > SS.MaxIters Then
					SS.Finish = - 1
				End If
				SS.LastStep = SS.Old2
				SS.Old2 = SS.ParmDbl
				With Panel
					Call RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(327533) & SS.Iters & StringTable.GetResourceString(1441898) & SS.MedMax & StringTable.GetResourceString(1267645) & SS.MedMin)
				End With
		End Select
	End Sub
	
End Module
