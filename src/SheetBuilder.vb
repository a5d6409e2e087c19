' Builds one procedure page by adding controls to a PanelBuilder.PanelContext and recording the
' string each panel call returns in a numbered slot of lines. A procedure id from 700 to 709
' chooses the case, which also sets title and upperBound. All text comes from
' StringTable.GetResourceString by numeric id, and several pieces are joined with the text of
' resource 39637 before FormatList receives them. Each case has the same broad shape: a first
' panel of inputs and lookups; a check-box and list-item panel in which the linked check box is
' the only call between EndUpdate and BeginUpdate; a button row from a PanelBuilder helper; and a
' plots panel with a combo grid. That grid is laid out through SaveCursor and SetSize, and in most
' cases also RestoreCursor and SetPosition. Slot numbers are keys that do not follow call order;
' in every case upperBound equals the highest slot written, and slot 0 is never filled.
Imports Pass2023

Module SheetBuilder
	''' <summary>
	''' All four parameters are ByRef, so the caller gets back the title, the bound and the array
	''' made by the ReDim inside the chosen case, and the panel keeps every control added here. Each
	''' filled slot holds the return value of the panel call that made that control. There is no
	''' Case Else, so an id outside 700 to 709 leaves title, upperBound, lines and the panel exactly
	''' as they were passed in.
	''' </summary>
	Public Sub BuildPage(ByRef procedureId As Integer, ByRef title As String, ByRef upperBound As Integer, ByRef lines() As String, ByRef panel As PanelBuilder.PanelContext)
		' Each Case branch is its own block scope in Visual Basic, which is why locals such as
		' aSource, aSize and aPower_Alpha can be declared again in several cases without clashing.
		' A value set in one case never reaches another.
		Select Case procedureId
			' Case 700 builds an inputs panel with HR, Times, Prop01, RateRatio and WeibullK range
			' inputs, each paired with a lookup button. Then come a check-box panel with two
			' columns of list items, a compact button row, and a plots panel whose combos are
			' spread over three SetPosition columns.
			Case 700 'BW04A ADVANCED CANCER THERAPY, SURVIVAL ANALYSIS
				' Cases 700 to 705 all take their title from resource 878039, and cases 706 to 709
				' take theirs from 889648.
				title = StringTable.GetResourceString(878039) 'SURVIVAL ANALYSIS
				' 200 is exactly the highest slot this case writes, lines(200) from
				' AddLastCheckBox further down. ReDim lines(200) makes 201 elements, indices 0 to
				' 200, so any new slot above 200 needs this bound raised first or the assignment
				' throws IndexOutOfRangeException.
				upperBound = 200
				' ReDim without Preserve drops whatever the caller's array held. Every slot this
				' case does not assign, including lines(0), which no case writes, is left as
				' Nothing.
				ReDim lines(upperBound)
				' aXX is used twice: as the second argument of the first AddPanel and as an
				' argument of the scenarios lookup button at slot 6. Changing it here moves both
				' values together.
				Dim aXX As Integer = 290
				' Every case opens with an AddPanel call whose last argument is True. This case
				' and case 703 use the four-argument form, passing 0 and -1 as the third argument.
				panel.AddPanel(235, aXX, 0, True)

				Dim aSource As String = StringTable.GetResourceString(1150350) 'ADVANCED CANCER THERAPY
				Dim aExamples As String = StringTable.GetResourceString(1150393) 'SIMULATIONS/ANALYSES SURVIVAL, SURVIVAL WITH 2 ENDPOINTS
				Dim aLevels As String = StringTable.GetResourceString(1150434)
				' The three texts are joined in the order examples, source, levels, with the
				' resource 39637 text between each pair. Three pieces therefore get two joins, and
				' FormatList sees that order rather than the order of the Dim lines above.
				Dim aNotes As String = aExamples & StringTable.GetResourceString(39637) & aSource & StringTable.GetResourceString(39637) & aLevels
				' Every FormatList call in this file passes an empty second argument. Its result
				' becomes the third argument of BuildSummary, whose first argument varies by case:
				' 0 in 702 and 706 to 708, 1 in 700, 703 and 709, and 2 in 701, 704 and 705.
				lines(1) = panel.BuildSummary(1, 3664, panel.FormatList(aNotes, ""), 240)

				' These two labels differ only in their resource and in the third argument, -3
				' against 17, and share 500, 0 and 1. Cases 702, 703 and 706 to 709 repeat the
				' same pair in slots 88 and 89.
				lines(40) = panel.AddLabel(StringTable.GetResourceString(1150471), 500, -3, 0, 1) 'LOCATION

				lines(41) = panel.AddLabel(StringTable.GetResourceString(1044554), 500, 17, 0, 1) 'TIME and STATUS Legend
				' Slot numbers are keys, not positions: slot 120 is filled before slot 7, and
				' header 122 before header 121. The order of the calls sets the sequence given to
				' the panel, while the slot number only fixes where each result is stored.
				lines(120) = panel.AddSectionHeader(StringTable.GetResourceString(177716)) 'INPUT FROM A PASS REPORT DOCUMENT
				' The third lookup argument is 0 here. The scenarios lookup at slot 6 passes 2
				' instead, and gives a formatted list text where this one gives an empty string.
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1224, 3529, "", 120) 'Load from Run
				lines(122) = panel.AddSectionHeader(StringTable.GetResourceString(247586)) 'RANGES
				lines(121) = panel.AddSectionHeader(StringTable.GetResourceString(841678)) 'N, ALPHA AND POWER
				' Power is added before Alpha although it sits in the higher slot (9 against 8).
				' The trailing pairs, 1286 and 2747 for Power and 311 and 1029 for Alpha, are
				' passed unchanged wherever these two fields appear, in cases 700, 702, 703 and
				' 709.
				lines(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
				lines(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
				lines(123) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				' The second string resource 2701 and the value 1794 reappear in the NGroup and
				' N_GE3 fields of the two-group cases.
				lines(10) = panel.AddRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3533) 'N>=2
				lines(124) = panel.AddNote(StringTable.GetResourceString(878639)) 'NOTES: ENROLLMENT PERIOD (YEARS)/ACCRUAL RATE.
				' Slots 4 and 112 share 339 as the fourth argument but pass different fifth
				' values, 3530 and 4750. Slot 112 is free here because this case puts its linked
				' check box in slot 46, not in 112 as several other cases do.
				lines(4) = panel.AddRangeInput(Enums._RangeType.GE0_Accrual, StringTable.GetResourceString(1044595), StringTable.GetResourceString(21503), 339, 3530) '>=0 ENROLLMENT PERIOD (YEARS)
				lines(112) = panel.AddRangeInput(Enums._RangeType.Times_FollowUp, StringTable.GetResourceString(1044632), StringTable.GetResourceString(9731), 339, 4750) 'STUDIES: STARTING TIMES IN FOLLOW UP
				lines(125) = panel.AddSectionHeader(StringTable.GetResourceString(824698)) 'ALLOCATION RATIO(S)
				lines(110) = panel.AddNote(StringTable.GetResourceString(231975)) 'NOTES: MATCHES A PASS REPORT DOCUMENT
				' BuildToolButton gets 605 as an extra argument here. Case 703 calls it for
				' OddsRatio with no second argument.
				lines(102) = panel.BuildToolButton(Enums._ToolButton.Survival, 605) 'PE
				'----------------------------------------------------------------------------------------------------------------
				Dim aPROPCTRLScenarios As String = StringTable.GetResourceString(1150516)
				' These eight texts are concatenated back to back into the slot 6 lookup, in
				' declaration order. Unlike the summary text above, no resource 39637 text goes
				' between them.
				Dim aPROPNORMScenarios As String = StringTable.GetResourceString(1150589)
				Dim aPROPNORETUATScenarios As String = StringTable.GetResourceString(1150662)
				Dim aSDPROPScenarios As String = StringTable.GetResourceString(1150735)
				Dim aONPROPScenarios As String = StringTable.GetResourceString(1150808)
				Dim aPROPEUATONScenarios As String = StringTable.GetResourceString(1150875)
				Dim aPROPEUATScenarios As String = StringTable.GetResourceString(1150942)
				Dim aPROPEUATNORScenarios As String = StringTable.GetResourceString(1151015)

				' This lookup overload takes three more arguments after the list text: aXX, 0 and
				' 0. Its third argument is 2, not the 0 used by the other lookups in this case.
				lines(6) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 2, 3659, 4751,
													panel.FormatList(aPROPCTRLScenarios & aPROPNORMScenarios & aPROPNORETUATScenarios & aSDPROPScenarios & aONPROPScenarios & aPROPEUATONScenarios & aPROPEUATScenarios & aPROPEUATNORScenarios, ""), aXX, 0, 0) 'Scenarios after (DATA TAB)
				'----------------------------------------------------------------------------------------------------------------
				lines(30) = panel.AddRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(1044989), StringTable.GetResourceString(21503), 938, 4752) 'HRi (SURVIVAL ANALYSIS)
				' Each field group below puts a lookup button after its range inputs. The button's
				' caption uses the same resource id as the input just above it (1045044 here), so
				' a caption change must be made in both calls to keep them matching.
				lines(31) = panel.AddRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(1045044), StringTable.GetResourceString(911985), 938, 4753)
				lines(35) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1045044), 0, 2209, 4754, "", 120) 'Look Up
				'HRc
				lines(66) = panel.AddRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(1151086), StringTable.GetResourceString(21503), 938, 4763)
				' Across this panel the fifth arguments 4752 to 4765 are each used exactly once,
				' but not in call order. The HRc pair and its lookup get 4763 to 4765, after the
				' Prop01 group has taken 4760 to 4762.
				lines(67) = panel.AddRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(1151139), StringTable.GetResourceString(911985), 938, 4764)
				lines(68) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1151139), 0, 2209, 4765, "", 120) 'Look Up
				' The Times pair and its lookup take 4757 to 4759. The RateRatio field and lookup
				' further down use 4755 and 4756, the values that fall between the HR group and
				' this one.
				lines(32) = panel.AddRangeInput(Enums._RangeType.Times, StringTable.GetResourceString(1045091), StringTable.GetResourceString(21503), 938, 4757) 'STUDIES: STARTING TIMES IN FOLLOW UP
				lines(33) = panel.AddRangeInput(Enums._RangeType.Times, StringTable.GetResourceString(1045154), StringTable.GetResourceString(871349), 938, 4758)
				lines(39) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1045154), 0, 2211, 4759, "", 120) 'Look Up
				' Both Prop01 inputs pass 346 as the fourth argument. Caption resource 880020 here
				' is also the second string of the RateRatio field at slot 34.
				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1045209), StringTable.GetResourceString(880020), 346, 4760)
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1045282), StringTable.GetResourceString(1045347), 346, 4761)
				lines(37) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1045282), 0, 2212, 4762, "", 120) 'Look Up

				lines(34) = panel.AddRangeInput(Enums._RangeType.RateRatio, StringTable.GetResourceString(1015225), StringTable.GetResourceString(880020), 1225, 4755) 'STUDIES: TIMES AT END OF STUDY
				lines(36) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1015225), 0, 2210, 4756, "", 120) 'Look Up
				'----------------------------------------------------------------------------------------------------------------
				lines(45) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045409), StringTable.GetResourceString(21503), 339, 3546, 120)
				' The combo at slot 45, this note and the WeibullK input are added in that order,
				' while their slots (45, 111, 42) do not follow it.
				lines(111) = panel.AddNote(StringTable.GetResourceString(1151184)) 'NOTES: WEIBULL SHAPE PARAMETER, K - SCALE PARAMETERS λC AND λE ARE COMPUTED
				lines(42) = panel.AddRangeInput(Enums._RangeType.WeibullK, StringTable.GetResourceString(1045553), StringTable.GetResourceString(21503), 2213, 3547)

				' The second panel uses the two-argument AddPanel. From here to the button helper,
				' the calls build the check-box and list-item area whose structure all ten cases
				' share.
				panel.AddPanel(90, 60)
				lines(126) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
				' Every case adds this same check box, resource 847154 with 1 and 1032, at slot
				' 11. Only case 703 adds a second one.
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1

				' The number passed here equals the slot that the AddLinkedCheckBox two calls
				' later writes: 46 in this case, 112 or 144 in the others. All ten cases keep the
				' two equal, so moving one means moving the other.
				lines(28) = panel.AddNumberedCheckBox(46)
				' In every case the linked check box is the only call between EndUpdate and
				' BeginUpdate. New controls belong outside this bracket if they are to match the
				' other cases.
				panel.EndUpdate()
				lines(46) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()
				' The five check boxes are added in the order First, Third, Last, Second, Groups
				' in all ten cases; only their slots change. Here they are 161, 90, 200, 47 and
				' 127, and Last takes the top slot 200 that fixes upperBound.
				lines(161) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox()
				lines(200) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(127) = panel.AddGroupsCheckBox()
				' This SaveCursor pairs with the RestoreCursor after the first five list items,
				' just before SetPosition places the second group.
				panel.SaveCursor()

				' Every list item in this file passes 3361 and 2331 followed by three zeros. The
				' plots list options pass 2332 in that place instead, besides coming from a
				' different method.
				panel.SetSize(100, 60)
				lines(131) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0) 'N
				lines(132) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0) 'α
				' Most list items pass 5 as the second argument. This Models item passes 1, as do
				' the Prop(0) and N Scenarios items in case 701.
				lines(133) = panel.AddListItem(StringTable.GetResourceString(1151314), 1, 3361, 2331, 0, 0, 0) 'Models
				lines(134) = panel.AddListItem(StringTable.GetResourceString(1151333), 5, 3361, 2331, 0, 0, 0) 'eUAT Times
				lines(135) = panel.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331, 0, 0, 0) 'Survival Times

				' PushState(True) here and PopState(True) after the second group wrap the switch
				' to the second group of list items. The combo grid later in this case has a
				' PushState without its own PopState.
				panel.PushState(True)
				panel.RestoreCursor()
				' The third SetPosition argument repeats the second SetSize argument of the same
				' block, 60 here. Every SetPosition in this file keeps that match: 130 with 130,
				' 160 with 160, 140 with 140.
				panel.SetPosition(235, 65, 60)
				' Slots 136 to 140 all belong to this second group, but slot 140 is written third,
				' between 137 and 138.
				lines(136) = panel.AddListItem(StringTable.GetResourceString(1045625), 5, 3361, 2331, 0, 0, 0) 'Prop(UAT)
				lines(137) = panel.AddListItem(StringTable.GetResourceString(1045640), 5, 3361, 2331, 0, 0, 0) 'Prop(0)
				lines(140) = panel.AddListItem(StringTable.GetResourceString(103192), 5, 3361, 2331, 0, 0, 0) 'Prop(1)
				lines(138) = panel.AddListItem(StringTable.GetResourceString(1045655), 5, 3361, 2331, 0, 0, 0) 'Prop (BARD)
				lines(139) = panel.AddListItem(StringTable.GetResourceString(1045660), 5, 3361, 2331, 0, 0, 0) 'Weibull K
				' PopState closes the PushState above before the section header and text box that
				' follow.
				panel.PopState(True)

				lines(129) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				' Slot 13 holds a text box built from two resources with 510, 0 and 80. Cases 702,
				' 703 and 706 to 709 build it the same way, while 701, 704 and 705 use
				' BuildTextControl with one resource and an empty string.
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' Only two properties of this writer are set, CaptionId32 to 86 and CaptionId31 to
				' 14, before it goes to AddCompactButtons. Cases 703 and 709 set CaptionId29 to 56
				' and CaptionId30 to 57 instead, for AddPlainButtons.
				Dim aSize As New PanelBuilder.PassSectionWriter
				aSize.CaptionId32 = 86
				aSize.CaptionId31 = 14
				' The helper receives the whole lines array, already sized by the ReDim above,
				' together with the panel, 3663 and 200. Cases 701, 704 and 705 call
				' AddSmallButtons, and the rest call AddPlainButtons.
				PanelBuilder.AddCompactButtons(3663, aSize, lines, panel, 200) 'SOCRATES

				' The third panel holds the plots header, the list options and the combo grid.
				panel.AddPanel(110, 160, 0)
				' These locals feed only the layout calls of the plots panel. aGap is the second
				' SetSize argument for the list options. aButtonHeight is the first SetSize
				' argument for the combos, aCombo5X and aButtonHeight2 are the second SetPosition
				' arguments, and aYY is the shared last argument.
				Dim aGap As Integer = 60
				Dim aYY As Integer = 130
				Dim aButtonHeight As Integer = 62
				Dim aButtonHeight2 As Integer = 70
				Dim aCombo5X As Integer = 44
				Dim aPlotX1 As Integer = 235
				Dim aPlotX2 As Integer = 430

				lines(18) = panel.AddPlotsHeader()
				' A second SaveCursor comes before the combo grid with no RestoreCursor in
				' between, so the RestoreCursor calls below come after that later one.
				panel.SaveCursor()

				panel.SetSize(100, aGap)
				' The list options reuse seven captions of the list items above (841709, 841731,
				' 1151333, 1045625, 1045640, 1045655, 877883) and pass 2332 where the items pass
				' 2331.
				lines(91) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0) 'N
				lines(92) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'α
				lines(93) = panel.AddListOption(StringTable.GetResourceString(881258), 5, 3361, 2332, 0, 0, 0) 'N scenarios
				lines(94) = panel.AddListOption(StringTable.GetResourceString(1151333), 5, 3361, 2332, 0, 0, 0) 'eUAT Times
				lines(95) = panel.AddListOption(StringTable.GetResourceString(1045625), 5, 3361, 2332, 0, 0, 0) 'Prop(UAT)
				lines(96) = panel.AddListOption(StringTable.GetResourceString(1045640), 5, 3361, 2332, 0, 0, 0) 'Prop(0)
				lines(97) = panel.AddListOption(StringTable.GetResourceString(1045655), 5, 3361, 2332, 0, 0, 0) 'Prop (BARD)
				lines(98) = panel.AddListOption(StringTable.GetResourceString(877458), 5, 3361, 2332, 0, 0, 0) 'Survival Times
				lines(99) = panel.AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332, 0, 0, 0) 'Survival K
				lines(130) = panel.AddSectionHeader(StringTable.GetResourceString(1045667))

				panel.SaveCursor()
				' The combo grid starts with SetSize(aButtonHeight, aYY), which is (62, 130). The
				' first seven combos are added before the first RestoreCursor.
				panel.SetSize(aButtonHeight, aYY)
				' Every combo option in this case ends with 2774; the fourth argument is what
				' varies from combo to combo.
				lines(150) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1129820), 3660, 2774)
				lines(158) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 2774) ' N 
				lines(157) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 2774) '  α 
				lines(155) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2225, 2774) ' PROP(0)
				lines(166) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881258), StringTable.GetResourceString(264510), 1848, 2774) 'N Scenarios
				lines(153) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045771), StringTable.GetResourceString(1045778), 2216, 2774) '  Prop(UAT)
				lines(154) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045783), StringTable.GetResourceString(1045790), 2217, 2774) ' Prop(BARD)
				' PushState precedes the first switch of combo groups here. The second switch
				' below uses RestoreCursor and SetPosition alone.
				panel.PushState(True)
				panel.RestoreCursor()
				' The first extra group is placed with aPlotX1 = 235, aCombo5X = 44 and aYY = 130.
				panel.SetPosition(aPlotX1, aCombo5X, aYY)
				lines(156) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877883), StringTable.GetResourceString(1045795), 2218, 2774) 'Survival K
				lines(165) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045655), StringTable.GetResourceString(1045800), 2224, 2774) '  Prop (BARD)
				lines(159) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941922), StringTable.GetResourceString(1045803), 2219, 2774) 'SC N1
				lines(160) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2220, 2774) 'SC N0
				lines(162) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045808), StringTable.GetResourceString(1045815), 2221, 2774) 'SC EUAT
				lines(163) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2222, 2774) 'SC SurvK
				lines(164) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045660), StringTable.GetResourceString(1045832), 2223, 2774) 'SC Prop Bard
				' For the second extra group, RestoreCursor is called again and SetPosition gets
				' aPlotX2 = 430, aButtonHeight2 = 70 and the same aYY = 130. All three groups
				' therefore share 130 as their last layout value.
				panel.RestoreCursor()
				panel.SetPosition(aPlotX2, aButtonHeight2, aYY)
				lines(151) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045820), StringTable.GetResourceString(1045827), 2215, 2774)
				lines(152) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877691), StringTable.GetResourceString(317404), 2214, 2774) 'Survival K 
				lines(169) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151364), StringTable.GetResourceString(1151371), 3661, 2774)
				lines(170) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151376), StringTable.GetResourceString(1151383), 3662, 2774)

				' Slots 167 and 168 are written after 169 and 170 and end the case.
				lines(167) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045837), StringTable.GetResourceString(1045854), 1414, 2774) 'ADEA
				lines(168) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1045859), StringTable.GetResourceString(1045876), 1415, 2774) 'STEA

			' Case 701 builds a short inputs panel (CL, N group, Prop(1) and HR inputs) and the
			' common check-box panel with six list items. Then come AddSmallButtons and a plots
			' panel whose five combos follow one SetSize with no RestoreCursor.
			Case 701 'BW04B ADVANCED CANCER THERAPY, TWO SAMPLES ANALYSIS
				title = StringTable.GetResourceString(878039)
				' 309 is the highest slot this case writes, by AddLastCheckBox further down, so
				' the array has 310 elements.
				upperBound = 309
				ReDim lines(upperBound)
				panel.AddPanel(185, 270, True)

				' FormatList is applied to a single resource before BuildSummary, rather than to a
				' joined string as in case 700.
				Dim aSource As String = panel.FormatList(StringTable.GetResourceString(1151388), "") 'ADVANCED CANCER THERAPY
				lines(1) = panel.BuildSummary(2, 3665, aSource, 200)

				' This case has a single label, at slot 40, where cases with a label pair use
				' slots 88 and 89.
				lines(40) = panel.AddLabel(StringTable.GetResourceString(1151435), 500, 6, 0, 1) 'LOCATION (Developed Rates)
				lines(292) = panel.AddSectionHeader(StringTable.GetResourceString(1012526))
				lines(3) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				'N Group is always first and >1
				lines(5) = panel.AddRangeInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(1042010), 2119, 4766) 'The USER should NOT be allowed to change the limits on N group
				' The header slots 292 to 296 are filled in the order 292, 293, 295, 294, 296, so
				' each header slot says nothing about its place on the panel.
				lines(295) = panel.AddSectionHeader(StringTable.GetResourceString(1041887)) ' ALLOCATION OF PATIENTS IN THE GROUPS 
				lines(4) = panel.AddRangeInput(Enums._RangeType.Prop_GE0_LT1_Med, StringTable.GetResourceString(1151474), StringTable.GetResourceString(2675), 2107, 4767) 'Prop(1)
				lines(294) = panel.AddSectionHeader(StringTable.GetResourceString(967014)) 'COVARIATE GROUP 
				' The inputs after the CL field take the fifth values 4766, 4767 and 4768 in call
				' order, going to slots 5, 4 and 2.
				lines(2) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0_Med, StringTable.GetResourceString(1151515), StringTable.GetResourceString(89543), 1562, 4768) 'HR (medium) >0

				' The second panel uses the two-argument AddPanel with 185 and 60.
				panel.AddPanel(185, 60)
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779)) 'MAKE
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1

				' 112 matches the slot that AddLinkedCheckBox fills two calls later.
				lines(28) = panel.AddNumberedCheckBox(112)
				panel.EndUpdate()
				lines(112) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()

				' The check boxes go to slots 162, 90, 309, 47 and 300. Neither this case nor case
				' 700 calls ParseFieldValues before this block, as cases 702 to 709 do.
				lines(162) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox() 'SIMULATE
				lines(309) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(300) = panel.AddGroupsCheckBox()

				' SetSize is called with no SaveCursor before it, and this case never calls
				' RestoreCursor or SetPosition.
				panel.SetSize(145, 60)

				' The second argument varies here: 1 for Prop(0) and N Scenarios, 5 for HR, Times
				' and Prop(1), and 6 for HR (Medium).
				lines(26) = panel.AddListItem(StringTable.GetResourceString(14668), 1, 3361, 2331, 0, 0, 0) 'Prop(0)
				lines(32) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0) 'N Scenarios
				lines(20) = panel.AddListItem(StringTable.GetResourceString(1012547), 5, 3361, 2331, 0, 0, 0) 'HR
				lines(22) = panel.AddListItem(StringTable.GetResourceString(1151576), 5, 3361, 2331, 0, 0, 0) 'Times
				lines(31) = panel.AddListItem(StringTable.GetResourceString(1151474), 5, 3361, 2331, 0, 0, 0) 'Prop(1)
				lines(33) = panel.AddListItem(StringTable.GetResourceString(1151617), 6, 3361, 2331, 0, 0, 0) 'HR (Medium)

				lines(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				' BuildTextControl takes 846192 first and an empty string second, then 1034 before
				' the same 510, 0 and 80 that BuildControl receives elsewhere.
				lines(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

				' AddSmallButtons gets 3669 and 160 and no PassSectionWriter.
				PanelBuilder.AddSmallButtons(3669, lines, panel, 160) 'SOCRATES 
				panel.AddPanel(170, 160)

				lines(18) = panel.AddPlotsHeader()

				' Only three list options are added, with the captions of list items 20, 22 and 31
				' (HR, Times, Prop(1)).
				panel.SetSize(145, 60)
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1012547), 5, 3361, 2332, 0, 0, 0) 'HR
				lines(29) = panel.AddListOption(StringTable.GetResourceString(1151576), 5, 3361, 2332, 0, 0, 0) 'Times
				lines(30) = panel.AddListOption(StringTable.GetResourceString(1151474), 5, 3361, 2332, 0, 0, 0) 'Prop(1)

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				' This SaveCursor has no matching RestoreCursor in this case. The five combos that
				' follow all end with 1132.
				panel.SaveCursor()
				panel.SetSize(115, 160)
				lines(150) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1151626), 3666, 1132)
				' The combo at slot 153 passes 14668, 74384 and 2225, the same three values as the
				' PROP(0) combo at slot 155 in case 700.
				lines(153) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2225, 1132)
				lines(152) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1135432), StringTable.GetResourceString(1151647), 1507, 1132)
				lines(151) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151668), StringTable.GetResourceString(1151699), 3667, 1132)
				lines(154) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151738), StringTable.GetResourceString(1151767), 3668, 1132)
			' Case 702 builds prior-information inputs and two groups, A and B, each headed by a
			' list box whose text joins four resources. HR and covariate inputs follow, then the
			' common check-box panel with ParseFieldValues, plain buttons, and a plots panel whose
			' combo grid has two SetPosition groups.
			Case 702 'BW05 ADVANCED CANCER THERAPY, COMMENSURATE PRIOR SURVIVAL LIKELIHOOD
				title = StringTable.GetResourceString(878039)
				' 344 is reached by the list item at slot 344; the last check box uses 341 in this
				' case.
				upperBound = 344
				ReDim lines(upperBound)
				panel.AddPanel(215, 270, True)


				' aNc_CL, aNc_Ne and aPower_Alpha are loaded again before each group list box, so
				' each BuildControl call sees the values loaded just before it.
				Dim aNc_CL As String = StringTable.GetResourceString(945861)

				Dim aNc_Ne As String = StringTable.GetResourceString(953247)

				Dim aPower_Alpha As String = StringTable.GetResourceString(1151794)

				Dim aN_GE As String = StringTable.GetResourceString(945909)
				Dim aPropH_GE As String = StringTable.GetResourceString(953301)

				Dim aVariables As String = StringTable.GetResourceString(945884)

				' Only aN_GE and aVariables feed this summary, joined by one copy of the resource
				' 39637 text.
				Dim aSource As String = aN_GE & StringTable.GetResourceString(39637) & aVariables
				lines(1) = panel.BuildSummary(0, 3545, panel.FormatList(aSource, ""), 120)

				lines(88) = panel.AddLabel(StringTable.GetResourceString(1138563), 450, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(1138602), 450, 17, 0, 1)
				lines(302) = panel.AddSectionHeader(StringTable.GetResourceString(177716)) 'INPUT FROM A PASS REPORT DOCUMENT
				' Two lookups go to slots 7 and 10. The first passes an empty list text and 180;
				' the second passes resource 1138674 and no trailing number.
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3671, 4771, "", 180) 'Load from Run
				lines(10) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 3672, 4770, StringTable.GetResourceString(1138674))

				lines(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586)) 'RANGES
				' Slots 38 and 39 hold two consecutive headers, added before the header at 292.
				lines(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))

				lines(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678)) 'N, ALPHA AND POWER
				' Power takes 867427 as its second string here, where cases 700, 703 and 709 use
				' 841722; the trailing numbers are the same.
				lines(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2747)
				lines(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS

				aNc_CL = StringTable.GetResourceString(919854)

				aNc_Ne = StringTable.GetResourceString(933600)

				aPower_Alpha = StringTable.GetResourceString(933635)

				Dim aPower_1mA As String = StringTable.GetResourceString(933672)
				' Group A's list text joins four pieces with three copies of the resource 39637
				' text, in the order aNc_CL, aNc_Ne, aPower_Alpha, aPower_1mA. Resource 841932 is
				' put in front of the whole join in the call below.
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_1mA
				'8C Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				' Group A has three NGroup inputs (fifth values 3282, 1064, 3284), an allocation
				' ratio (3283), an N_GE3 field (3288) and a percent field (3289).
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(118) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

				' For group B, aNc_CL, aPower_Alpha and aPower_1mA are loaded again, aNc_Ne is
				' left out of the join, and aPchangeD is added as the fourth piece.
				aNc_CL = StringTable.GetResourceString(920022)
				aPower_Alpha = StringTable.GetResourceString(920090)
				aPower_1mA = StringTable.GetResourceString(920119)

				Dim aPchangeD As String = StringTable.GetResourceString(920148)
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_1mA & StringTable.GetResourceString(39637) & aPchangeD
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & aSource, 325) 'B
				' Group B has no counterpart to slot 6 or to the N_GE3 field at slot 329. Its
				' slots 320, 321, 322 and 328 mirror 317, 117, 118 and 330 of group A, with 3285
				' and 3287 as its ratio and percent values.
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

				lines(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698)) 'ALLOCATION RATIO(S)
				lines(306) = panel.AddNote(StringTable.GetResourceString(1151813)) 'NOTES PRIOR INFORMATION: CROSS REFERENCE WITH TRIAL DATA
				' Both HR inputs are Ratio_GT0. Slot 2 gets fifth value 4773 and slot 3 gets 4772,
				' so the values run in reverse of the slots.
				lines(2) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(953701), StringTable.GetResourceString(21503), 973, 4773) 'HR (Prior) >0 
				lines(3) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1151862), StringTable.GetResourceString(990352), 959, 4772) 'HR (Control) >0
				lines(307) = panel.AddNote(StringTable.GetResourceString(1139059)) 'NOTES COVARIATES
				' The two COV inputs share 962. The first passes 4613 and the second 4774.
				lines(4) = panel.AddRangeInput(Enums._RangeType.COV, StringTable.GetResourceString(1139092), StringTable.GetResourceString(21503), 962, 4613) 'HR (COV)
				lines(5) = panel.AddRangeInput(Enums._RangeType.COV, StringTable.GetResourceString(1151895), StringTable.GetResourceString(21503), 962, 4774) 'HR (COV)

				panel.AddPanel(190, 60)
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779)) 'MAKE
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1

				' 144 matches the linked check box slot below, as in cases 706 to 708.
				lines(28) = panel.AddNumberedCheckBox(144)
				panel.EndUpdate()
				lines(144) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()

				' ParseFieldValues runs after the linked check box and before the five check
				' boxes, and receives the same lines array and panel. It gets TwoGroupN here and
				' in cases 703 and 706 to 709, and OneGroupNAlt in 704 and 705.
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)

				lines(170) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox() 'SIMULATE
				' The last check box takes slot 341, three below upperBound; list items fill 342
				' and 344.
				lines(341) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(300) = panel.AddGroupsCheckBox() 'INSERT GROUPS A AND B.
				' This SaveCursor precedes the list items. The only RestoreCursor in this case
				' comes after the third SaveCursor, in the combo grid.
				panel.SaveCursor()

				panel.SetSize(120, 60)

				' Nine list items fill slots 20, 308, 22, 46, 309, 344, 145, 331 and 342. Slot 46,
				' which holds the linked check box in case 700, is a list item here.
				lines(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0) 'Α
				lines(22) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0) 'Ns
				lines(46) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0) 'Lookup table summary
				lines(309) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0) 'D
				lines(344) = panel.AddListItem(StringTable.GetResourceString(1139215), 5, 3361, 2331, 0, 0, 0) 'Power (1-Α) Trial
				lines(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0) 'HR
				lines(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0) 'Pchange
				lines(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0) 'Noncentrality table summary

				lines(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' AddPlainButtons is called without a PassSectionWriter, with 3673, 150 and
				' PassSectionKind.Code1. Cases 706 to 708 call it the same way.
				PanelBuilder.AddPlainButtons(3673, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES 
				' This plots panel opens with True, as do those of cases 706 to 708.
				panel.AddPanel(170, 150, True)
				lines(18) = panel.AddPlotsHeader()

				panel.SaveCursor()
				' SaveCursor and SetSize(120, 60) are repeated for the plots list options,
				' matching the list-item block above.
				panel.SetSize(120, 60)

				lines(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0) 'N
				lines(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'α
				lines(311) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0) 'Ns
				lines(343) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0) 'Lookup table summary
				lines(312) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0) 'D
				lines(314) = panel.AddListOption(StringTable.GetResourceString(1139215), 5, 3361, 2332, 0, 0, 0) 'Power (1-Α) Trial
				lines(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0) 'HR
				lines(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0) 'Noncent

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
				' A third SaveCursor comes right after the header and before SetSize(80, 160). Six
				' combos follow before RestoreCursor, and six more after it.
				panel.SaveCursor()

				panel.SetSize(80, 160)

				' These combos use the BuildControl form with two resources and no numbers.
				' Several second strings reuse captions of earlier fields, such as 842014 and
				' 842021 from the group sizes and 841709 and 841731 from N and alpha.
				lines(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151948), StringTable.GetResourceString(846552))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

				panel.RestoreCursor()
				' The second group of combos is placed with 300 and 60, and its last value 160
				' repeats the SetSize above.
				panel.SetPosition(300, 60, 160)

				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151987), StringTable.GetResourceString(1139215))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
				lines(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(868819))
				lines(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139307), StringTable.GetResourceString(1123994))
			' Case 703 has a tabulated-value lookup with a notes block, and groups A and B as in
			' case 702 but with a fifth piece in group B's text. Four range inputs each get a
			' lookup list box built between EndUpdate and BeginUpdate, then come title labels and
			' two check boxes. Its plots list options have no SetSize before them.
			Case 703 'BW05 ADVANCED CANCER THERAPY, COMMENSURATE PRIOR RESPONSE RATE LIKELIHOOD
				title = StringTable.GetResourceString(878039)
				' 342 is reached by the list item at slot 342; the last check box uses 341.
				upperBound = 342
				ReDim lines(upperBound)
				' The four-argument AddPanel passes -1 as its third argument.
				panel.AddPanel(195, 270, -1, True)


				Dim aNc_CL As String = StringTable.GetResourceString(953889)

				Dim aNc_Ne As String = StringTable.GetResourceString(953940)

				Dim aPower_Alpha As String = StringTable.GetResourceString(953985)

				' The summary joins three pieces with two copies of the resource 39637 text.
				Dim aSource As String = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne & StringTable.GetResourceString(39637) & aPower_Alpha
				lines(1) = panel.BuildSummary(1, 2335, panel.FormatList(aSource, ""), 205)
				lines(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
				lines(218) = panel.AddSectionHeader(StringTable.GetResourceString(942722)) 'LOAD TABULATED VALUES
				' The lookup at slot 30 passes 0, 2310, 3169, resource 954026 and 180. Case 709
				' repeats it with 1 as the third argument.
				lines(30) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 0, 2310, 3169, StringTable.GetResourceString(954026), 180) 'LOOK UP (mortality data)

				lines(304) = panel.AddNote(StringTable.GetResourceString(954069)) 'NOTES:
				' This combo uses the long AddComboOption form: an empty string, then 110, 0 and
				' 280. Slot 170 stays with it because this case puts its first check box at 176.
				lines(170) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2722), 2325, 3170, "", 110, 0, 280)
				' The list box and combo at slots 174 and 175 end with the same 0 and 280 as the
				' combo above.
				lines(174) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)

				lines(175) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)

				lines(294) = panel.AddSectionHeader(StringTable.GetResourceString(177716)) 'INPUT FROM A PASS REPORT DOCUMENT
				' The load-from-run lookup passes 1 as its third argument and 110 last, where
				' cases 700 and 702 pass 0.
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3168, "", 110) 'Load from Run
				lines(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586)) 'RANGES
				lines(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678)) 'N, ALPHA AND POWER
				lines(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
				lines(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS

				aNc_CL = StringTable.GetResourceString(939312)

				aNc_Ne = StringTable.GetResourceString(939357)
				Dim aPrH_GE As String = StringTable.GetResourceString(933635)
				aPower_Alpha = StringTable.GetResourceString(939388)
				' Group A's text joins four pieces, with aPrH_GE placed third, between aNc_Ne and
				' aPower_Alpha.
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne & StringTable.GetResourceString(39637) & aPrH_GE & StringTable.GetResourceString(39637) & aPower_Alpha
				'N Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				' The allocation ratio goes to slot 4 with 89550, where cases 702 and 706 to 708
				' use slot 118 and 21503. Slot 118 here holds the PDiff field further down.
				lines(4) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

				aNc_CL = StringTable.GetResourceString(920022)
				aNc_Ne = StringTable.GetResourceString(920061)
				aPrH_GE = StringTable.GetResourceString(920090)
				aPower_Alpha = StringTable.GetResourceString(920119)

				Dim aPower_1mA As String = StringTable.GetResourceString(920148)
				' Group B's text joins five pieces with four copies of the resource 39637 text,
				' one more piece than group A.
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne & StringTable.GetResourceString(39637) & aPrH_GE & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_1mA
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & aSource, 325) 'B
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(824698)) 'ALLOCATION RATIO(S)
				' The tool button at slot 164 comes before the lookup at slot 31, which passes 0,
				' 2326, 3173, resource 954286 and 110.
				lines(164) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
				lines(31) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2326, 3173, StringTable.GetResourceString(954286), 110) 'LOOK UP

				' From here, each of four range inputs is followed by a ListBox2 BuildControl
				' whose second string is that input's caption resource (867679, 867741, 867796,
				' 867848). Each such list box is the only call between an EndUpdate and the next
				' BeginUpdate.
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(911985), 835, 3174)
				panel.EndUpdate()
				lines(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 110) 'LOOK UP
				panel.BeginUpdate()

				' PDiff_Full_LEP5_NE0 at slot 118 passes 493 and 1958. The two Ratio_NE1 inputs
				' below take 1959 and 1960 and share 444.
				lines(118) = panel.AddRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(841744), 493, 1958)
				panel.EndUpdate()

				lines(327) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 110) 'LOOK UP
				panel.BeginUpdate()

				lines(123) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871232), 444, 1959)
				panel.EndUpdate()

				lines(332) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 110) 'LOOK UP
				panel.BeginUpdate()

				lines(128) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867848), StringTable.GetResourceString(871349), 444, 1960)
				panel.EndUpdate()

				lines(333) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(867848), 110) 'LOOK UP
				panel.BeginUpdate()

				' The Prop01 input at slot 2 is the last range input of this panel. A vertical
				' spacer follows at slot 40, the slot that holds a label in cases 700 and 701.
				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
				lines(40) = panel.BuildVertSpacer(5)
				' Title labels go to slots 180, 173, 181 and 183 in that order, and the plain
				' label comes last at 182.
				lines(180) = panel.AddTitleLabel(StringTable.GetResourceString(867961))
				lines(173) = panel.AddTitleLabel(StringTable.GetResourceString(868062))
				lines(181) = panel.AddTitleLabel(StringTable.GetResourceString(868153))
				lines(183) = panel.AddTitleLabel(StringTable.GetResourceString(868244))
				lines(182) = panel.AddLabel(StringTable.GetResourceString(868390))
				' This check-box panel opens with True, unlike the second panel of any other case.
				panel.AddPanel(180, 60, True)
				lines(297) = panel.AddSectionHeader(StringTable.GetResourceString(845779)) 'MAKE
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1
				' This is the only case with a second check box: resource 943548 at slot 14,
				' passing 0 where slot 11 passes 1.
				lines(14) = panel.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032) '<=0<1
				lines(28) = panel.AddNumberedCheckBox(112)
				panel.EndUpdate()
				lines(112) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()

				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)
				' The first check box goes to slot 176. Slot 170 already holds the combo option
				' above, so reusing 170, as cases 702 and 706 to 708 do, would replace that
				' string.
				lines(176) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox() 'SIMULATE
				lines(341) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(301) = panel.AddGroupsCheckBox() 'INSERT GROUPS A AND B.

				' No SaveCursor or SetSize comes before these list items, as in case 709.
				lines(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0) 'a
				lines(22) = panel.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0) 'Ns
				lines(46) = panel.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0) 'Lookup table summary
				lines(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0) 'HR
				lines(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0) 'Pchange
				lines(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0) 'Noncentrality table summary
				lines(302) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' The writer gets CaptionId29 = 56 and CaptionId30 = 57, the same two settings as
				' case 709.
				Dim aSize As New PanelBuilder.PassSectionWriter
				aSize.CaptionId29 = 56
				aSize.CaptionId30 = 57
				PanelBuilder.AddPlainButtons(2334, aSize, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES

				' The plots panel opens with 117 and 60, and its list options follow with no
				' SetSize before them.
				panel.AddPanel(117, 60)
				lines(18) = panel.AddPlotsHeader()
				lines(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0) 'N
				lines(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'a
				lines(311) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0) 'Ns
				lines(312) = panel.AddListOption(StringTable.GetResourceString(957316), 5, 3361, 2332, 0, 0, 0) 'Lookup table summary
				lines(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0) 'HR
				lines(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0) 'Noncent
				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				' Seven combos are added after SetSize(75, 140) and before RestoreCursor, and five
				' after it.
				panel.SaveCursor()
				panel.SetSize(75, 140)
				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
				panel.RestoreCursor()
				' The second combo group uses 300 and 45, with 140 repeating the SetSize above.
				panel.SetPosition(300, 45, 140)
				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
				lines(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868762), StringTable.GetResourceString(868787))
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868794), StringTable.GetResourceString(868819))
				lines(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868826), StringTable.GetResourceString(868853))
				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))


			' Case 704 builds single-group inputs (two CL fields, N_GE4, N_GE2 and two
			' correlations), the check-box panel with ParseFieldValues on OneGroupNAlt, small
			' buttons, and a plots panel with seven combos after one SetSize.
			Case 704 'BW05 ADVANCED CANCER THERAPY, HIERARCHICAL MODEL
				title = StringTable.GetResourceString(878039)
				' 170 is the highest slot this case writes, by AddLastCheckBox, so the array has
				' 171 elements.
				upperBound = 170
				ReDim lines(upperBound)
				panel.AddPanel(220, 270, True)

				Dim aSource As String = panel.FormatList(StringTable.GetResourceString(1152018), "") 'ADVANCED CANCER THERAPY
				lines(1) = panel.BuildSummary(2, 3675, aSource, 240)
				lines(122) = panel.AddSectionHeader(StringTable.GetResourceString(1152029)) 'INPUT FROM A PASS REPORT DOCUMENT
				' The lookup at slot 8 passes 3680, 4781, an empty text and 250.
				lines(8) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1152096), 0, 3680, 4781, "", 250) 'Load from Run

				lines(115) = panel.AddSectionHeader(StringTable.GetResourceString(1152135))
				' Both CL inputs pass 518, with fifth values 4775 and 4776. Case 705 keeps 4775
				' and gives slot 2 the value 4782.
				lines(3) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4775)
				lines(2) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152184), StringTable.GetResourceString(867427), 518, 4776)
				lines(117) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				' The N_GE4 field passes 309 and 4777, and the N_GE2 field passes 2037 and 4778.
				' Case 705 keeps those numbers and changes only the first field's second string.
				lines(5) = panel.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(937245), StringTable.GetResourceString(317204), 309, 4777)
				lines(7) = panel.AddRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(1000378), StringTable.GetResourceString(9731), 2037, 4778)
				lines(118) = panel.AddSectionHeader(StringTable.GetResourceString(1152245))
				' Both correlation inputs are Corr_GT0_LT1 with 2038, and take fifth values 4779
				' and 4780.
				lines(4) = panel.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1152322), StringTable.GetResourceString(89543), 2038, 4779)
				lines(6) = panel.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1152389), StringTable.GetResourceString(892473), 2038, 4780)
				'COMPUTED OR AUTOPOPULATE OPTIONS
				panel.AddPanel(185, 60)
				lines(119) = panel.AddSectionHeader(StringTable.GetResourceString(845779)) 'MAKE
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1

				lines(28) = panel.AddNumberedCheckBox(112)
				panel.EndUpdate()
				lines(112) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()

				' OneGroupNAlt is passed only here and in case 705; every other case that calls
				' ParseFieldValues passes TwoGroupN.
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, lines, panel)

				' The check boxes take slots 162, 90, 170, 47 and 120, and 170 is the top slot.
				lines(162) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox() 'SIMULATE
				lines(170) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(120) = panel.AddGroupsCheckBox() 'Groups i and i'
				' SetSize(155, 60) is called without SaveCursor. This case has no RestoreCursor or
				' SetPosition.
				panel.SetSize(155, 60)
				lines(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0) 'N
				lines(22) = panel.AddListItem(StringTable.GetResourceString(1152432), 5, 3361, 2331, 0, 0, 0) 'Ns
				lines(26) = panel.AddListItem(StringTable.GetResourceString(1152481), 5, 3361, 2331, 0, 0, 0) 'HR

				lines(121) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				' Slot 13 uses the same BuildTextControl form as case 701.
				lines(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

				PanelBuilder.AddSmallButtons(3676, lines, panel, 160) 'SOCRATES 

				panel.AddPanel(170, 160)

				lines(18) = panel.AddPlotsHeader()

				panel.SetSize(155, 60)
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0) 'N
				lines(29) = panel.AddListOption(StringTable.GetResourceString(1152432), 5, 3361, 2332, 0, 0, 0) 'Ns
				lines(30) = panel.AddListOption(StringTable.GetResourceString(1152481), 5, 3361, 2332, 0, 0, 0) 'HR

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				' This SaveCursor has no matching RestoreCursor. All seven combos that follow end
				' with 1132.
				panel.SaveCursor()
				panel.SetSize(120, 140)

				' The first combo call spans two lines, and its numbers 2040 and 1132 sit on the
				' continuation line.
				lines(150) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1028583),
								2040, 1132)

				lines(152) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(1049535), 1507, 1132)
				lines(156) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140588), StringTable.GetResourceString(1152496), 3678, 1132)
				lines(153) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
				lines(155) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2032, 1132)
				' Slot 154 is the only combo that differs from case 705: it passes 883245, 883252
				' and 3677 here. The other six combos match in both cases.
				lines(154) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883245), StringTable.GetResourceString(883252), 3677, 1132)
				lines(151) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 3679, 1132)

			' Case 705 follows case 704 without the header and lookup at slots 122 and 8, and
			' passes 235 instead of 220 as the first AddPanel argument. It also changes resources
			' and fifth values for the second CL field, the first correlation, the HR list item
			' and option, the summary and the button helper.
			Case 705 'BW05 ADVANCED CANCER THERAPY, HIERARCHICAL MODEL MODIFIED
				title = StringTable.GetResourceString(878039)
				upperBound = 170
				ReDim lines(upperBound)
				panel.AddPanel(235, 270, True)

				Dim aSource As String = panel.FormatList(StringTable.GetResourceString(1152018), "") 'ADVANCED CANCER THERAPY
				' BuildSummary gets 3681 and 250, where case 704 passes 3675 and 240.
				lines(1) = panel.BuildSummary(2, 3681, aSource, 250)

				lines(115) = panel.AddSectionHeader(StringTable.GetResourceString(1152135))
				lines(3) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4775)
				' The value 4782 replaces the 4776 used by case 704.
				lines(2) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152184), StringTable.GetResourceString(867427), 518, 4782)
				lines(117) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				' Second string 1152507 replaces the 317204 of case 704.
				lines(5) = panel.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(937245), StringTable.GetResourceString(1152507), 309, 4777)
				lines(7) = panel.AddRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(1000378), StringTable.GetResourceString(9731), 2037, 4778)
				lines(118) = panel.AddSectionHeader(StringTable.GetResourceString(1152245))
				' Caption 1152524 and fifth value 4783 differ from case 704, and the second
				' correlation takes 4784.
				lines(4) = panel.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1152524), StringTable.GetResourceString(89543), 2038, 4783)
				lines(6) = panel.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1152389), StringTable.GetResourceString(892473), 2038, 4784)
				panel.AddPanel(185, 60)
				lines(119) = panel.AddSectionHeader(StringTable.GetResourceString(845779)) 'MAKE
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1

				lines(28) = panel.AddNumberedCheckBox(112)
				panel.EndUpdate()
				lines(112) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()

				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, lines, panel)

				lines(162) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox() 'SIMULATE
				lines(170) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(120) = panel.AddGroupsCheckBox() 'Groups i and i'
				panel.SetSize(155, 60)
				lines(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0) 'N
				lines(22) = panel.AddListItem(StringTable.GetResourceString(1152432), 5, 3361, 2331, 0, 0, 0) 'Ns
				' The HR list item, and the matching list option below, use 1152595 instead of
				' 1152481.
				lines(26) = panel.AddListItem(StringTable.GetResourceString(1152595), 5, 3361, 2331, 0, 0, 0) 'HR

				lines(121) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

				PanelBuilder.AddSmallButtons(3685, lines, panel, 160) 'SOCRATES 

				panel.AddPanel(170, 160)

				lines(18) = panel.AddPlotsHeader()

				panel.SetSize(155, 60)
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0) 'N
				lines(29) = panel.AddListOption(StringTable.GetResourceString(1152432), 5, 3361, 2332, 0, 0, 0) 'Ns
				lines(30) = panel.AddListOption(StringTable.GetResourceString(1152595), 5, 3361, 2332, 0, 0, 0) 'HR

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				panel.SaveCursor()
				panel.SetSize(120, 140)

				lines(150) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1028583),
								2040, 1132)

				lines(152) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(1049535), 1507, 1132)
				lines(156) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140588), StringTable.GetResourceString(1152496), 3678, 1132)
				lines(153) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
				lines(155) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2032, 1132)
				lines(154) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140583), StringTable.GetResourceString(1140611), 3682, 1132)
				lines(151) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 3679, 1132)
			' Case 706 builds stratification lookups and a CL input, groups A and B as in case
			' 702, a covariate group and a further lookup group, and a panel holding one combo.
			' Then come the check-box panel with ParseFieldValues, plain buttons, and a plots
			' panel with two combo groups. Cases 707 and 708 follow much the same call sequence
			' with some resources and numbers changed.
			Case 706 'BW06 ADVANCED CANCER THERAPY, LONGITUDINAL MODELS
				title = StringTable.GetResourceString(889648)
				' 344 is reached by the list item at slot 344; the last check box uses 341.
				upperBound = 344
				ReDim lines(upperBound)
				panel.AddPanel(230, 270, True)

				Dim aNc_CL As String = StringTable.GetResourceString(1152608)

				Dim aNc_Ne As String = StringTable.GetResourceString(1152617)
				' The summary joins two pieces with one copy of the resource 39637 text. Cases 707
				' and 708 build it the same way, and 708 changes the second piece.
				Dim aSource As String = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne
				lines(1) = panel.BuildSummary(0, 3686, panel.FormatList(aSource, ""), 120)
				lines(88) = panel.AddLabel(StringTable.GetResourceString(1152638), 520, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(1132664), 520, 17, 0, 1)
				lines(303) = panel.AddSectionHeader(StringTable.GetResourceString(818798)) 'Insert the two stratification sub-groups
				' The lookup at slot 32 passes 2, 1584, 4787 and 235. Cases 707 and 708 pass 5,
				' 1590, 3100 and 230 instead.
				lines(32) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1068719), 2, 1584, 4787, "", 235) 'LOADUP table eUAT TIMES AND SURVIVAL TIMES
				' The lookup at slot 7 is the same in cases 706 to 708 except for its last
				' argument, 235 here and 230 there.
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 3696, 4785, StringTable.GetResourceString(1152673), 235)
				' The CL input at slot 8 passes 4786; case 708 uses 4809.
				lines(8) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4786)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				aNc_CL = StringTable.GetResourceString(919854)
				aNc_Ne = StringTable.GetResourceString(933600)
				Dim aPower_Alpha As String = StringTable.GetResourceString(933635)
				Dim aPower_1mA As String = StringTable.GetResourceString(933672)
				' Group A's text uses the same four resource ids as case 702.
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_1mA
				'8C Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				' Group A's inputs match case 702 slot for slot and value for value.
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(118) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

				' Group B loads three of the strings again, leaves aNc_Ne out and adds aPchangeD,
				' as in case 702.
				aNc_CL = StringTable.GetResourceString(920022)

				aPower_Alpha = StringTable.GetResourceString(920090)
				aPower_1mA = StringTable.GetResourceString(920119)


				Dim aPchangeD As String = StringTable.GetResourceString(920148)
				aSource = aNc_CL & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_1mA & StringTable.GetResourceString(39637) & aPchangeD
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & aSource, 325) 'B
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				' The covariate group has a lookup at slot 10 passing 90, then CL, CL and Prop01
				' inputs at slots 9, 5 and 36 with fifth values 4790 to 4792.
				lines(324) = panel.AddSectionHeader(StringTable.GetResourceString(967014)) 'COVARIATE GROUP 
				lines(10) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1152690), 0, 3694, 4789, StringTable.GetResourceString(1152733), 90) 'eUAT Times
				lines(9) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152752), StringTable.GetResourceString(89536), 518, 4790)
				lines(5) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152813), StringTable.GetResourceString(89529), 1581, 4791)
				lines(36) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1152874), StringTable.GetResourceString(957853), 1581, 4792)

				' The header at slot 306 is followed by a lookup passing 130 and three inputs at
				' slots 4, 3 and 2. The fifth values run 4793 to 4796 in call order.
				lines(306) = panel.AddSectionHeader(StringTable.GetResourceString(1152939))
				lines(31) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3683, 4793, StringTable.GetResourceString(1153077), 130)
				' Slot 4 uses the LT1 range type here; case 708 uses Ratio_GT0_NE1 in that slot.
				lines(4) = panel.AddRangeInput(Enums._RangeType.LT1, StringTable.GetResourceString(1153088), StringTable.GetResourceString(911985), 1580, 4794)
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1153133), StringTable.GetResourceString(974092), 1563, 4795)
				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1153208), StringTable.GetResourceString(841744), 1576, 4796)

				' An extra panel opened with 260 and 120 holds one header and one combo, at slots
				' 34 and 35. Cases 707 to 709 add the same panel.
				panel.AddPanel(260, 120)

				lines(34) = panel.AddSectionHeader(StringTable.GetResourceString(845362))
				lines(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153283), StringTable.GetResourceString(845448))

				panel.AddPanel(190, 60)
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1
				lines(28) = panel.AddNumberedCheckBox(144)
				panel.EndUpdate()
				lines(144) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()
				' ParseFieldValues gets TwoGroupN and is called after the linked check box, as in
				' the other cases that call it.
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)

				' The check boxes take slots 170, 90, 341, 47 and 300.
				lines(170) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox()
				lines(341) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(300) = panel.AddGroupsCheckBox() 'Insert the two stratification sub-groups

				panel.SaveCursor()
				panel.SetSize(120, 60)
				' These list items fill the same nine slots as case 702 but with different
				' captions, such as 64026, 1153318 and 127781.
				lines(20) = panel.AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(1153318), 5, 3361, 2331, 0, 0, 0) 'α
				lines(22) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0) 'Ns index table
				lines(46) = panel.AddListItem(StringTable.GetResourceString(127788), 5, 3361, 2331, 0, 0, 0) 'Table index Summary
				lines(309) = panel.AddListItem(StringTable.GetResourceString(1153329), 5, 3361, 2331, 0, 0, 0) 'D Table index
				lines(344) = panel.AddListItem(StringTable.GetResourceString(1153336), 5, 3361, 2331, 0, 0, 0) 'Power (1-Α) index 
				lines(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0) 'HR Scenarios
				lines(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0) 'Pchange index
				lines(342) = panel.AddListItem(StringTable.GetResourceString(1153343), 5, 3361, 2331, 0, 0, 0) 'Noncentrality
				lines(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				PanelBuilder.AddPlainButtons(3693, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES

				panel.AddPanel(170, 150, True)
				lines(18) = panel.AddPlotsHeader()

				panel.SaveCursor()
				panel.SetSize(120, 60)
				' Slot 21 uses caption 1153370, not the 64026 used by list item 20.
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1153370), 5, 3361, 2332, 0, 0, 0) 'α Table index Value 
				lines(310) = panel.AddListOption(StringTable.GetResourceString(1153318), 5, 3361, 2332, 0, 0, 0) 'α
				lines(311) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, 0, 0, 0) 'Ns index table
				lines(343) = panel.AddListOption(StringTable.GetResourceString(127788), 5, 3361, 2332, 0, 0, 0) 'Table index Summary
				lines(312) = panel.AddListOption(StringTable.GetResourceString(1153329), 5, 3361, 2332, 0, 0, 0) 'D
				lines(314) = panel.AddListOption(StringTable.GetResourceString(1153336), 5, 3361, 2332, 0, 0, 0) 'Power Trial
				lines(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0) 'HR Scenarios
				lines(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0) 'Noncentrality

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
				' Another SaveCursor comes before the combo grid. Six combos follow before
				' RestoreCursor, and seven after it.
				panel.SaveCursor()

				panel.SetSize(75, 160)

				lines(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151948), StringTable.GetResourceString(920955))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
				panel.RestoreCursor()
				' SetPosition gets 320 and 75, and its last value 160 repeats the SetSize above.
				panel.SetPosition(320, 75, 160)
				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153381), StringTable.GetResourceString(1153329))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153406), StringTable.GetResourceString(1153318))
				lines(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153431), StringTable.GetResourceString(64026))
				lines(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153454), StringTable.GetResourceString(1021486))
				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153477), StringTable.GetResourceString(127781))
				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153502), StringTable.GetResourceString(127788))
				lines(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153527), StringTable.GetResourceString(1153336))


			' Case 707 repeats case 706 call for call. It changes the labels at slots 88 and 89,
			' the stratification lookup (5, 1590, 3100, 230), the covariate lookup's fifth value
			' 4802, the header at slot 306 and the last group's resources and fifth values.
			Case 707
				title = StringTable.GetResourceString(889648)
				upperBound = 344
				ReDim lines(upperBound)
				panel.AddPanel(245, 270, True)

				Dim aNc_CL As String = StringTable.GetResourceString(1152608)

				Dim aNc_Ne As String = StringTable.GetResourceString(1152617)
				Dim aSource As String = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne
				lines(1) = panel.BuildSummary(0, 3686, panel.FormatList(aSource, ""), 120)
				lines(88) = panel.AddLabel(StringTable.GetResourceString(1153552), 520, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(1153571), 520, 17, 0, 1)
				lines(303) = panel.AddSectionHeader(StringTable.GetResourceString(818798))
				lines(32) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1068719), 5, 1590, 3100, "", 230) 'LOADUP table eUAT TIMES AND SURVIVAL TIMES
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 3696, 4785, StringTable.GetResourceString(1152673), 230)
				lines(8) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4786)

				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				' These four strings have new names but load the same ids as case 706, so group
				' A's text is unchanged.
				Dim aLambdaC_CL As String = StringTable.GetResourceString(919854)
				Dim aLambdaC_Ne As String = StringTable.GetResourceString(933600)
				Dim aPower_Alpha As String = StringTable.GetResourceString(933635)
				Dim aPower_B As String = StringTable.GetResourceString(933672)
				aSource = aLambdaC_CL & StringTable.GetResourceString(39637) & aLambdaC_Ne & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B
				'8C Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(118) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

				aLambdaC_CL = StringTable.GetResourceString(920022)

				aPower_Alpha = StringTable.GetResourceString(920090)
				aPower_B = StringTable.GetResourceString(920119)


				Dim aPchangeD As String = StringTable.GetResourceString(920148)
				aSource = aLambdaC_CL & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B & StringTable.GetResourceString(39637) & aPchangeD
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & aSource, 325) 'B
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				lines(324) = panel.AddSectionHeader(StringTable.GetResourceString(967014)) 'COVARIATE GROUP 
				' The lookup at slot 10 passes 4802, where case 706 passes 4789.
				lines(10) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1152690), 0, 3694, 4802, StringTable.GetResourceString(1152733), 90)
				lines(9) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152752), StringTable.GetResourceString(89536), 518, 4790)
				lines(5) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1152813), StringTable.GetResourceString(89529), 1581, 4791)
				lines(36) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1152874), StringTable.GetResourceString(957853), 1581, 4792)
				lines(306) = panel.AddSectionHeader(StringTable.GetResourceString(1153596))
				lines(31) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3683, 4801, StringTable.GetResourceString(1153077), 130)
				lines(4) = panel.AddRangeInput(Enums._RangeType.LT1, StringTable.GetResourceString(1153088), StringTable.GetResourceString(911985), 1580, 4800)
				' Fifth values 4800, 4798 and 4799 go to slots 4, 3 and 2, after the lookup above
				' took 4801.
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1153701), StringTable.GetResourceString(974092), 1563, 4798)

				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1153774), StringTable.GetResourceString(841744), 1576, 4799)
				panel.AddPanel(260, 120)

				lines(34) = panel.AddSectionHeader(StringTable.GetResourceString(845362))
				lines(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153283), StringTable.GetResourceString(845448))

				panel.AddPanel(190, 60)
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1
				' 144 again matches the slot of the linked check box that follows.
				lines(28) = panel.AddNumberedCheckBox(144)
				panel.EndUpdate()
				lines(144) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)

				lines(170) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox()
				lines(341) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(300) = panel.AddGroupsCheckBox() 'Insert the two stratification sub-groups

				panel.SaveCursor()
				panel.SetSize(120, 60)
				lines(20) = panel.AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(1153318), 5, 3361, 2331, 0, 0, 0) 'α
				lines(22) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0) 'Ns index table
				lines(46) = panel.AddListItem(StringTable.GetResourceString(127788), 5, 3361, 2331, 0, 0, 0) 'Table index Summary
				lines(309) = panel.AddListItem(StringTable.GetResourceString(1153329), 5, 3361, 2331, 0, 0, 0) 'D
				lines(344) = panel.AddListItem(StringTable.GetResourceString(1153336), 5, 3361, 2331, 0, 0, 0) 'Power (1-Α) index 
				lines(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0) 'HR Scenarios
				lines(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0) 'Pchange index
				lines(342) = panel.AddListItem(StringTable.GetResourceString(1153343), 5, 3361, 2331, 0, 0, 0) 'Noncentrality
				lines(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
				PanelBuilder.AddPlainButtons(3698, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES
				panel.AddPanel(170, 150, True)
				lines(18) = panel.AddPlotsHeader()

				panel.SaveCursor()
				panel.SetSize(120, 60)
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1153370), 5, 3361, 2332, 0, 0, 0) 'α Table index Value 
				lines(310) = panel.AddListOption(StringTable.GetResourceString(1153318), 5, 3361, 2332, 0, 0, 0) 'α
				lines(311) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, 0, 0, 0) 'Ns index table
				lines(343) = panel.AddListOption(StringTable.GetResourceString(127788), 5, 3361, 2332, 0, 0, 0) 'Table index Summary
				lines(312) = panel.AddListOption(StringTable.GetResourceString(1153329), 5, 3361, 2332, 0, 0, 0) 'D
				lines(314) = panel.AddListOption(StringTable.GetResourceString(1153336), 5, 3361, 2332, 0, 0, 0) 'Power Trial
				lines(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0) 'HR Scenarios
				lines(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0) 'Noncentrality

				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
				panel.SaveCursor()
				panel.SetSize(75, 160)
				lines(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151948), StringTable.GetResourceString(920955))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
				panel.RestoreCursor()
				panel.SetPosition(320, 75, 160)
				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153381), StringTable.GetResourceString(1153329))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153406), StringTable.GetResourceString(1153318))
				lines(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153431), StringTable.GetResourceString(64026))
				lines(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153454), StringTable.GetResourceString(1021486))
				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153477), StringTable.GetResourceString(127781))
				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153502), StringTable.GetResourceString(127788))
				lines(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153527), StringTable.GetResourceString(1153336))

			' Case 708 follows case 707 but turns the covariate inputs into Ratio_GT0 with no
			' lookup at slot 10 and no Prop01 at slot 36, and makes the first input of the last
			' group Ratio_GT0_NE1. Its last check box takes the top slot 344, it adds no list item
			' at 344, and it never writes combo slot 153.
			Case 708
				title = StringTable.GetResourceString(889648)
				upperBound = 344
				ReDim lines(upperBound)
				panel.AddPanel(245, 270, True)

				Dim aNc_CL As String = StringTable.GetResourceString(1152608)

				' The second summary piece, 1153853, differs from the 1152617 of cases 706 and
				' 707.
				Dim aNc_Ne As String = StringTable.GetResourceString(1153853)
				Dim aSource As String = aNc_CL & StringTable.GetResourceString(39637) & aNc_Ne
				lines(1) = panel.BuildSummary(0, 3686, panel.FormatList(aSource, ""), 120)
				lines(88) = panel.AddLabel(StringTable.GetResourceString(1153552), 520, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(1153571), 520, 17, 0, 1)
				lines(303) = panel.AddSectionHeader(StringTable.GetResourceString(818798))
				lines(32) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1068719), 5, 1590, 3100, "", 230) 'LOADUP table eUAT TIMES AND SURVIVAL TIMES
				lines(7) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 3696, 4785, StringTable.GetResourceString(1152673), 230)
				' The CL input passes 4809 instead of 4786.
				lines(8) = panel.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4809)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS
				Dim aLambdaC_CL As String = StringTable.GetResourceString(919854)
				Dim aLambdaC_Ne As String = StringTable.GetResourceString(933600)
				Dim aPower_Alpha As String = StringTable.GetResourceString(933635)
				Dim aPower_B As String = StringTable.GetResourceString(933672)
				aSource = aLambdaC_CL & StringTable.GetResourceString(39637) & aLambdaC_Ne & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B
				'8C Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
				lines(118) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
				' The N_GE3 field takes 1153876 as its second string instead of 2701.
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(1153876), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
				aLambdaC_CL = StringTable.GetResourceString(920022)

				aPower_Alpha = StringTable.GetResourceString(920090)
				aPower_B = StringTable.GetResourceString(920119)


				Dim aPchangeD As String = StringTable.GetResourceString(920148)
				aSource = aLambdaC_CL & StringTable.GetResourceString(39637) & aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B & StringTable.GetResourceString(39637) & aPchangeD
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & aSource, 325) 'B
				' Group B's two NGroup inputs use 32312 as their second string, unlike group A's
				' 2701.
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(32312), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(32312), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				lines(324) = panel.AddSectionHeader(StringTable.GetResourceString(967014)) 'COVARIATE GROUP 
				' The covariate inputs here are Ratio_GT0 with fifth values 4807 and 4808, and no
				' lookup at slot 10 precedes them.
				lines(9) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1152752), StringTable.GetResourceString(957853), 518, 4807) 'Doubling rate (Primary) >0
				lines(5) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1153885), StringTable.GetResourceString(1057540), 1581, 4808) 'UAT Treatment(BARD) Effect>0
				lines(306) = panel.AddSectionHeader(StringTable.GetResourceString(1153946))
				' This lookup passes 1134720, 3699 and 4803. The three inputs after it take 4804,
				' 4805 and 4806 in call order.
				lines(31) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1134720), 0, 3699, 4803, StringTable.GetResourceString(1153077), 130)
				lines(4) = panel.AddRangeInput(Enums._RangeType.Ratio_GT0_NE1, StringTable.GetResourceString(989141), StringTable.GetResourceString(89536), 1580, 4804)
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1154023), StringTable.GetResourceString(841744), 1563, 4805)
				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1154100), StringTable.GetResourceString(89536), 1576, 4806)
				panel.AddPanel(260, 120)
				lines(34) = panel.AddSectionHeader(StringTable.GetResourceString(845362))
				lines(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153283), StringTable.GetResourceString(845448))

				panel.AddPanel(190, 60)
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1
				lines(28) = panel.AddNumberedCheckBox(144)
				panel.EndUpdate()
				lines(144) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)

				lines(170) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox()
				' The last check box takes 344, the top slot. In cases 706 and 707 that slot holds
				' a list item, which this case does not add.
				lines(344) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(300) = panel.AddGroupsCheckBox() 'Insert the two stratification sub-groups

				panel.SaveCursor()
				panel.SetSize(120, 60)
				lines(20) = panel.AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(1153318), 5, 3361, 2331, 0, 0, 0) 'α
				lines(22) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0) 'Ns index table
				lines(46) = panel.AddListItem(StringTable.GetResourceString(127788), 5, 3361, 2331, 0, 0, 0) 'Table index Summary
				' The D list item uses 1054164 instead of 1153329, and the matching list option
				' and combo below do the same.
				lines(309) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, 0, 0, 0) 'D
				lines(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0) 'HR Scenarios
				lines(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0) 'Pchange index
				lines(342) = panel.AddListItem(StringTable.GetResourceString(1153343), 5, 3361, 2331, 0, 0, 0) 'Noncentrality
				lines(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
				PanelBuilder.AddPlainButtons(3701, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES
				panel.AddPanel(170, 150, True)
				lines(18) = panel.AddPlotsHeader()

				panel.SaveCursor()
				panel.SetSize(120, 60)
				lines(21) = panel.AddListOption(StringTable.GetResourceString(1153370), 5, 3361, 2332, 0, 0, 0) 'α Table index Value 
				lines(310) = panel.AddListOption(StringTable.GetResourceString(1153318), 5, 3361, 2332, 0, 0, 0) 'α
				lines(311) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, 0, 0, 0) 'Ns index table
				lines(343) = panel.AddListOption(StringTable.GetResourceString(127788), 5, 3361, 2332, 0, 0, 0) 'Table index Summary
				lines(312) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, 0, 0, 0) 'D
				lines(314) = panel.AddListOption(StringTable.GetResourceString(1153336), 5, 3361, 2332, 0, 0, 0) 'Power Trial
				lines(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0) 'HR Scenarios
				lines(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0) 'Noncentrality
				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				panel.SaveCursor()
				panel.SetSize(75, 160)
				lines(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1151948), StringTable.GetResourceString(920955))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
				panel.RestoreCursor()
				panel.SetPosition(320, 75, 160)
				' The second combo group has six combos. Slot 153, written in cases 706 and 707,
				' is never set here and stays Nothing.
				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1154183), StringTable.GetResourceString(1054164))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153406), StringTable.GetResourceString(1153318))
				lines(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153431), StringTable.GetResourceString(64026))
				lines(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153454), StringTable.GetResourceString(1021486))
				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153477), StringTable.GetResourceString(127781))
				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153502), StringTable.GetResourceString(127788))

			' Case 709 has a tabulated-value lookup with notes as in case 703, a load-from-run
			' lookup at slot 143, groups A and B, and a lookup group of five inputs. The one-combo
			' panel and the check-box panel follow, then buttons with a PassSectionWriter and a
			' plots panel whose twelve combos follow one SetSize.
			Case 709
				title = StringTable.GetResourceString(889648)

				' 350 is the highest slot this case writes, by AddLastCheckBox, so the array has
				' 351 elements.
				upperBound = 350
				ReDim lines(upperBound)
				panel.AddPanel(255, 270, True)

				Dim aPower_Alpha As String = StringTable.GetResourceString(954997)
				Dim aPower_B As String = StringTable.GetResourceString(955016)
				Dim aPchangeD As String = StringTable.GetResourceString(955070)
				' The summary joins three pieces with two copies of the resource 39637 text. The
				' same variable names are loaded with other resource ids below.
				Dim aSource As String = aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B & StringTable.GetResourceString(39637) & aPchangeD
				lines(1) = panel.BuildSummary(1, 3703, panel.FormatList(aSource, ""), 120)
				lines(88) = panel.AddLabel(StringTable.GetResourceString(1154208), 550, -3, 0, 1)
				lines(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
				lines(218) = panel.AddSectionHeader(StringTable.GetResourceString(942722)) 'LOAD TABULATED VALUES
				' This is the same lookup as case 703's slot 30, but with 1 as the third argument.
				lines(30) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180) 'LOOK UP (mortality data)
				lines(304) = panel.AddNote(StringTable.GetResourceString(954069)) 'NOTES:
				' The slot 170 combo matches case 703 except for its second string, 2740. The
				' first check box moves to slot 179, so 170 keeps this string.
				lines(170) = panel.AddComboOption(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
				lines(174) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)

				lines(175) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)

				lines(294) = panel.AddSectionHeader(StringTable.GetResourceString(177716)) 'INPUT FROM A PASS REPORT DOCUMENT
				' The load-from-run lookup goes to slot 143 and passes 2, 927, 4562 and 230. Cases
				' 700, 702 and 703 put theirs in slot 7.
				lines(143) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 2, 927, 4562, "", 230) 'Load from Run
				lines(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586)) 'RANGES
				lines(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678)) 'N, ALPHA AND POWER
				lines(9) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
				' Alpha takes 883338 as its second string instead of 841744; its numbers match the
				' other cases.
				lines(8) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
				lines(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357)) 'COMPUTED OR AUTOPOPULATE OPTIONS

				aPower_Alpha = StringTable.GetResourceString(939312)
				aPower_B = StringTable.GetResourceString(939357)
				Dim aVariability As String = StringTable.GetResourceString(933635)
				Dim aVariability3 As String = StringTable.GetResourceString(939388)
				' Group A's text uses the same four resource ids that case 703 used for its group
				' A.
				aSource = aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B & StringTable.GetResourceString(39637) & aVariability & StringTable.GetResourceString(39637) & aVariability3
				'8C Group is always first and >1
				lines(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & aSource, 325) 'A
				' The NGroup inputs take 32332 as their second string, and the allocation ratio
				' goes to slot 4 with 89550, as in case 703.
				lines(6) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(32332), 1794, 3282)
				lines(317) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(32332), 1794, 1064)
				lines(117) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(32332), 1794, 3284)
				lines(4) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
				lines(329) = panel.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(1154231), 1794, 3288)
				lines(330) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

				aPower_Alpha = StringTable.GetResourceString(920022)
				aPower_B = StringTable.GetResourceString(920061)
				aVariability = StringTable.GetResourceString(920090)
				aVariability3 = StringTable.GetResourceString(920119)

				Dim aPchangeD2 As String = StringTable.GetResourceString(920148)
				' Group B joins five pieces with four copies of the resource 39637 text, using the
				' same ids as case 703's group B.
				aSource = aPower_Alpha & StringTable.GetResourceString(39637) & aPower_B & StringTable.GetResourceString(39637) & aVariability & StringTable.GetResourceString(39637) & aVariability3 & StringTable.GetResourceString(39637) & aPchangeD2
				'8C Group is always first and >1
				lines(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & aSource, 325) 'B
				lines(320) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(32332), 1794, 1064)
				lines(321) = panel.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(32332), 1794, 3284)
				lines(322) = panel.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
				lines(328) = panel.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
				' The header at slot 296 uses resource 1152939. The lookup and five inputs after
				' it use fifth values 4563 to 4568, not in call order: the lookup takes 4568.
				lines(296) = panel.AddSectionHeader(StringTable.GetResourceString(1152939))

				lines(31) = panel.AddLookupButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3702, 4568, StringTable.GetResourceString(1154240), 180)
				lines(3) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1154271), StringTable.GetResourceString(974092), 1563, 4565) 'Prop1
				lines(5) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1154348), StringTable.GetResourceString(1154415), 1563, 4563) 'TREAMENT EFFECT TIMES
				' Two LT1 inputs go to slots 162 and 123. Slot 162 holds the first check box in
				' cases 701, 704 and 705 but is free here because this case uses 179.
				lines(162) = panel.AddRangeInput(Enums._RangeType.LT1, StringTable.GetResourceString(1154424), StringTable.GetResourceString(879719), 444, 4564)
				lines(123) = panel.AddRangeInput(Enums._RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(911985), 252, 4567)
				lines(2) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1153208), StringTable.GetResourceString(841744), 336, 4566)
				panel.AddPanel(260, 120)
				lines(34) = panel.AddSectionHeader(StringTable.GetResourceString(845362))
				lines(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1153283), StringTable.GetResourceString(845448))
				' The check-box panel opens with 110 and 60.
				panel.AddPanel(110, 60)
				lines(297) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
				lines(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032) '<=0<1
				lines(28) = panel.AddNumberedCheckBox(112)
				panel.EndUpdate()
				lines(112) = panel.AddLinkedCheckBox()
				panel.BeginUpdate()
				PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, lines, panel)

				' The first check box goes to 179 and the last to 350, the top slot.
				lines(179) = panel.AddFirstCheckBox()
				lines(90) = panel.AddThirdCheckBox()
				lines(350) = panel.AddLastCheckBox()
				lines(47) = panel.AddSecondCheckBox()
				lines(301) = panel.AddGroupsCheckBox() 'Groups A and B

				' No SaveCursor or SetSize comes before these list items, as in case 703.
				lines(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0) 'N
				lines(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0) 'a
				lines(22) = panel.AddListItem(StringTable.GetResourceString(1154556), 5, 3361, 2331, 0, 0, 0) 'HR
				lines(46) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0) 'Lookup table summary
				' Second arguments 3 and 2 here are the only values other than 1, 5 and 6 passed
				' to list items in this file.
				lines(344) = panel.AddListItem(StringTable.GetResourceString(842028), 3, 3361, 2331, 0, 0, 0) 'Pchange
				lines(331) = panel.AddListItem(StringTable.GetResourceString(877439), 2, 3361, 2331, 0, 0, 0) 'Pchange  
				lines(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0) 'Noncentrality table summary

				lines(302) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
				lines(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				Dim aSize As New PanelBuilder.PassSectionWriter
				aSize.CaptionId29 = 56
				aSize.CaptionId30 = 57
				' AddPlainButtons gets the writer, 3708, 150 and Code1.
				PanelBuilder.AddPlainButtons(3708, aSize, lines, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1) 'SOCRATES


				panel.AddPanel(110, 60)
				lines(18) = panel.AddPlotsHeader()
				lines(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0) 'N
				lines(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0) 'a
				lines(311) = panel.AddListOption(StringTable.GetResourceString(1154556), 5, 3361, 2332, 0, 0, 0) 'HR
				lines(312) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0) 'Lookup table summary
				' Slot 339 uses 842028, the caption of list item 344, and slot 340 uses 877439,
				' the caption of list item 331.
				lines(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0) 'Pchange
				lines(340) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0) 'Noncent
				lines(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

				' One SaveCursor and SetSize(80, 140) cover all twelve combos, and no
				' RestoreCursor or SetPosition follows in this case.
				panel.SaveCursor()
				panel.SetSize(80, 140)

				lines(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
				lines(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
				lines(336) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
				lines(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
				lines(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
				lines(337) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
				lines(338) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
				lines(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1154606), StringTable.GetResourceString(1154633))
				lines(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1154642), StringTable.GetResourceString(1154669))

				lines(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1154678), StringTable.GetResourceString(870435))
				lines(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1154707), StringTable.GetResourceString(870473))

				' The last combo, at slot 158, repeats resources 868862 and 127788, which case 703
				' uses for slot 152.
				lines(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))


		End Select


	End Sub
End Module
