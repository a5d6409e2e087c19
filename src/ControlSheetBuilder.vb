' Builds one control sheet layout chosen by a department code and returns it through ByRef
' outputs: a title, an upper bound and a string array holding the result of every builder call.
' Six codes are handled. Each branch makes the same sequence of calls on the shared PanelContext:
' a summary panel, headed sections of range boxes, an options panel with check boxes and a list
' view, two columns of result list items, a notes panel with matching list options, and two
' columns of combo controls. Each call's return value goes into a fixed slot of V, and most slot
' numbers mean the same call in every branch. ParseFieldValues and AddPlainButtons are handed V
' partway through, so they see only the slots filled before them.
Option Strict Off
Option Explicit On
Imports Pass2023.Enums
''' <summary>
''' The module keeps no module-level state, so each call depends only on its arguments and on what
''' the PanelContext and StringTable return.
''' </summary>
Module ControlSheetBuilder

	''' <summary>
	''' dept selects the layout. Title, NV and V are written back to the caller through ByRef. state
	''' receives every Add call and is also passed to ParseFieldValues and AddPlainButtons. Any
	''' handled code discards the caller's previous V contents. Any other code makes no calls and
	''' leaves all three outputs as they were.
	''' </summary>
	Public Sub BuildControlSheet(ByRef dept As Integer, ByRef Title As String, ByRef NV As Integer, ByRef V() As String, ByRef state As PanelBuilder.PanelContext)
		' In VB.NET a Dim list that ends in a single As clause gives that type to every name, so
		' tv through tv3 are all String. tv holds each joined list and tv1 to tv5 hold its parts.
		' They are overwritten before every join, so no value carries from one section to the
		' next.
		Dim tv, tv1, tv2, tv3 As String
		Dim tv4 As String
		Dim tv5 As String

		' Only 600, 605, 606, 607, 608 and 609 have branches. With no Case Else, any other code
		' leaves Title, NV and V exactly as the caller passed them, including a V that is still
		' Nothing.
		Select Case dept
			Case 600

				' All six branches use the same title resource. Only the controls and their
				' arguments differ between codes.
				Title = StringTable.GetResourceString(878039)
				' NV is both the value reported to the caller and the array bound used next. 342
				' is the highest slot any branch writes (V(342) from AddExtraCheckBox). With NV
				' below 342 that assignment would throw IndexOutOfRangeException; a higher NV only
				' adds slots left as Nothing.
				NV = 342
				' ReDim without Preserve makes a new String array of NV+1 = 343 elements, indices
				' 0 to 342, all Nothing. V(0) and every slot a branch does not assign stay
				' Nothing, so anything reading V sees gaps that differ from code to code.
				ReDim V(NV)

				' The first panel's first argument varies by branch: 235 here and in 609, 210 in
				' 605 and 606, 230 in 607 and 212 in 608. The 270 and True are the same in all six
				' branches.
				Call state.AddPanel(235, 270, True)

				tv1 = StringTable.GetResourceString(1116519)
				tv2 = StringTable.GetResourceString(1116546)
				' Resource 39637 goes between each pair of parts. With two parts the result is
				' tv1, separator, tv2, so there is one separator. The joined text goes through
				' FormatList before BuildSummary receives it.
				tv = tv1 & StringTable.GetResourceString(39637) & tv2

				' The summary control fills V(1) in every branch with the same 1, 3006 and 160
				' arguments. Only the list text changes: 600 and 609 use parts 1116519 and
				' 1116546, and 605 to 608 use 1118451 and 1118462.
				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				' V(88) and V(89) differ only in their resource and in the third argument (-3
				' against 17). Both calls are identical in all six branches.
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				' Only 600 and 609 assign V(303). Branch 609 also places V(302) and the V(14) list
				' control before it. Branches 605 and 606 have those two without V(303), and 607
				' and 608 have none of the three.
				V(303) = state.AddHeading(StringTable.GetResourceString(277655))
				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				' The power and alpha range boxes take identical arguments in every branch, so any
				' change here must be copied into all six Case blocks.
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)
				' Four parts joined by three separators: tv1, sep, tv2, sep, tv3, sep, tv4. The
				' result is the item text for the V(313) list control on the next line.
				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				' First of two grouped list controls, used only in 600 and 609. The four range
				' boxes V(6), V(317), V(117) and V(118) follow directly under it.
				V(313) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, tv, 340)
				' In 600 and 609 V(6) passes label 1116019 and 4203. Branches 605 to 608 have no
				' list control here, and V(6) is a single NGroup box with label 841969 and 4279.
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
				V(317) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
				V(117) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
				V(118) = state.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)

				' The N_GE3 box V(329) and the Percent box V(330) are built only in 600 and 609,
				' so both slots stay Nothing in the other four branches.
				V(329) = state.AddRangeBox(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
				V(330) = state.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)
				' Five parts need four separators: tv1, sep, tv2, sep, tv3, sep, tv4, sep, tv5.
				' The result is the item text for the second list control V(323) below.
				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5
				' The second list control has the same label resource as V(313) but its own 3021
				' and 4202. It owns the range boxes V(320), V(321), V(322) and V(328) that follow.
				V(323) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, tv, 340)
				' V(320) and V(321) repeat the label and numeric arguments of V(317) and V(117).
				' V(322) and V(328) differ from V(118) and V(330) only in their last argument
				' (4206 and 4207).
				V(320) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
				V(321) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
				V(322) = state.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
				V(328) = state.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

				' V(4) passes label 1116296 and 4184 only here. Branches 605 to 608 pass 1083436
				' and 4185. Branch 609 never assigns V(4), so that slot is Nothing there.
				V(4) = state.AddRangeBox(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1116296), StringTable.GetResourceString(9731), 1794, 4184)

				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))
				' V(2) changes type by branch: Ratio_LT1 here and in 608, Ratio_GT0 with label
				' 1115881 in 606, Ratio_GT1 with label 1115686 in 607. Branches 605 and 609 leave
				' V(2) as Nothing.
				V(2) = state.AddRangeBox(_RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(911985), 960, 4277)
				' V(5) always uses label 1115631. Its last argument is 4276 in 600, 607 and 608,
				' 4271 in 605 and 606, and 4274 in 609.
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4276)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				' V(3) under heading V(297) uses identical arguments in all six branches,
				' including 961 where V(5) and V(7) use 959.
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				' Only in this branch do V(7) and V(30) pass unit resource 89536. All other
				' branches pass 89543 for both.
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89536), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89536), 959, 4262)

				V(295) = state.AddSubHeading(StringTable.GetResourceString(1118005))
				' The correlation box V(31) under V(295) appears only in 600 and 609. Here it
				' passes 867734 and 4244. Branch 609 passes 89543 and 4278.
				V(31) = state.AddRangeBox(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(867734), 959, 4244)

				' The second panel is 185, 60 in every branch. This is the only AddPanel call made
				' without the third True argument.
				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				' The check box V(11) has the same label, 1 and 1032 in all branches.
				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				' The 144 passed here equals the slot that AddListView fills two statements later,
				' and this call is identical in all six branches.
				V(28) = state.AddNumberedCheckBox(144)

				' Every branch keeps this order: EndUpdate, AddListView into V(144), BeginUpdate,
				' then ParseFieldValues. Moving ParseFieldValues above AddListView would hand it V
				' with V(144) still Nothing.
				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				' ParseFieldValues gets TwoGroupN in every branch, even though the controls built
				' so far differ by code. When it runs, only the slots assigned above are filled;
				' V(161), V(90), V(342), V(47), V(300) and every list and combo slot below are
				' still Nothing.
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				' The check boxes are built in the order First, Third, Extra, Second. The slots
				' follow no numeric order: 161, 90, 342, 47.
				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				' V(342) is the highest slot written anywhere, which is why NV is set to 342 and V
				' is sized to match.
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				' Each branch has matched SaveCursor and RestoreCursor pairs, and every SaveCursor
				' is closed before the next one opens. Controls added between SaveCursor and the
				' following SetPosition form the first column of a block; those after SetPosition
				' form the second.
				Call state.SaveCursor()

				' SetSize(65, 60) comes before both the result list items and the later list
				' options, in every branch.
				Call state.SetSize(65, 60)

				' All result list items pass 5, 3361, 2331 and three zeros; only the label
				' changes. The list options further down repeat the same calls with 2332 in place
				' of 2331.
				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				V(307) = state.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
				' The first column of items differs by branch. Here it has five (20, 308, 307,
				' 316, 327). Branch 605 has three (20, 308, 316), 606 to 608 have four (adding
				' 307), and 609 has four (adding 327).
				V(327) = state.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				' The second argument is 140 where the column below holds five items (600 and 609)
				' and 60 where it holds three (605 to 608). The 210 and the final 60 do not
				' change.
				Call state.SetPosition(210, 140, 60)

				' V(145) and V(331) are filled only in 600 and 609. Every branch fills V(324),
				' V(325) and V(326).
				V(145) = state.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
				V(331) = state.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				' The text box V(13) has identical arguments in all six branches and is the last
				' control built before AddPlainButtons.
				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' The first argument varies by branch: 3054 here, 3062 in 605, 3059 in 606 to 608,
				' and 3064 in 609. Because this runs before the notes panel, V(290) and all later
				' list option and combo slots are still Nothing when it receives V.
				Call PanelBuilder.AddPlainButtons(3054, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				' The third panel is 170, 150, True in every branch. The notes box V(290) is its
				' first control.
				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				' Each list option matches a result list item with the same label: V(21) and
				' V(20), V(310) and V(308), V(314) and V(307), V(315) and V(316), V(319) and
				' V(327), V(339) and V(145), V(340) and V(331), V(311) and V(324), V(312) and
				' V(325), V(318) and V(326). Adding or removing one side without the other breaks
				' this pairing.
				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				V(314) = state.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				V(319) = state.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
				' In 600 and 609 RestoreCursor runs directly after the first column. In 605 to 608
				' it comes between PushState(True) and PopState(True), which bracket the second
				' column.
				Call state.RestoreCursor()

				' As with the result items, 140 goes with a five-option second column, and 60 in
				' 605 to 608 goes with three.
				Call state.SetPosition(210, 140, 60)
				V(339) = state.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
				V(340) = state.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

				' V(19) heads the combo section in every branch. It is assigned after the list
				' option block closes, so the combo block's SaveCursor starts a new pair.
				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				' SetSize(70, 140) comes before every combo block. It swaps the 60 and 140 order
				' of the second combo column's SetPosition(300, 60, 140).
				Call state.SetSize(70, 140)

				' Every combo passes ComboBox2 and 1132. Only the label, the second resource and
				' the fourth argument change. V(150), V(336), V(155) and V(159) are identical in
				' all branches.
				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

				' V(337) and V(338) are built only in 600 and 609. In the other branches the first
				' combo column ends with V(155) and V(159).
				V(337) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
				V(338) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				' The second combo column starts at the same position in all six branches.
				Call state.SetPosition(300, 60, 140)
				' V(151) is built in 600, 606, 607 and 608. Branches 605 and 609 leave it Nothing.
				V(151) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
				' V(162) is built only in 600 and 609. V(153) on the next line is built in every
				' branch except 609.
				V(162) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
				V(153) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

			' Same title, bound and array size as 600. Compared with 600 this branch replaces the
			' two grouped list controls with a single V(6) box and adds the V(302)/V(14) list. It
			' drops V(2), V(303), V(329), V(330), V(31), V(307), V(327), V(145), V(331), V(337),
			' V(338), V(151) and V(162) and their paired options.
			Case 605

				Title = StringTable.GetResourceString(878039)
				NV = 342
				ReDim V(NV)

				' The first argument here is 210, as in 606. The other branches use other values
				' with the same 270 and True.
				Call state.AddPanel(210, 270, True)
				tv1 = StringTable.GetResourceString(1118451)
				tv2 = StringTable.GetResourceString(1118462)
				' The summary parts 1118451 and 1118462 are shared by 605 to 608. They give the
				' same one-separator join as in 600.
				tv = tv1 & StringTable.GetResourceString(39637) & tv2

				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				V(302) = state.AddHeading(StringTable.GetResourceString(977105))

				' Unlike the grouped lists, this list control gets an empty item string and 240 in
				' the last argument. The numbers before it are 3056 and 4269 here, 3053 and 4269
				' in 606, and 3056 and 4273 in 609.
				V(14) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3056, 4269, "", 240)
				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				' This single NGroup box takes the place of the whole grouped list section used in
				' 600 and 609.
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5

				' V(4) uses label 1083436 and 4185 here and in 606 to 608.
				V(4) = state.AddRangeBox(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))

				' V(5) ends with 4271 here. This branch assigns no V(2) before it, so V(2) stays
				' Nothing.
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4271)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				' V(7) and V(30) pass unit 89543 here, unlike the 89536 used in 600.
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

				' From this panel through V(13) the calls match 600 except for the shorter result
				' item columns below.
				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				V(28) = state.AddNumberedCheckBox(144)

				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				' TwoGroupN is passed here as in every other branch, with a V that lacks the slots
				' this branch does not fill.
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				' The first column has three items, with no V(307) or V(327).
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				' 60 rather than 140 goes with the three-item second column that follows.
				Call state.SetPosition(210, 60, 60)

				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' The button code here is 3062, which is shared with no other branch.
				Call PanelBuilder.AddPlainButtons(3062, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				' PushState(True) is called after the first option column and before
				' RestoreCursor. PopState(True) closes it after the second column, before V(19)
				' and the next SaveCursor. Keep the two calls paired and in this position.
				Call state.PushState(True)
				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
				' Closes the bracket opened by PushState(True) before the combo section starts.
				Call state.PopState(True)
				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				Call state.SetSize(70, 140)

				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				' V(157) and V(158) use the 1118473/3061 and 1118485/3062 pairs shared by 605 to
				' 608.
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				Call state.SetPosition(300, 60, 140)

				' This second combo column starts at V(160) with no V(151), and it has no V(162).
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
				V(153) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

			' Same as 605 except: the list control passes 3053, V(2) is a Ratio_GT0 box, V(307)
			' and V(314) are added, the button code is 3059, and V(151) is built.
			Case 606

				Title = StringTable.GetResourceString(878039)
				NV = 342
				ReDim V(NV)

				Call state.AddPanel(210, 270, True)

				tv1 = StringTable.GetResourceString(1118451)
				tv2 = StringTable.GetResourceString(1118462)
				tv = tv1 & StringTable.GetResourceString(39637) & tv2
				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				V(302) = state.AddHeading(StringTable.GetResourceString(977105))

				' Only the fourth argument, 3053, differs from the V(14) call in 605.
				V(14) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3053, 4269, "", 240)
				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5

				V(4) = state.AddRangeBox(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))
				' Ratio_GT0 with label 1115881, unit 990384 and 4270. This is the only branch
				' where V(2) has these arguments.
				V(2) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4270)
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4271)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				V(28) = state.AddNumberedCheckBox(144)

				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				' V(307) makes a four-item first column, matched by V(314) in the option block
				' below.
				V(307) = state.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' 606, 607 and 608 share button code 3059.
				Call PanelBuilder.AddPlainButtons(3059, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				' V(314) pairs with V(307) above. The following PushState/PopState bracket is the
				' same as in 605.
				V(314) = state.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				Call state.PushState(True)
				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
				Call state.PopState(True)
				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				Call state.SetSize(70, 140)

				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				Call state.SetPosition(300, 60, 140)
				' V(151) is built here, unlike in 605.
				V(151) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)

				V(153) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

			' Matches 606 except: the first panel is 230, there is no V(302) or V(14) list, V(2)
			' is Ratio_GT1, and V(5) ends with 4276.
			Case 607

				Title = StringTable.GetResourceString(878039)
				NV = 342
				ReDim V(NV)

				' 230 is used only in this branch.
				Call state.AddPanel(230, 270, True)

				tv1 = StringTable.GetResourceString(1118451)
				tv2 = StringTable.GetResourceString(1118462)
				tv = tv1 & StringTable.GetResourceString(39637) & tv2
				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				' With no V(302) or V(14), the section headings start directly at V(304).
				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5

				V(4) = state.AddRangeBox(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))
				' Ratio_GT1 with label 1115686, unit 871349 and 4275. It appears only in this
				' branch.
				V(2) = state.AddRangeBox(_RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(871349), 960, 4275)
				' V(5) ends with 4276 here, as in 600 and 608.
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4276)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				V(28) = state.AddNumberedCheckBox(144)

				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				V(307) = state.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' Same button code as 606 and 608.
				Call PanelBuilder.AddPlainButtons(3059, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				V(314) = state.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				' Same PushState/PopState bracket around the second option column as in 605 and
				' 606.
				Call state.PushState(True)
				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
				Call state.PopState(True)
				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				Call state.SetSize(70, 140)

				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				Call state.SetPosition(300, 60, 140)
				V(151) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
				V(153) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

			' Matches 607 except for the first panel's 212 and a V(2) that repeats 600's Ratio_LT1
			' arguments.
			Case 608

				Title = StringTable.GetResourceString(878039)
				NV = 342
				ReDim V(NV)

				' 212 is used only in this branch.
				Call state.AddPanel(212, 270, True)

				tv1 = StringTable.GetResourceString(1118451)
				tv2 = StringTable.GetResourceString(1118462)
				tv = tv1 & StringTable.GetResourceString(39637) & tv2
				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5

				V(4) = state.AddRangeBox(_RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))
				' Ratio_LT1 with label 1115759, unit 911985 and 4277, identical to the V(2) call
				' in 600.
				V(2) = state.AddRangeBox(_RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(911985), 960, 4277)
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4276)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				V(28) = state.AddNumberedCheckBox(144)

				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				V(307) = state.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' Same button code 3059 as 606 and 607.
				Call PanelBuilder.AddPlainButtons(3059, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				V(314) = state.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				Call state.PushState(True)
				Call state.RestoreCursor()

				Call state.SetPosition(210, 60, 60)

				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
				Call state.PopState(True)
				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				Call state.SetSize(70, 140)

				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				Call state.SetPosition(300, 60, 140)
				V(151) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
				V(153) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

			' Follows 600's layout with these changes: V(302) and V(14) come before V(303), there
			' is no V(4) or V(2), V(5) ends with 4274, and V(31) passes 89543 and 4278. V(307),
			' V(314), V(151) and V(153) are not built, and the button code is 3064.
			Case 609

				Title = StringTable.GetResourceString(878039)
				NV = 342
				ReDim V(NV)

				' 235 here is the same as in 600. The summary parts also match 600's.
				Call state.AddPanel(235, 270, True)
				tv1 = StringTable.GetResourceString(1116519)
				tv2 = StringTable.GetResourceString(1116546)
				tv = tv1 & StringTable.GetResourceString(39637) & tv2

				V(1) = state.BuildSummary(1, 3006, state.FormatList(tv, ""), 160)
				V(88) = state.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
				V(89) = state.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

				V(302) = state.AddHeading(StringTable.GetResourceString(977105))

				' This list control ends with 4273, where 605 and 606 pass 4269.
				V(14) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3056, 4273, "", 240)

				V(303) = state.AddHeading(StringTable.GetResourceString(277655))
				V(304) = state.AddHeading(StringTable.GetResourceString(247586))

				V(292) = state.AddHeading(StringTable.GetResourceString(841678))
				V(9) = state.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'power
				V(8) = state.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199) 'Alpha

				V(293) = state.AddHeading(StringTable.GetResourceString(301357))
				tv1 = StringTable.GetResourceString(919854)
				tv2 = StringTable.GetResourceString(933600)
				tv3 = StringTable.GetResourceString(933635)
				tv4 = StringTable.GetResourceString(933672)

				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4
				' The grouped list sections from here to V(328) repeat 600 call for call.
				V(313) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, tv, 340)
				V(6) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
				V(317) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
				V(117) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
				V(118) = state.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)

				V(329) = state.AddRangeBox(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
				V(330) = state.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)

				tv1 = StringTable.GetResourceString(920022)
				tv2 = StringTable.GetResourceString(920061)
				tv3 = StringTable.GetResourceString(920090)
				tv4 = StringTable.GetResourceString(920119)
				tv5 = StringTable.GetResourceString(920148)
				tv = tv1 & StringTable.GetResourceString(39637) & tv2 & StringTable.GetResourceString(39637) & tv3 & StringTable.GetResourceString(39637) & tv4 & StringTable.GetResourceString(39637) & tv5
				V(323) = state.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, tv, 340)
				V(320) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
				V(321) = state.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
				V(322) = state.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
				V(328) = state.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

				' No V(4) sits between the group section and V(305), so V(4) is Nothing in this
				' branch.
				V(305) = state.AddHeading(StringTable.GetResourceString(824698))
				V(294) = state.AddSubHeading(StringTable.GetResourceString(1118282))

				' V(5) ends with 4274, a value no other branch uses, and no V(2) precedes it.
				V(5) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4274)

				V(297) = state.AddSubHeading(StringTable.GetResourceString(1118353))
				V(3) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)

				V(298) = state.AddSubHeading(StringTable.GetResourceString(825446))
				V(7) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)

				V(30) = state.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
				V(295) = state.AddSubHeading(StringTable.GetResourceString(1118005))

				' The correlation box passes unit 89543 and 4278 here, against 867734 and 4244 in
				' 600.
				V(31) = state.AddRangeBox(_RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4278)

				Call state.AddPanel(185, 60)

				V(296) = state.AddHeading(StringTable.GetResourceString(845779))

				V(11) = state.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

				V(28) = state.AddNumberedCheckBox(144)

				Call state.EndUpdate()

				V(144) = state.AddListView()
				Call state.BeginUpdate()
				Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, V, state)

				V(161) = state.AddFirstCheckBox()

				V(90) = state.AddThirdCheckBox()
				V(342) = state.AddExtraCheckBox()

				V(47) = state.AddSecondCheckBox()
				V(300) = state.AddResultsStats()
				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(20) = state.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
				V(308) = state.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
				' The first column has four items, with V(327) and without V(307). The second
				' column keeps V(145) and V(331), so SetPosition uses 140.
				V(316) = state.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
				V(327) = state.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)

				Call state.RestoreCursor()

				Call state.SetPosition(210, 140, 60)

				V(145) = state.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
				V(331) = state.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
				V(324) = state.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
				V(325) = state.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
				V(326) = state.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)

				V(301) = state.AddHeading(StringTable.GetResourceString(846160))

				V(13) = state.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

				' Button code 3064 is used only in this branch.
				Call PanelBuilder.AddPlainButtons(3064, V, state, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

				Call state.AddPanel(170, 150, True)

				V(290) = state.AddNotesBox()

				Call state.SaveCursor()

				Call state.SetSize(65, 60)

				V(21) = state.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
				V(310) = state.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
				V(315) = state.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
				' V(319) pairs with V(327). As in 600, there is no PushState/PopState around the
				' second option column.
				V(319) = state.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
				Call state.RestoreCursor()

				Call state.SetPosition(210, 140, 60)
				V(339) = state.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
				V(340) = state.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
				V(311) = state.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
				V(312) = state.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
				V(318) = state.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)

				V(19) = state.AddHeading(StringTable.GetResourceString(846438))

				Call state.SaveCursor()

				Call state.SetSize(70, 140)

				V(150) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)

				V(336) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
				' V(157) and V(158) use the 600 arguments here, and V(337) and V(338) follow as in
				' 600.
				V(157) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
				V(158) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

				V(337) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
				V(338) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)

				V(155) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
				V(159) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

				Call state.RestoreCursor()

				Call state.SetPosition(300, 60, 140)
				' The second combo column starts at V(160) without V(151). It ends with V(162) and
				' never builds V(153), so V(153) is Nothing only in this branch.
				V(160) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
				V(152) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
				V(154) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
				V(156) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
				V(162) = state.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
		End Select
	End Sub

End Module
