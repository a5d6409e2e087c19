Imports Pass2023

Module ScreenLayout

	''' <summary>
	''' Fills the outputs for one screen. A screenId with no Case leaves all four outputs as the
	''' caller passed them. Each entry is written once, so an index must not be reused within one
	''' Case.
	''' </summary>
	Sub FillScreen(ByRef screenId As Int32, ByRef screenTitle As String, ByRef fieldCount As Int32, ByRef fieldValues() As String, ByRef panel As PanelBuilder.PanelContext)
		Select Case screenId

			Case 114
				screenTitle = StringTable.GetResourceString(878039) 'Kruskal-Wallis Test
				fieldCount = 302
				' ReDim without Preserve hands the caller a new array whose entries are all
				' Nothing. The upper bound is inclusive, so 302 gives indices 0 to 302. fieldCount
				' must stay at least the highest index written below, which here is
				' fieldValues(302).
				ReDim fieldValues(fieldCount)

				panel.AddPanel(170, 270, True)

				fieldValues(1) = panel.BuildSummary(2, 379, panel.FormatList(StringTable.GetResourceString(988454), ""))

				fieldValues(295) = panel.AddLabel(StringTable.GetResourceString(177716)) 'Compare groups in 

				'Use this line to select a range, then continue with the specific parameters.
				fieldValues(3) = panel.AddRangeInput(Enums._RangeType.Int_1to100, StringTable.GetResourceString(988567), StringTable.GetResourceString(9731), 339, 1073)  'Integer between 1 and 100 (2 to 100 groups)

				fieldValues(38) = panel.AddLabel(StringTable.GetResourceString(247586)) 'with respect to n1,n2
				fieldValues(39) = panel.AddLabel(StringTable.GetResourceString(277655)) '(hodges-lehmann) shift (also, as difference),

				'N and Alpha on one row.
				fieldValues(292) = panel.AddLabel(StringTable.GetResourceString(841678)) 'Alpha,
				fieldValues(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'alpha-level.
				fieldValues(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029) 'alpha-level.

				fieldValues(293) = panel.AddLabel(StringTable.GetResourceString(301357)) 'N,

				fieldValues(6) = panel.AddRangeInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988616), 309, 1027)
				fieldValues(294) = panel.AddLabel(StringTable.GetResourceString(824698)) 'Specify Sample Size Group:, 

				fieldValues(10) = panel.BuildToolButton(Enums._ToolButton.ChiSquare)

				fieldValues(2) = panel.AddRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(988647), StringTable.GetResourceString(89543), 338, 1072) '(used by SS, F, t one-sample);

				'this resets to left margin of dialog for a new column.
				panel.AddPanel(90, 60)


				fieldValues(296) = panel.AddLabel(StringTable.GetResourceString(845779)) 'R-C option list:
				fieldValues(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) 'Rows (R)
				' The number passed here matches the index the Print Table option fills two lines
				' down (22 here, 46 in Case 115). Change both together.
				fieldValues(28) = panel.AddNumberedCheckBox(22)
				panel.EndUpdate()
				' The Print Table option is built between EndUpdate and BeginUpdate. Keep it
				' inside that pair and in this order.
				fieldValues(22) = panel.AddPrintTableOption() 'Print Table
				panel.BeginUpdate()
				' At this call only the entries assigned above hold values. Entries such as 161,
				' 90 and 302 are still Nothing because they are filled after it.
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fieldValues, panel)


				fieldValues(161) = panel.AddFirstCheckBox() 'Show Statistics
				fieldValues(90) = panel.AddThirdCheckBox() 'Show Output Chart
				' On this screen the max simulation error option sits at 302. Case 115 puts it at
				' 299, so the same option does not share an index across screens.
				fieldValues(302) = panel.AddMaxSimulationErrorOption() 'Show Max Simulation Error
				fieldValues(47) = panel.AddSecondCheckBox() 'Show Selected Options
				fieldValues(300) = panel.AddTableOption() 'Show Table Option

				fieldValues(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
				fieldValues(46) = panel.AddListItem(StringTable.GetResourceString(988680), 5, 3361, 2331, 0, 0, 0)


				fieldValues(301) = panel.AddLabel(StringTable.GetResourceString(846160)) '(Optional) Exact Distance
				fieldValues(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


				PanelBuilder.AddSmallButtons(333, fieldValues, panel, 150)

				panel.AddPanel(170, 150)
				fieldValues(18) = panel.AddRandomizationOptions() 'Randomization Options

				panel.SetSize(90, 60)

				fieldValues(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
				fieldValues(19) = panel.AddLabel(StringTable.GetResourceString(846438)) ' Default seed based on current time.
				' Saves the cursor before the first column of option lists. RestoreCursor below
				' returns to this spot before the second column is positioned.
				panel.SaveCursor()

				panel.SetSize(95, 140) 'set up spot
				fieldValues(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(895889)) 'Options: Compute Power"
				fieldValues(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731)) 'Options: Two-Sample t Test
				fieldValues(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709)) 'Options: Alpha: Type I error probability.

				' Must follow the first column of combo boxes. Otherwise SetPosition would start
				' from wherever the last combo box left the cursor.
				panel.RestoreCursor()
				panel.SetPosition(325, 110, 140) 'set up spot
				fieldValues(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(988707), StringTable.GetResourceString(846552)) '	Options: Specify Sample Size Group:"
				fieldValues(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(988744), StringTable.GetResourceString(988647)) '  Options: Known Standard Deviation”;
				fieldValues(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(988765), StringTable.GetResourceString(14780)) '	Options: Sample Size Group 2:"

#Region "Ordinal_-_Nominal-Ratio"
			Case 115
				screenTitle = StringTable.GetResourceString(878039) 'Kruskal-Wallis Test
				fieldCount = 301
				' The highest index written in this Case is 301, so 301 is the smallest bound that
				' holds every entry.
				ReDim fieldValues(fieldCount)

				panel.AddPanel(273, 270, True)

				fieldValues(1) = panel.BuildSummary(3, 352, panel.FormatList(StringTable.GetResourceString(988788), ""), 230)

				fieldValues(38) = panel.AddLabel(StringTable.GetResourceString(247586)) 'with respect to n1,n2
				fieldValues(39) = panel.AddLabel(StringTable.GetResourceString(277655)) '(hodges-lehmann) shift (also, as difference),

				'N and Alpha on one row.
				fieldValues(292) = panel.AddLabel(StringTable.GetResourceString(841678)) 'Alpha,
				fieldValues(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'alpha-level.
				fieldValues(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1526) 'alpha-level.

				fieldValues(293) = panel.AddLabel(StringTable.GetResourceString(301357)) 'N,

				' This screen fills index 5 as well as 6, unlike Case 114, which starts its group
				' inputs at 6.
				fieldValues(5) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(988903), StringTable.GetResourceString(988960), 354, 1088)
				fieldValues(6) = panel.AddRangeInput(Enums._RangeType.NGroup_Controls, StringTable.GetResourceString(988991), StringTable.GetResourceString(170700), 339, 1089)


				fieldValues(294) = panel.AddLabel(StringTable.GetResourceString(824698)) 'Specify Sample Size Group:, 

				fieldValues(123) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
				fieldValues(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(989054), StringTable.GetResourceString(89543), 346, 1086) '(P subscript 0, P1);		
				fieldValues(2) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(989141), StringTable.GetResourceString(867905), 353, 1085) '(ratio)		
				fieldValues(4) = panel.AddRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(989174), StringTable.GetResourceString(89536), 341, 1087) 'Correlation coefficient


				panel.AddPanel(90, 60)


				fieldValues(296) = panel.AddLabel(StringTable.GetResourceString(845779)) 'R-C option list:

				fieldValues(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) 'Rows (R)

				' The number passed here matches the index the Print Table option fills two lines
				' down.
				fieldValues(28) = panel.AddNumberedCheckBox(46)
				panel.EndUpdate()
				fieldValues(46) = panel.AddPrintTableOption() 'Print Table
				panel.BeginUpdate()
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fieldValues, panel)


				fieldValues(161) = panel.AddFirstCheckBox() 'Show Statistics
				fieldValues(90) = panel.AddThirdCheckBox() 'Show Output Chart
				fieldValues(299) = panel.AddMaxSimulationErrorOption() 'Show Max Simulation Error
				fieldValues(47) = panel.AddSecondCheckBox() 'Show Selected Options
				fieldValues(300) = panel.AddTableOption() 'Show Table Option

				fieldValues(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
				' Index 22 holds a list item on this screen but Print Table in Case 114. Index
				' meanings are per screen, so code reading fieldValues must check which screen
				' built it.
				fieldValues(22) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)


				fieldValues(301) = panel.AddLabel(StringTable.GetResourceString(846160)) '(Optional) Exact Distance
				fieldValues(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


				PanelBuilder.AddSmallButtons(380, fieldValues, panel, 150)

				panel.AddPanel(170, 150)
				fieldValues(18) = panel.AddRandomizationOptions() 'Randomization Options

				panel.SetSize(90, 60)

				fieldValues(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
				fieldValues(19) = panel.AddLabel(StringTable.GetResourceString(846438)) ' Default seed based on current time.
				' Same pattern as Case 114: saves the cursor, builds the first option column, then
				' restores the cursor for the second column.
				panel.SaveCursor()

				' The first column here holds four combo boxes (154 to 158), against three in Case
				' 114. It uses a larger size of 145 than Case 114's 95.
				panel.SetSize(145, 140) 'set up spot
				fieldValues(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989286), StringTable.GetResourceString(989307)) 'Options: Compute Power"
				fieldValues(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989344), StringTable.GetResourceString(989365)) '	Options: Prop01
				fieldValues(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731)) 'Options: Two-Sample t Test
				fieldValues(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709)) 'Options: Alpha: Type I error probability.

				panel.RestoreCursor()
				' Places the second column of option lists. It holds four combo boxes (150 to
				' 153), one more than Case 114.
				panel.SetPosition(340, 125, 140) 'set up spot
				fieldValues(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989410), StringTable.GetResourceString(846552)) '	Options: Specify Sample Size Group:"
				fieldValues(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989451), StringTable.GetResourceString(989141)) '	Options: Known Ratio
				fieldValues(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989474), StringTable.GetResourceString(989497)) '	Options: Baseline (h1) value:
				fieldValues(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(989534), StringTable.GetResourceString(989559)) '	Options: Baseline (h1a) value:

#End Region

		End Select
	End Sub

End Module
