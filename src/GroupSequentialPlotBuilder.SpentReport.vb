' Builds a spending table report, one row per look, and writes it into a panel report object
' through ArgumentBridge calls. The single routine sets a title and subheadings, then writes three
' or four heading lines once, then one row per look from 1 to lookCount, then an optional footer,
' and applies fixed layout settings last. Design settings and set names come from looks(0), while
' the numbers and the test direction come from looks(lookIndex), so both entries must exist.
' rowCount and rowValues are ByRef, so the caller keeps the number of rows written and the last
' row's values.
Option Strict Off
Option Explicit On

Partial Module GroupSequentialPlotBuilder
	''' <summary>
	''' Writes the spending table for look lookIndex when errorCode is 0, with one row per look from 1
	''' to lookCount, and writes a notice otherwise. The columns are look number, InfoPropsAct,
	''' incremental spent, cumulative spent, nominal level, incremental percentage and cumulative
	''' percentage.
	''' </summary>
	Private Sub WriteSpentReport(ByRef reportType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
		If errorCode = 0 Then
			' headerDone is local, so every call writes its own heading block. It does not depend
			' on any earlier report.
			Dim headerDone As Integer
			headerDone = 0
			' rowCount is reset even when the loop will not run, so the caller reads 0 when
			' lookCount is below 1. Otherwise it ends equal to lookCount.
			rowCount = 0
			' Index 0 comes before the first look. The loop reads only rows 1 to lookCount, so
			' this entry is never printed here. It is set to zero before any row is read, and the
			' change remains in the caller's array.
			looks(lookIndex).BE.LoSpentCum(0) = 0
			Dim row As Integer
			Dim headingRow4() As String
			Dim headingRow3() As String
			Dim headingRow2() As String
			Dim headingRow1() As String
			Dim lastRow As Integer
			' Every per-look array read below is indexed by row, from 1 up to this bound.
			' InfoPropsAct and the BE or BH arrays of looks(lookIndex) must therefore reach at
			' least index lookCount.
			lastRow = lookCount
			For row = 1 To lastRow
				' rowCount starts at 0 and grows by one per row, and headerDone becomes 1 here, so
				' the title and headings are written only once, before the first row. When
				' lookCount is below 1 the loop does not run, and neither headings nor rows
				' appear.
				If rowCount = 0 Or headerDone = 0 Then
					headerDone = 1
					' The title depends only on reportType. A value outside 0 to 3 sets no title
					' here, but the subheadings, headings and rows still follow.
					Select Case reportType
						Case 0
							Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
						Case 1
							Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
						Case 2
							Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
						Case 3
							Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
					End Select

					' The first subheading always shows alpha, formatted with spentFormat, which
					' is the same format the spent columns use.
					Call ArgumentBridge.AddFirstSubheading((StringTable.GetResourceString(1942303)), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
					' Types 0 and 1 name the looks(0).BE set under different labels, and type 2
					' names the BH set. Type 3 adds both, BE first, as two separate subheadings.
					Select Case reportType
						Case 0
							Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
						Case 1
							Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
						Case 2
							Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
						Case 3
							Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
							Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
					End Select
					' Each array holds the text of one heading line, column by column, in the same
					' order as the row values written below. Only the first seven entries are
					' passed to the report.
					headingRow1 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
					headingRow2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
					headingRow3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
					headingRow4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
					' Only designs 2, 3, 5, 6, 8 and 9 get this extra top heading line. Designs 1,
					' 4 and 7, and any other value, show just the three lines that follow.
					Select Case looks(0).GSDesign
						Case 2, 3, 5, 6, 8, 9
							Call ArgumentBridge.InvokeLateCall(headingRow1(0), 0, headingRow1(1), 0, headingRow1(2), 0, headingRow1(3), 0, headingRow1(4), 0, headingRow1(5), 0, headingRow1(6), 0, report)
					End Select
					Call ArgumentBridge.InvokeLateCall(headingRow2(0), 0, headingRow2(1), 0, headingRow2(2), 0, headingRow2(3), 0, headingRow2(4), 0, headingRow2(5), 0, headingRow2(6), 0, report)
					Call ArgumentBridge.InvokeLateCall(headingRow3(0), 0, headingRow3(1), 0, headingRow3(2), 0, headingRow3(3), 0, headingRow3(4), 0, headingRow3(5), 0, headingRow3(6), 0, report)
					Call ArgumentBridge.InvokeLateCall(headingRow4(0), 0, headingRow4(1), 0, headingRow4(2), 0, headingRow4(3), 0, headingRow4(4), 0, headingRow4(5), 0, headingRow4(6), 0, report)
				End If
				' ReDim without Preserve makes a fresh array of eleven Nothing entries for each
				' row. A column that no branch below fills is therefore passed as Nothing, not as
				' the previous row's value.
				ReDim rowValues(10)
				rowValues(0) = row.ToString
				' Looks after lookIndex get a suffix to set them apart. For example, with
				' lookIndex 2 and lookCount 4, rows 3 and 4 are marked and the footer below is
				' written.
				If row > lookIndex Then
					rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
				End If
				' The layout branch is chosen by looks(0).GSDesign, while the values, and in
				' designs 3, 4, 6, 7 and 9 the TestDirection, come from looks(lookIndex). Each
				' branch that matches fills columns 1 to 6 in the same order: InfoPropsAct,
				' incremental spent, cumulative spent, nominal level, incremental percentage and
				' cumulative percentage.
				Select Case looks(0).GSDesign
					' Design 1 always reads the BE Lo arrays, whatever reportType and
					' TestDirection are.
					Case 1
						rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
						rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), spentFormat)
						rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), spentFormat)
						rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
						rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)
						rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)
					' Design 2 always reads the BE Tot arrays, as designs 5 and 8 do further down.
					Case 2
						rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
						rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
						rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
						rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
						rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
						rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
					' In design 3 the arrays depend on both TestDirection and reportType. With
					' direction 1, type 1 reads BE Hi and type 2 reads BH Lo. With direction 0 the
					' sides swap: type 1 reads BE Lo and type 2 reads BH Hi. Type 3 reads BE Tot
					' in both directions. For example, design 3, direction 1, type 2 at row 4
					' prints BH.LoSpentInc(4) and BH.LoSpentCum(4). A reportType of 0, or a
					' direction other than 0 or 1, fills no columns here.
					Case 3
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
								' Types 1 and 2 read the BE and BH sets, matching the set names
								' shown in their subheadings. Type 3 names both sets but reads
								' only BE totals.
								Select Case reportType
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(row), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
										' For type 3 the nominal level column holds a fixed
										' resource text on row 1 only and is blank on every later
										' row, in place of a formatted NominalLevel value.
										Select Case row
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
								End Select
							' Direction 0 repeats the block above with Hi and Lo swapped for types
							' 1 and 2. Type 3 is unchanged.
							Case 0
								Select Case reportType
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(row), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
										Select Case row
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
								End Select
						End Select
					' Designs 4 and 7 fill columns only for reportType 0: direction 1 reads BE Hi
					' and direction 0 reads BE Lo. With any other reportType, columns 1 to 6 stay
					' Nothing and only the look number is written.
					Case 4, 7
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
								Select Case reportType
									Case 0
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)
								End Select
							Case 0
								Select Case reportType
									Case 0
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)
								End Select
						End Select
					' Designs 5 and 8 read BE Tot for every reportType and every direction.
					Case 5, 8
						rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
						rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
						rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
						rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
						rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
						rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
					' Designs 6 and 9 choose their arrays exactly as design 3 does, including the
					' fixed text in the level column on row 1 for type 3.
					Case 6, 9
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
								Select Case reportType
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(row), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(row), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
										Select Case row
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
								End Select
							Case 0
								Select Case reportType
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(row), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(row), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(row), levelFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(row), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(row), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(row), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(row), spentFormat)
										Select Case row
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(row), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(row), percentFormat)
								End Select
						End Select
				End Select
				' The count includes every look written, including the rows after lookIndex that
				' were marked with the suffix.
				rowCount = rowCount + 1
				' The seven values go in the same column order as the heading lines. Each value is
				' followed by a 0, in the same pattern as the heading calls, and the report comes
				' after them.
				Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
			Next row
			' The footer appears only when the suffix above marked at least one row, that is, when
			' lookIndex is less than lookCount.
			If lookIndex < lookCount Then
				Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
			End If
		Else
			' When errorCode is not 0, the title is the one used for report type 0 whatever
			' reportType is, followed by an empty line and a notice instead of the table.
			Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
			Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
			Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
		End If
		' Layout settings are applied last in both branches, after the title, subheadings,
		' headings, rows and footer have been added. The values are the same fixed ones whatever
		' the report holds.
		Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

	End Sub

End Module
