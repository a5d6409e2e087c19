' Writes one stage's design summary into the report object ho: a title, a two-column label row,
' then label and value rows for the design settings, and finally the default layout settings.
' GSD(0).GSDesign decides which of the boundaries BE, BH, BFE and BFH get rows for skipped counts,
' names and binding. Per-stage values are read from GSD(s2). The skipped counts are read as text
' from Line entries 1058 to 1061, so the caller must fill those entries before this call.
Option Strict Off
Option Explicit On

Partial Module BoundaryTableWriter

	''' <summary>
	''' Every parameter is ByRef, but only AnalysisNumber and GSD(s2) are changed here; the rest are
	''' read. s2 must be a valid index into GSD, and for the final-stage rows it must also index
	''' InfoMaxVal.
	''' </summary>
	Private Sub WriteDesignSection(ByRef HeadingType As Integer, ByRef DesignNo As Integer, ByRef DropoutType As Integer, ByRef EAvgDropout As Double, ByRef mEventQty As Integer, ByRef mControlEventQty As Integer, ByRef Hr_Hrx As Double, ByRef ha_hnr As Double, ByRef s2 As Integer, ByRef AnalysisNumber As Integer, ByRef GSD() As DesignModel.LookType, ByRef UtilityPWR As Double, ByRef NumNIS As Integer, ByRef UtilityFormat As String, ByRef FTimeMaxVal As String, ByRef PanelBlock() As PanelObjects.RulerType, ByRef Line() As PanelObjects.PanelObjType, ByRef ho As PanelObjects.HeType)
		Dim Label() As String
		
		' Zeroing AnalysisNumber reaches the caller because it is passed ByRef.
		AnalysisNumber = 0
		' Clears the first cumulative spending entry of stage s2's BE boundary in the caller's
		' array, before any row is written.
		GSD(s2).BE.LoSpentCum(0) = 0
		
		'Heading
		If (HeadingType = 1) Then
			ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, ho)
		Else
			ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & DesignNo.ToString(), 0, ho)
		End If
		
		'Column labels
		ReDim Label(1)
		Label(0) = StringTable.GetResourceString(124842)
		Label(1) = StringTable.GetResourceString(281129)
		' Writes the two column labels as one row. The following WriteComboEntry call receives the
		' whole Line array along with ho.
		ArgumentBridge.InvokeLateCall(Label(0), 0, Label(1), 0, ho)
		ArgumentBridge.WriteComboEntry(Line, ho, "")
		
		'Number of stages
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, GSD(0).NumStages.ToString(), 0, ho, "", 0)
		
		'NISs skipped
		Select Case GSD(0).GSDesign
			
			' A skipped-count row appears only for a boundary whose NumSkipped is above zero. Its
			' value is the text in Line(1058) for BE, 1059 for BH, 1060 for BFE and 1061 for BFH.
			' Designs 3 and 6 label BE with a different text than designs 1, 2, 4 and 5. Designs 6
			' and 9 label BFE differently from 4, 5, 7 and 8. A GSDesign outside 1 to 9 writes no
			' skipped row.
			Case 1
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Line(1058).Values2(0), 0, ho, "", 0)
				
			Case 2
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Line(1058).Values2(0), 0, ho, "", 0)
				
			Case 3
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, Line(1058).Values2(0), 0, ho, "", 0)
				If (GSD(0).BH.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, Line(1059).Values2(0), 0, ho, "", 0)
				
			Case 4
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Line(1058).Values2(0), 0, ho, "", 0)
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Line(1060).Values2(0), 0, ho, "", 0)
				
			Case 5
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Line(1058).Values2(0), 0, ho, "", 0)
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Line(1060).Values2(0), 0, ho, "", 0)
				
			Case 6
				If (GSD(0).BE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, Line(1058).Values2(0), 0, ho, "", 0)
				If (GSD(0).BH.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, Line(1059).Values2(0), 0, ho, "", 0)
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, Line(1060).Values2(0), 0, ho, "", 0)
				If (GSD(0).BFH.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, Line(1061).Values2(0), 0, ho, "", 0)
				
			Case 7
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Line(1060).Values2(0), 0, ho, "", 0)
				
			Case 8
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Line(1060).Values2(0), 0, ho, "", 0)
				
			Case 9
				If (GSD(0).BFE.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, Line(1060).Values2(0), 0, ho, "", 0)
				If (GSD(0).BFH.NumSkipped > 0) Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, Line(1061).Values2(0), 0, ho, "", 0)
				
		End Select
		
		'Stage
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, s2.ToString(), 0, ho, "", 0)
		
		'Alternative
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, GSD(0).AltHypoStr, 0, ho, "", 0)
		
		'Boundary names
		If (NumNIS = 0) Then
			' With NumNIS zero, boundary names follow the same per-design grouping and labelling
			' as the skipped-count rows above. Design 6 lists them in the order BE, BFE, BH, BFH.
			Select Case GSD(0).GSDesign
				Case 1
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSD(0).BE.Name, 0, ho, "", 0)
					
				Case 2
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSD(0).BE.Name, 0, ho, "", 0)
					
				Case 3
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, GSD(0).BE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, GSD(0).BH.Name, 0, ho, "", 0)
					
				Case 4
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSD(0).BE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					
				Case 5
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSD(0).BE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					
				Case 6
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, GSD(0).BE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, GSD(0).BH.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, GSD(0).BFH.Name, 0, ho, "", 0)
					
				Case 7
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					
				Case 8
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					
				Case 9
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, GSD(0).BFE.Name, 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, GSD(0).BFH.Name, 0, ho, "", 0)
					
			End Select
		Else
			' With any nonzero NumNIS, one fixed label and text row replaces all the boundary
			' names.
			ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, ho, "", 0)
		End If
		
		'Binding options
		Select Case GSD(0).GSDesign
			' Designs 1, 2 and 3 write no binding row. The same holds for any value not named in
			' the cases.
			Case 1
			Case 2
			Case 3
			' With only BFE present, a Binding of 0 picks the first option text, and any other
			' value picks the second.
			Case 4, 7
				If (GSD(0).BFE.Binding = 0) Then
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, ho, "", 0)
				Else
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, ho, "", 0)
				End If
			Case 5, 8
				If (GSD(0).BFE.Binding = 0) Then
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, ho, "", 0)
				Else
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, ho, "", 0)
				End If
			Case 6, 9
				' When both BFE and BFH exist, matching settings give one shared row, and mixed
				' settings give one row per boundary under separate labels. For example, BFE 0 and
				' BFH 1 gives the first option text on the BFE row and the second on the BFH row.
				' The Else branch also catches Binding values other than 0 or 1, and prints the
				' shared row with the second option text.
				If (GSD(0).BFE.Binding = 0 And GSD(0).BFH.Binding = 0) Then
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, ho, "", 0)
				ElseIf (GSD(0).BFE.Binding = 0 And GSD(0).BFH.Binding = 1) Then
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, ho, "", 0)
				ElseIf (GSD(0).BFE.Binding = 1 And GSD(0).BFH.Binding = 0) Then
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, ho, "", 0)
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, ho, "", 0)
				Else
					ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, ho, "", 0)
				End If
		End Select
		
		' UtilityPWR is the only value in this block formatted with a caller-supplied format. The
		' rows that follow pass their numbers unformatted in the same argument position that
		' elsewhere takes strings.
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(UtilityPWR, UtilityFormat), 0, ho, "", 0)
		
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, ha_hnr, 0, ho, "", 0)
		
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126344), 0, GSD(0).Mean1Design, 0, ho, "", 0)
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126217), 0, GSD(0).Mean2Design, 0, ho, "", 0)
		
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, mEventQty, 0, ho, "", 0)
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, mControlEventQty, 0, ho, "", 0)
		
		' The average dropout row is written only when DropoutType is 1. Otherwise EAvgDropout is
		' ignored.
		If (DropoutType = 1) Then
			ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, EAvgDropout, 0, ho, "", 0)
		End If
		
		ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, Hr_Hrx, 0, ho, "", 0)
		
		'Information at the current stage
		If (s2 = GSD(0).NumStages) Then
			ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(GSD(0).InfoMaxVal(s2), FTimeMaxVal), 0, ho, "", 0)
			ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(GSD(s2).InfoMaxVal(s2), FTimeMaxVal), 0, ho, "", 0)
		Else
			ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(GSD(s2).InfoMaxVal(s2), FTimeMaxVal), 0, ho, "", 0)
		End If

		' This flag is set on ho after every row has been added and before the default format is
		' applied, which closes the section.
		ho.AutoReport.VariableDecimalsWithinColumns = True
		
		'Set the default format
		ArgumentBridge.ApplyReportSettings(ho, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
		
	End Sub
	
End Module
