Imports Pass2023.Enums

''' <summary>
''' This module keeps no fields of its own. Everything goes in and out through the ByRef arguments
''' and the cP panel context.
''' </summary>
Module DialogLayouts
    ''' <summary>
    ''' Lays out the dialog for the procedure picked by iMenu. On return, sTitle holds the title and
    ''' iTotalOutputs the top index of sOutput. sOutput holds one string per control slot, indexed
    ''' by slot number, not by the order the controls are added. sOutput must stay ByRef: ReDim on a
    ''' ByVal parameter would leave the caller holding its old array.
    ''' </summary>
    Public Sub BuildControlLayout(ByRef iMenu As Integer, ByRef sTitle As String, ByRef iTotalOutputs As Integer, ByRef sOutput() As String, ByRef cP As PanelBuilder.PanelContext)

        ' The cases are not in numeric order (482 comes after 487). Select Case matches by value,
        ' so their place in the list does not matter. Each iMenu value appears once. A second Case
        ' with the same value would never run, because only the first match executes.
        Select Case iMenu
            ' Case 474 builds the same dialog with a few changes, listed at its Case line. Compare
            ' the two before changing either.
            Case 449
                ' Every case sets the same title id, 878039.
                sTitle = StringTable.GetResourceString(878039)

                ' VB array bounds are inclusive, so 200 is itself a valid index and the extra
                ' option below is stored there. A slot number above this value makes its
                ' assignment throw IndexOutOfRangeException.
                iTotalOutputs = 200

                ' ReDim without Preserve drops whatever array the caller passed and builds a new
                ' one of 201 entries, indices 0 to 200, all Nothing. Every write to sOutput has to
                ' come after this line, including any AddSmallButtons makes further down, or it is
                ' lost. Slot 0 is never assigned in any case, and any slot a case skips stays
                ' Nothing.
                ReDim sOutput(iTotalOutputs)

                ' Only the first panel of each case passes True as the third argument. This first
                ' panel uses 255 in cases 449 and 474 and 260 in all the others.
                cP.AddPanel(255, 270, True)
                ' The first argument, 1, is the same as the slot this call fills.
                sOutput(1) = cP.BuildSummary(1, 2865, cP.FormatList(StringTable.GetResourceString(1083819), ""), 280)

                ' The label pair in slots 88 and 89 is identical in every case. The two calls
                ' differ only in -3 and 17.
                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                ' Slots 88 and 89 and the single-argument label in slot 37 are the only AddLabel
                ' calls in the file. Slot 37 appears in cases 482, 483, 485 and 486. Both forms
                ' return a string that the case stores in a fixed slot, so callers reading 88 or
                ' 89 find these labels at the same index in every case.
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                ' Notes 38 and 132 use the same resource ids, 247586 and 841678, in all ten cases,
                ' in the same place between the label pair and the power input. Moving either one
                ' changes the call order in every case unless all ten are edited together.
                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                ' Power and alpha use the same labels, range kinds and ids in every case: 1286 and
                ' 2747 for power, 311 and 1029 for alpha.
                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Label 841731, given to the alpha input, is used again as the label of list item
                ' 22, list option 39 and combo box 161 in every case. Label 841709 of the power
                ' input likewise labels slots 20, 21 and 162. Changing one of these ids in only
                ' one call makes those related controls show different text.
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Note 133 (301357) is the last control in a run that is the same in all ten
                ' cases: the labels, notes 38 and 132, and the power and alpha inputs. The count
                ' block that follows differs between cases in order, labels or ids.
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' Heading slots 131, 135 and 136 have no fixed position. Here 136 comes first,
                ' above slot 4. Cases 482, 484, 485, 487, 488 and 489 put 135 first.
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1083900))

                ' Slots 4, 117, 163 and 3 take ids 4026, 4027, 4028 and 4036 here. Cases 483 and
                ' 486 use the same first three ids and 4022 for slot 3.
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2681), 514, 4026)
                ' In the call order, heading 136 is followed by slot 4, heading 135 by slots 117
                ' and 163, and heading 131 by slot 3. The heading strings differ by case even
                ' where the inputs under them are the same: case 483 keeps this slot order but
                ' passes other heading ids.
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084042))
                ' Slot 117 passes 513 as its fourth argument, while slots 4 and 3 pass 514. That
                ' holds in every case. The fifth argument is a per-case id: 4027 here and in cases
                ' 474, 483 and 486, 4029 in 484 and 487, 4019 in 482 and 485, and 4032 in 488 and
                ' 489.
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084182), StringTable.GetResourceString(1048057), 513, 4027)
                ' Cases 449, 474, 483 and 486 use KeyedIntegerRange2To500 with key label 276833.
                ' Cases 484 and 487 use Int_2to500_M1 with key 178762. Cases 482, 485, 488 and 489
                ' use Int_2to500_C1 with key 3465.
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1084261), StringTable.GetResourceString(317154), 880, 4028, StringTable.GetResourceString(276833), 0)
                ' Heading 131 takes 1084340 here and in cases 474, 488 and 489. Cases 482 to 487
                ' pass 1084963 for the same slot. In every case it is the last heading of the
                ' count block.
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084340))
                ' Slot 3 keeps label 1084512 and second string 2678 in every case except 484 and
                ' 487. Those two move slot 3 to the top of the block and give it label 1084005.
                ' The id 4036 passed here is also the slot 3 id in cases 488 and 489.
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4036)
                ' Note 137 (824698) follows the last count input in every case, and the tool
                ' button in slot 180 comes directly after it. Together they mark the end of the
                ' count block whichever order that block uses.
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                ' The tool button is in slot 180 in every case. Only its kind changes: StdDev
                ' everywhere except OddsRatio in cases 485 to 487.
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                ' Choice list 113 and the two Unbounded_Not0 inputs that follow appear only in
                ' cases 449, 474, 488 and 489.
                sOutput(113) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                ' Slots 114 and 118 share the second string 89543 and the fourth argument 2828.
                ' Only their labels and fifth arguments differ. Slot 114 is added only in cases
                ' 449, 474, 488 and 489, and each of them passes id 4039 for it.
                sOutput(114) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                ' Slot 118 takes id 4040 here and in case 488. Cases 474 and 489 use 4041 for the
                ' same input.
                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4040)

                ' Choice list 119 uses id 4006 in every case that has it. Cases 485 to 487 have no
                ' slot 119.
                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                ' Id 4016 is used here and in case 488. Cases 474 and 489 use 4077, and cases 482
                ' to 484 use 4023.
                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4016)
                ' Slot 6 takes label 1083649 and second string 89529 here and in cases 474, 488
                ' and 489. The other six cases pass 1085121 with 1048265. All ten pass 510 as the
                ' fourth argument, and so does every slot 7 input of kind Corr_GE0_LT1 or
                ' Corr_GE0_LT1_Small.
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)

                ' The first argument is 75 here and in case 474, and 80 in cases 482 to 484, 488
                ' and 489. In these 200-slot cases, the SetSize calls below repeat that number.
                cP.AddPanel(75, 60)
                ' Note 144 (845779) opens the second panel in all ten cases, so slot 144 is always
                ' built from the same arguments whichever case ran.
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                ' AddCheckBox is called only here, for slot 11, with 1 and 1032 after the label in
                ' every case. The remaining check boxes come from the AddFirstCheckBox,
                ' AddSecondCheckBox, AddThirdCheckBox and AddNumberedCheckBox calls, which take no
                ' label argument.
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 112 passed here is the same number as the slot AddReportOptions fills just
                ' below. Change the two together.
                sOutput(28) = cP.AddNumberedCheckBox(112)

                ' Every case wraps AddReportOptions the same way: EndUpdate before it and
                ' BeginUpdate after it. Keep that pairing if the report options move.
                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                ' In the 200-slot cases this is the only BeginUpdate call. Cases 485 to 487 add
                ' four more, one after each of slots 240 to 243, before reaching this point.
                cP.BeginUpdate()
                ' The calls run in this order: first check box, third check box, extra option,
                ' second check box. Their strings land in slots 179, 94, the top index and 47.
                ' Reordering these calls changes only the order in which cP adds them, not where
                ' the caller finds each string.
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                ' Slot 200 is the top index allowed by iTotalOutputs. The 250-slot cases put this
                ' option in slot 250 instead.
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                ' Output option 143 is the last fixed control before the list items and stands in
                ' the same place in all ten cases.
                sOutput(143) = cP.AddOutputOption()

                ' The AddListItem calls differ from the AddListOption calls below only in 2331
                ' versus 2332. The labels repeat in the same order, with slots 20, 22, 40, 41, 90,
                ' 92, 93 and 42 here matching 21, 39, 44, 45, 91, 95, 96 and 48 there. In every
                ' case, each entry in one list has a counterpart in the other.
                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Items 40 and 41 use 1083712 and 1048559 here and in cases 474, 488 and 489. In
                ' those same cases, 1048559 is also the first string of combo box 151.
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                ' Label 1084583 for item 90 is used in cases 449, 474, 482, 485, 488 and 489.
                ' Cases 483, 484, 486 and 487 pass 844040 in its place, and the matching option,
                ' slot 91, changes with it.
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' Note 142 (846160) and text input 13 follow the last list item in every case.
                ' They are built from the same arguments each time, so they close the second panel
                ' identically before AddSmallButtons.
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                ' The third argument is an empty string in every case, and the four numbers after
                ' it, 1034, 510, 0 and 80, never change. This is the only AddTextInput call in the
                ' file.
                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons receives the whole sOutput array instead of returning one
                ' string, so any slots it sets are not visible here. Check it before giving a
                ' control in this case a slot number not listed here. It must stay after the ReDim
                ' above.
                PanelBuilder.AddSmallButtons(2866, sOutput, cP, 150)

                ' The third panel is AddPanel(170, 150) in all ten cases. The 150 is the same
                ' number passed as the last argument of AddSmallButtons just above.
                cP.AddPanel(170, 150)
                ' Plot option 18 is the first control of the third panel in every case. It is
                ' added before the first SaveCursor and before any SetSize call in this panel.
                sOutput(18) = cP.AddPlotOption()
                ' The list options below use SetSize (75, 60), and the combo boxes switch to (75,
                ' 140).
                cP.SaveCursor()

                cP.SetSize(75, 60)
                ' All eight options here come after one SetSize and before the next, so in the
                ' 200-slot cases they are added under a single (75, 60) or (80, 60) setting. Cases
                ' 485 to 487 instead split their ten options into two runs with a RestoreCursor
                ' and SetPosition between them.
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' Note 19 (846438) follows the last list option in every case, just before the
                ' second SaveCursor.
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))

                ' Each 200-slot case calls SaveCursor twice, here and before the list options, and
                ' calls RestoreCursor once, after the first group of combo boxes. Cases 485 to 487
                ' call RestoreCursor after each of their two SaveCursor calls.
                cP.SaveCursor()

                ' The 140 is the second SetSize argument before the combo boxes in all ten cases.
                ' The first argument follows the case: 75 in 449 and 474, 65 in 485 to 487, and 80
                ' elsewhere. In the 200-slot cases it equals the first argument of the list-option
                ' SetSize.
                cP.SetSize(75, 140)

                ' Every combo box passes 1132 as its last argument. The id before it changes per
                ' box, and 397 and 395 go with the power and alpha labels in every case.
                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' Combo boxes 162 and 161 are the first two of the first group in every case and
                ' are added in that order, with 161 second even though its slot is lower.
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(149) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                ' Combo box 164 always uses id 2840. Its strings are 883124 and 921222 in cases
                ' 449, 474, 488 and 489, and 883257 and 883264 in the other six. Here 883124 is
                ' also the label of the last list item and option, slots 42 and 48.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 2840, 1132)

                ' In every case, RestoreCursor here is followed by SetPosition with 300 as its
                ' first argument. The groups of combo boxes are split at this point: those added
                ' before it and those added after SetPosition.
                cP.RestoreCursor()
                ' The last argument repeats the 140 from the SetSize above, so the combo boxes
                ' after this line keep the same value as those before it. Change the two together.
                cP.SetPosition(300, 40, 140)

                ' Other cases add slots 155 to 158 in a different order; case 484, for example,
                ' adds 156 before 155. The index alone decides which sOutput entry each call
                ' fills.
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2844, 1132)
                ' Ids 2850 and 2851 for slots 156 and 157 appear only in cases 449, 474, 483 and
                ' 486. Cases 482, 485, 488 and 489 use 2842 and 2843, and cases 484 and 487 use
                ' 2852 and 2854.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2850, 1132)
                ' Combo box 157 pairs 1047990 with 1047997 in cases 449, 474, 483 and 486. Cases
                ' 482, 485, 488 and 489 pair 1086554 with 1086561, and cases 484 and 487 pair
                ' 877851 with 322697.
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2851, 1132)
                ' Slot 158 uses 975102 with 178762 and id 2845 in every case except 484 and 487,
                ' which pass 877723, 322201 and 2853.
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                ' Slot 152 is always the last combo box added, with the same arguments in every
                ' case.
                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Same as case 449 except for these: id 4041 for slot 118, id 4077 for slot 2, an
            ' added Ratio_GE00 input in slot 7, label 1084598 for the last list entries in slots
            ' 42 and 48, and a combo box in slot 165. The summary id 2865 and the AddSmallButtons
            ' id 2866 are shared with 449.
            Case 474
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ' Of all the calls in this Sub, only AddSmallButtons is handed sOutput itself, and
                ' in every case it runs well after this ReDim. Every other call returns a string
                ' that the case then stores, so all writes go into the newly sized array.
                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(255, 270, True)
                ' Cases 449 and 474 pass the same summary id and label (2865, 1083819) and the
                ' same AddSmallButtons id (2866). No other pair of cases shares all three.
                sOutput(1) = cP.BuildSummary(1, 2865, cP.FormatList(StringTable.GetResourceString(1083819), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1083900))

                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2681), 514, 4026)
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084042))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084182), StringTable.GetResourceString(1048057), 513, 4027)
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1084261), StringTable.GetResourceString(317154), 880, 4028, StringTable.GetResourceString(276833), 0)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084340))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4036)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))

                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                ' Choice list 113 passes 0 as its third argument, then 2868 and 4038, a resource
                ' string as its sixth argument and 190 as its last. The other choice lists pass
                ' 105 (slot 119) or 115 (slot 31) as their last argument.
                sOutput(113) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                sOutput(114) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4041)

                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4077)
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)
                ' Slot 7 holds this Ratio_GE00 input in cases 474 and 489. It holds a Corr_GE0_LT1
                ' input in 482, 483 and 486, and the Corr_GE0_LT1_Small kind in 485. It stays
                ' Nothing in 449, 484, 487 and 488.
                sOutput(7) = cP.AddRangeInput(_RangeType.Ratio_GE00, StringTable.GetResourceString(1083742), StringTable.GetResourceString(89529), 336, 4018)

                cP.AddPanel(75, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)
                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()
                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()

                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Label 1084598 for the last list item is used only in cases 474 and 489, and both
                ' use the same id for option 48. Several other cases give item 42 and option 48
                ' different ids.
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1084598), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' Case 449 passes this same id, 2866. Every other case passes its own id, and the
                ' ten calls use eight different values between 2846 and 2864.
                PanelBuilder.AddSmallButtons(2866, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(75, 60)

                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1084598), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(75, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(149) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 2840, 1132)
                ' The group before RestoreCursor holds six combo boxes here. It holds five in case
                ' 484, seven in cases 485 to 487, and six in each of the other cases.
                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' Of the cases that share combo box 149, only this case and case 489 also add slot
                ' 165 with 1083807 and 2839. It comes before slot 155 in the call order.
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1083807), StringTable.GetResourceString(1083814), 2839, 1132)
                ' Id 2844 always goes with slot 155, but its two strings change by case. Cases
                ' 449, 474, 483 and 486 pair 844040 with 3465, and the other six pair 886937 with
                ' 276833.
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2844, 1132)
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2850, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2851, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Case 486 repeats this block of count inputs (ids 4026, 4027, 4028 and 4022) and the
            ' combo boxes in slots 155 to 158. Compared with case 482, this case differs in the
            ' count inputs, the labels of list slots 90/91 and 92/95, the AddSmallButtons id 2855,
            ' and combo boxes 155 to 158.
            Case 483
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Summary id 2848 and label 1084611 are used only in this case. The first argument
                ' 1 and the last argument 280 match every other case.
                sOutput(1) = cP.BuildSummary(1, 2848, cP.FormatList(StringTable.GetResourceString(1084611), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' The slot order of the count block is the same as in case 449, but the heading
                ' strings differ. 1084819 and 1084963 also appear in cases 482 and 484 to 487, and
                ' 1084718 in cases 484, 486 and 487.
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084718))

                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2681), 514, 4026)
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084819))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084182), StringTable.GetResourceString(1048057), 513, 4027)
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1084261), StringTable.GetResourceString(317154), 880, 4028, StringTable.GetResourceString(276833), 0)

                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))

                ' Slot 3 takes id 4022 here, the same id slot 3 gets in cases 482, 485 and 486.
                ' Slots 4, 117 and 163 keep case 449's ids 4026, 4027 and 4028.
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4022)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))

                ' This case has no choice list 113 and no slot 114, so slot 118 is the next input
                ' after the tool button.
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                ' Here slot 118 uses id 4005 and shares its label, 1048204, with the choice list
                ' in slot 119. Cases 482 and 484 use the same pair.
                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)

                ' Choice list 119 passes 1, 1789, 4006, an empty sixth argument and 105 in every
                ' case that has it. Only its label changes: 1083592 in the four cases that also
                ' add choice list 113, and 1048204 in cases 482 to 484.
                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4023)
                ' Slots 6 and 7 use the consecutive ids 4024 and 4025 here, and cases 482, 485 and
                ' 486 use the same pair. Slot 7's label 1085196 and second string 974092 are the
                ' same in each of those cases. Case 487 keeps only slot 6 with 4024.
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)
                sOutput(7) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085196), StringTable.GetResourceString(974092), 510, 4025)
                ' The label in slot 37 appears only in cases 482, 483, 485 and 486.
                sOutput(37) = cP.AddLabel(StringTable.GetResourceString(1085271))

                cP.AddPanel(80, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                ' Label 844040 for items 90 and 91 appears in cases 483, 484, 486 and 487. In this
                ' case it is also the first string of combo box 155.
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(844040), 5, 3361, 2331, 0, 0, 0)
                ' Item 92 and option 95 use 1081843 only in cases 483 and 486. The other cases
                ' pass 886937, which is also the first string of combo box 155 in cases 482, 484,
                ' 485, 487, 488 and 489.
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Unlike the other list pairs, the last entry uses 1085324 here and 1085339 in the
                ' matching option, slot 48. Cases 482 and 485 to 487 do the same.
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2855, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(80, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(844040), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(80, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                ' Without combo box 149, this group goes straight from the alpha combo box 161 to
                ' 150 and 151. Their first strings, 1048538 and 1048559, are the same ids this
                ' case uses for list items 40 and 41.
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                ' Combo box 164 uses 883257 and 883264 here, the two ids that case 484 gives its
                ' last list item and option.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                ' Combo box 165 is in the first group, before RestoreCursor, only in this case and
                ' case 482, both with id 2841. Cases 485 to 487 add the same 2841 box after
                ' SetPosition, and cases 474 and 489 add one with 2839 there.
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' The second group repeats case 449 exactly: slots 155 to 158 in ascending order
                ' with ids 2844, 2850, 2851 and 2845, then 152.
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2844, 1132)
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2850, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2851, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Unlike cases 482 and 483, this case has no slot 7 and no label in slot 37. In the
            ' count block, slot 3 comes first with id 4026 and slot 117 comes last with 4029. Case
            ' 487 uses the same block and the same combo boxes in slots 155 to 158.
            Case 484
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Summary id 2849 and label 1085364 appear only in this case.
                sOutput(1) = cP.BuildSummary(1, 2849, cP.FormatList(StringTable.GetResourceString(1085364), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' Heading 135 comes first here, with the 1084718 that case 483 gives heading 136.
                ' The three heading strings keep their case 483 order, 1084718, 1084819, 1084963,
                ' while the slots under them change.
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084718))

                ' Slot 3 takes id 4026 and label 1084005, which slot 4 uses in cases 449, 474, 483
                ' and 486. Its second string, 2678, stays the one slot 3 passes in every case.
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2678), 514, 4026)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084819))
                ' Slot 4 takes label 1085471 and id 4021 here, as in cases 482, 485 and 487. Cases
                ' 488 and 489 keep the label but pass 4035.
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4021)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))
                ' Slot 117 comes last among the IntegerRange2To500 inputs here, with label 1085542
                ' and id 4029. Case 487 is the only other case with this call.
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085542), StringTable.GetResourceString(1048057), 513, 4029)
                ' The key label 178762 passed here is the second string of combo box 158 in the
                ' eight other cases. In this case slot 158 takes 322201, this input's own second
                ' string, instead.
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1085621), StringTable.GetResourceString(322201), 880, 4030, StringTable.GetResourceString(178762), 0)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)

                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4023)
                ' Id 4031 for slot 6 is used only in this case.
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4031)

                cP.AddPanel(80, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(844040), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                ' Items 93 and 96 use 1085700 only in this case and case 487. The other cases pass
                ' 975102, which is also the first string of combo box 158 in every case except 484
                ' and 487.
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(1085700), 5, 3361, 2331, 0, 0, 0)
                ' The last entry uses 883257 here and 883264 in the matching option, slot 48.
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(883257), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons id 2856 is passed only in this case.
                PanelBuilder.AddSmallButtons(2856, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(80, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(844040), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(1085700), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(883264), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(80, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                ' Combo box 164 closes the first group here because this case adds no slot 165 at
                ' all, so sOutput(165) stays Nothing.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' Slot 156 is added before 155 here, and case 487 keeps the same order.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2852, 1132)
                ' Slot 155 takes 886937 and 276833 with id 2844. In cases 449, 474, 483 and 486,
                ' 276833 is the key label of the keyed input; this case's keyed input uses 178762
                ' as its key instead.
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                ' Slot 158 is added before 157 and uses id 2853. Ids 2852, 2853 and 2854 appear
                ' only in this case and case 487.
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2853, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2854, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' First of the three 250-slot cases, 485 to 487. They add a block of proportion-based
            ' inputs in slots 31, 5, 118, 123, 124 and 240 to 243. The count inputs here match
            ' case 482, with ids 4019 to 4022 and Int_2to500_C1, and so do the combo boxes in
            ' slots 155 to 158.
            Case 485
                sTitle = StringTable.GetResourceString(878039)

                ' Cases 485 to 487 need 250 rather than 200 because they fill slots 240 to 243 and
                ' put the extra option in slot 250. With 200, the first of those writes would
                ' throw IndexOutOfRangeException.
                iTotalOutputs = 250

                ' After this ReDim, the only slots above 200 that this case's own statements write
                ' are 240 to 243 and 250. Slots 201 to 239 and 244 to 249 stay Nothing unless
                ' AddSmallButtons fills them.
                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Summary id 2857 and label 1085715 are used only here. The 1 and 280 around them
                ' are unchanged from the other cases.
                sOutput(1) = cP.BuildSummary(1, 2857, cP.FormatList(StringTable.GetResourceString(1085715), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1085939))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1086060), StringTable.GetResourceString(1048057), 513, 4019)
                ' Key label 3465 is also the second string of combo box 155 in cases 449, 474, 483
                ' and 486, and of combo box 156 in cases 484 and 487.
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_C1, StringTable.GetResourceString(1086139), StringTable.GetResourceString(322374), 880, 4020, StringTable.GetResourceString(3465), 0)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084819))
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4021)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4022)

                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))

                ' Cases 485 to 487 pass OddsRatio here; all the other cases pass StdDev.
                sOutput(180) = cP.BuildToolButton(_ToolButton.OddsRatio)

                ' sList and the four notes are declared inside this Case block, which is their
                ' scope in VB. That is why cases 486 and 487 can declare the same names without a
                ' clash.
                Dim sList As String
                ' Each note is read into its own local and then joined in the order sNote1 to
                ' sNote4, so the text passed to FormatList follows that order.
                Dim sNote1 As String = StringTable.GetResourceString(1086218)
                Dim sNote2 As String = StringTable.GetResourceString(1086291)
                Dim sNote3 As String = StringTable.GetResourceString(1086360)
                Dim sNote4 As String = StringTable.GetResourceString(1086429)
                ' The four notes are joined with no separator before FormatList, so any break
                ' between them has to come from the resource strings themselves. Cases 486 and 487
                ' use the same four ids, 1086218 to 1086429.
                sList = cP.FormatList(sNote1 & sNote2 & sNote3 & sNote4, "")
                ' Choice list 31 takes the joined notes as its sixth argument and 115 as its last.
                ' Each BuildControl in slots 240 to 243 also passes 115 as its last argument.
                sOutput(31) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2832, 4011, sList, 115)

                ' Slot 5 is added only in cases 485 to 487, always with the Prop01 kind, second
                ' string 892473 and the numbers 835 and 3174.
                sOutput(5) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)
                ' Each of slots 240 to 243 pairs a BuildControl with the range input just before
                ' it and passes that input's label as its third argument. For example, 867679 here
                ' is the label of slot 5, and 867741, 867796 and 1082541 match slots 118, 123 and
                ' 124. Each pair is followed by BeginUpdate.
                sOutput(240) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)

                cP.BeginUpdate()

                ' In cases 485 to 487, slot 118 holds this PDiff_Full_LEP5_NE0 input. In every
                ' other case it holds an Unbounded_Not0 input, so code reading slot 118 depends on
                ' which case built the array.
                sOutput(118) = cP.AddRangeInput(_RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89529), 938, 1958)
                ' Each BuildControl passes ListBox2 first and a resource string of its own second:
                ' 905667, 905363, 905918 and 1082610 for slots 240 to 243, in that order.
                sOutput(241) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 115)

                cP.BeginUpdate()
                ' Slots 123 and 124 both use Ratio_NE1 with second string 871349 and 444. Slot 118
                ' before them passes 1958 and these pass 1959 and 1960, so the three ids rise in
                ' the same order as the calls.
                sOutput(123) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                sOutput(242) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)

                cP.BeginUpdate()
                sOutput(124) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(1082541), StringTable.GetResourceString(871349), 444, 1960)
                sOutput(243) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1082610), StringTable.GetResourceString(1082541), 115)
                cP.BeginUpdate()

                ' Slot 2 holds a Prop01 input in cases 485 to 487 and a StdDevRange input in all
                ' other cases.
                sOutput(2) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
                ' Heading 178 (1086496) appears only in cases 485 to 487. It is always added after
                ' slot 2 and before slot 6.
                sOutput(178) = cP.AddHeading(StringTable.GetResourceString(1086496))
                ' Cases 485 and 487 use the _Small kind for slot 6, and 485 also uses it for slot
                ' 7. Case 486 uses plain Corr_GE0_LT1 for both.
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)
                sOutput(7) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1085196), StringTable.GetResourceString(974092), 510, 4025)
                ' Label 37 uses the single-argument AddLabel form. In every case that has it, it
                ' is added directly after slot 7 as the last control of the first panel.
                sOutput(37) = cP.AddLabel(StringTable.GetResourceString(1085271))

                ' Cases 485, 486 and 487 pass 100, 95 and 96 to this AddPanel. All three pass 95
                ' to the SetSize before their list options.
                cP.AddPanel(100, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                ' The extra option goes in slot 250 here, the top index, in the place where the
                ' 200-slot cases use 200.
                sOutput(250) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                ' Slots 46 and 43 are list items only in cases 485 to 487.
                sOutput(46) = cP.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                ' Slot 43 is added after slot 46 even though its index is lower. Its label 989261
                ' matches option 106.
                sOutput(43) = cP.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                ' Items 90 and 92 use 1084583 and 886937 here, as in cases 449 and 482. Case 486
                ' replaces both with 844040 and 1081843.
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons id 2858 is passed only in this case.
                PanelBuilder.AddSmallButtons(2858, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                ' The list-option SetSize is (95, 60) in all three 250-slot cases.
                cP.SetSize(95, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' In cases 485 to 487, slots 103 to 106 take the place of 44 and 45 in the option
                ' list. By label, they match list items 40, 41, 46 and 43, so slots 44 and 45 stay
                ' Nothing here.
                sOutput(103) = cP.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                sOutput(104) = cP.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                sOutput(105) = cP.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                ' This RestoreCursor comes after five of the ten options, so the options are added
                ' in two runs: 21, 39 and 103 to 105, then 106, 91, 95, 96 and 48 after
                ' SetPosition.
                cP.RestoreCursor()
                ' The second half of the list options starts here, with slots 106, 91, 95, 96 and
                ' 48 added after RestoreCursor. The 95 and 60 repeat the SetSize above, so change
                ' them together.
                cP.SetPosition(240, 95, 60)
                sOutput(106) = cP.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                ' As in every case, the second SaveCursor follows note 19. Here it is paired with
                ' the RestoreCursor before the last SetPosition.
                cP.SaveCursor()

                ' Cases 485 to 487 pass 65 here. Each 200-slot case passes the same first number
                ' it gave its list-option SetSize.
                cP.SetSize(65, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' In cases 485 to 487, slot 151 passes 127781, 126344 and 409 and is added before
                ' 153, 154 and 159. The other seven cases pass 1048559, 921204 and 2168 and add it
                ' right after 150.
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 409, 1132)
                ' Combo boxes 153, 154 and 159 appear only in cases 485 to 487. Slot 149 appears
                ' only in cases 449, 474, 488 and 489.
                sOutput(153) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 1086, 1132)
                sOutput(154) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 1087, 1132)
                sOutput(159) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868853), StringTable.GetResourceString(1083071), 1088, 1132)
                ' Slot 150 is the last of the first group here, with 127788, 126217 and 412. In
                ' the other seven cases it comes right after 149 or 161 and uses id 2167.
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 412, 1132)

                cP.RestoreCursor()
                ' The second argument is 45 here, where cases 486 and 487 pass 40.
                cP.SetPosition(300, 45, 140)
                ' Combo boxes 164 and 165 move into the second group here, after SetPosition. They
                ' keep the ids 2840 and 2841 and the strings they have in the first group of cases
                ' 482 and 483.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086547), StringTable.GetResourceString(322374), 2842, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086554), StringTable.GetResourceString(1086561), 2843, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)
                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Same as case 485 except for these: the count inputs follow case 483 (ids 4026, 4027,
            ' 4028 and 4022). Slots 6 and 7 use plain Corr_GE0_LT1 instead of the _Small kind. The
            ' labels of list slots 90/91 and 92/95 differ, AddPanel uses 95 instead of 100, and
            ' SetPosition uses 40 instead of 45. Combo boxes 155 to 158 are laid out as in case
            ' 483.
            Case 486
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 250

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Summary id 2861 and label 1086566 are used only in this case.
                sOutput(1) = cP.BuildSummary(1, 2861, cP.FormatList(StringTable.GetResourceString(1086566), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' The heading strings 1084718, 1084819 and 1084963 follow case 483 as well, each
                ' in the same slot as there.
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084718))

                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2681), 514, 4026)
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084819))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084182), StringTable.GetResourceString(1048057), 513, 4027)
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1084261), StringTable.GetResourceString(317154), 880, 4028, StringTable.GetResourceString(276833), 0)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4022)

                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))

                sOutput(180) = cP.BuildToolButton(_ToolButton.OddsRatio)

                Dim sList As String
                Dim sNote1 As String = StringTable.GetResourceString(1086218)
                Dim sNote2 As String = StringTable.GetResourceString(1086291)
                Dim sNote3 As String = StringTable.GetResourceString(1086360)
                Dim sNote4 As String = StringTable.GetResourceString(1086429)
                ' This is the same FormatList call on the same four resource ids as in cases 485
                ' and 487, so choice list 31 receives the result of the same call in all three
                ' 250-slot cases.
                sList = cP.FormatList(sNote1 & sNote2 & sNote3 & sNote4, "")
                sOutput(31) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2832, 4011, sList, 115)

                sOutput(5) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)
                sOutput(240) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)
                cP.BeginUpdate()

                sOutput(118) = cP.AddRangeInput(_RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89529), 938, 1958)
                sOutput(241) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 115)
                cP.BeginUpdate()
                sOutput(123) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                sOutput(242) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)
                cP.BeginUpdate()
                sOutput(124) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(1082541), StringTable.GetResourceString(871349), 444, 1960)
                sOutput(243) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1082610), StringTable.GetResourceString(1082541), 115)
                cP.BeginUpdate()

                sOutput(2) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
                sOutput(178) = cP.AddHeading(StringTable.GetResourceString(1086496))
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)
                sOutput(7) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085196), StringTable.GetResourceString(974092), 510, 4025)
                sOutput(37) = cP.AddLabel(StringTable.GetResourceString(1085271))

                cP.AddPanel(95, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(250) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                sOutput(46) = cP.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                sOutput(43) = cP.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                ' Items 90 and 92 take 844040 and 1081843 here, the pair case 483 uses. Items 40,
                ' 41, 46 and 43 keep case 485's labels.
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(844040), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons id 2859 is passed only in this case.
                PanelBuilder.AddSmallButtons(2859, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(95, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(103) = cP.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                sOutput(104) = cP.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                sOutput(105) = cP.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                cP.RestoreCursor()
                cP.SetPosition(240, 95, 60)
                sOutput(106) = cP.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(844040), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(65, 140)
                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 409, 1132)
                sOutput(153) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 1086, 1132)
                sOutput(154) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 1087, 1132)
                sOutput(159) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868853), StringTable.GetResourceString(1083071), 1088, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 412, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' Combo boxes 164 and 165 open the second group with the same arguments as in
                ' cases 485 and 487, ahead of slots 155 to 158.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2844, 1132)
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2850, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2851, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Follows case 485, but uses the count inputs and combo boxes 155 to 158 of case 484.
            ' It has only slot 6 under heading 178, with no slot 7 and no label in slot 37.
            Case 487
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 250

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Summary id 2862 and label 1086790 appear only in this case.
                sOutput(1) = cP.BuildSummary(1, 2862, cP.FormatList(StringTable.GetResourceString(1086790), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1084718))

                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084005), StringTable.GetResourceString(2678), 514, 4026)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084819))
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4021)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085542), StringTable.GetResourceString(1048057), 513, 4029)
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_M1, StringTable.GetResourceString(1085621), StringTable.GetResourceString(322201), 880, 4030, StringTable.GetResourceString(178762), 0)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                sOutput(180) = cP.BuildToolButton(_ToolButton.OddsRatio)
                Dim sList As String
                Dim sNote1 As String = StringTable.GetResourceString(1086218)
                Dim sNote2 As String = StringTable.GetResourceString(1086291)
                Dim sNote3 As String = StringTable.GetResourceString(1086360)
                Dim sNote4 As String = StringTable.GetResourceString(1086429)
                sList = cP.FormatList(sNote1 & sNote2 & sNote3 & sNote4, "")
                sOutput(31) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2832, 4011, sList, 115)

                sOutput(5) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)
                sOutput(240) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)
                cP.BeginUpdate()
                sOutput(118) = cP.AddRangeInput(_RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89529), 938, 1958)
                sOutput(241) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 115)
                cP.BeginUpdate()
                sOutput(123) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                sOutput(242) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)
                cP.BeginUpdate()
                sOutput(124) = cP.AddRangeInput(_RangeType.Ratio_NE1, StringTable.GetResourceString(1082541), StringTable.GetResourceString(871349), 444, 1960)
                sOutput(243) = cP.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1082610), StringTable.GetResourceString(1082541), 115)
                cP.BeginUpdate()

                sOutput(2) = cP.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
                sOutput(178) = cP.AddHeading(StringTable.GetResourceString(1086496))
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)

                cP.AddPanel(96, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(250) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                sOutput(46) = cP.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                sOutput(43) = cP.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(844040), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                ' Item 93 uses 1085700, and items 90 and 92 use 844040 and 886937; all three match
                ' case 484.
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(1085700), 5, 3361, 2331, 0, 0, 0)
                ' Item 42 and option 48 use 1085324 and 1085339 here, not the 883257 and 883264 of
                ' case 484.
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons id 2860 is passed only in this case.
                PanelBuilder.AddSmallButtons(2860, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(95, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(103) = cP.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                sOutput(104) = cP.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                sOutput(105) = cP.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                cP.RestoreCursor()
                cP.SetPosition(240, 95, 60)
                sOutput(106) = cP.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(844040), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(1085700), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(65, 140)
                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 409, 1132)
                sOutput(153) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 1086, 1132)
                sOutput(154) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 1087, 1132)
                sOutput(159) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868853), StringTable.GetResourceString(1083071), 1088, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 412, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)
                ' Slot 156 takes 844040 and 3465 here, and slot 155 takes 886937 and 276833. Cases
                ' 449, 474, 483 and 486 give 844040 and 3465 to slot 155 instead.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(844040), StringTable.GetResourceString(3465), 2852, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2853, 1132)
                ' Slot 157 is the last combo box before 152 here, with 877851, 322697 and id 2854,
                ' the same call case 484 makes.
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2854, 1132)
                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Case 485 shares this case's count inputs (ids 4019 to 4022, Int_2to500_C1) and its
            ' combo boxes in slots 155 to 158. The summary label 1087014 is also used by cases 488
            ' and 489, with summary id 2867 there.
            Case 482
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                sOutput(1) = cP.BuildSummary(1, 2847, cP.FormatList(StringTable.GetResourceString(1087014), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' Heading 135 uses 1085939 only here and in case 485. Cases 488 and 489 use
                ' 1087121 for the same slot.
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1085939))
                ' Slot 117 is the first input of the block here, with label 1086060 and id 4019.
                ' Cases 488 and 489 keep the label but pass 4032.
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1086060), StringTable.GetResourceString(1048057), 513, 4019)
                ' The second string 322374 is also the second string of combo box 156 in this
                ' case.
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_C1, StringTable.GetResourceString(1086139), StringTable.GetResourceString(322374), 880, 4020, StringTable.GetResourceString(3465), 0)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084819))
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4021)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084963))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4022)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)

                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4023)
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)
                sOutput(7) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1085196), StringTable.GetResourceString(974092), 510, 4025)
                sOutput(37) = cP.AddLabel(StringTable.GetResourceString(1085271))

                cP.AddPanel(80, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                ' Item 90 uses 1084583 and item 92 uses 886937, as in case 449. Items 40 and 41
                ' use 1048538 and 1048559, as in cases 483 and 484.
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons id 2846 is passed only in this case.
                PanelBuilder.AddSmallButtons(2846, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(80, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(80, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                ' Combo boxes 164 and 165 repeat case 483: 2840 with 883257 and 883264, then 2841
                ' with 1085352 and 1085359, both before RestoreCursor.
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' The second group starts with 156, then 157, 155 and 158. Cases 485, 488 and 489
                ' make the same four calls in the same order, with 489 adding slot 165 first.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086547), StringTable.GetResourceString(322374), 2842, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086554), StringTable.GetResourceString(1086561), 2843, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Slots 113 to 6, the list labels and the left combo boxes are taken from case 449.
            ' The order and labels of the count inputs come from case 482, but with ids 4032,
            ' 4033, 4035 and 4036 and their own headings. The summary uses 2867 and 1087014, as in
            ' case 489.
            Case 488
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                ' Cases 488 and 489 pass the same summary id and label, 2867 and 1087014, so slot
                ' 1 is built from the same call in both.
                sOutput(1) = cP.BuildSummary(1, 2867, cP.FormatList(StringTable.GetResourceString(1087014), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                ' Heading 135 uses 1087121 only here and in case 489. Headings 136 and 131 reuse
                ' 1084042 and 1084340, the strings case 449 gives to headings 135 and 131.
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1087121))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1086060), StringTable.GetResourceString(1048057), 513, 4032)
                ' The keyed input keeps case 482's Int_2to500_C1 kind, second string 322374 and
                ' key 3465, but passes id 4033.
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_C1, StringTable.GetResourceString(1086139), StringTable.GetResourceString(322374), 880, 4033, StringTable.GetResourceString(3465), 0)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084042))
                ' Slot 4 takes id 4035 here and in case 489. Slot 3 then takes 4036, the id case
                ' 449 gives it.
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4035)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084340))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4036)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                sOutput(113) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                sOutput(114) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4040)

                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4016)
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)

                cP.AddPanel(80, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2863, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(80, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(80, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Combo box 149 sits in the first group between 161 and 150 here, as in cases 449,
                ' 474 and 489, with 2869 as its id.
                sOutput(149) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 2840, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                ' This case adds no slot 165 in either group, so the second group starts with 156
                ' and sOutput(165) stays Nothing.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086547), StringTable.GetResourceString(322374), 2842, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086554), StringTable.GetResourceString(1086561), 2843, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' Differs from case 488 the way case 474 differs from 449: id 4041 for slot 118, 4077
            ' for slot 2, an added Ratio_GE00 input in slot 7, label 1084598 for slots 42 and 48,
            ' and a combo box in slot 165. The AddSmallButtons id is 2864 instead of 2863.
            Case 489
                sTitle = StringTable.GetResourceString(878039)

                iTotalOutputs = 200

                ReDim sOutput(iTotalOutputs)

                cP.AddPanel(260, 270, True)
                sOutput(1) = cP.BuildSummary(1, 2867, cP.FormatList(StringTable.GetResourceString(1087014), ""), 280)

                sOutput(88) = cP.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                sOutput(89) = cP.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                sOutput(38) = cP.AddNote(StringTable.GetResourceString(247586))
                sOutput(132) = cP.AddNote(StringTable.GetResourceString(841678))

                sOutput(9) = cP.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sOutput(8) = cP.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                sOutput(133) = cP.AddNote(StringTable.GetResourceString(301357))
                sOutput(135) = cP.AddHeading(StringTable.GetResourceString(1087121))
                sOutput(117) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1086060), StringTable.GetResourceString(1048057), 513, 4032)
                sOutput(163) = cP.AddKeyedRangeInput(_RangeType.Int_2to500_C1, StringTable.GetResourceString(1086139), StringTable.GetResourceString(322374), 880, 4033, StringTable.GetResourceString(3465), 0)
                sOutput(136) = cP.AddHeading(StringTable.GetResourceString(1084042))
                sOutput(4) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4035)
                sOutput(131) = cP.AddHeading(StringTable.GetResourceString(1084340))
                sOutput(3) = cP.AddRangeInput(_RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4036)
                sOutput(137) = cP.AddNote(StringTable.GetResourceString(824698))
                sOutput(180) = cP.BuildToolButton(_ToolButton.StdDev)

                sOutput(113) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                sOutput(114) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                sOutput(118) = cP.AddRangeInput(_RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4041)

                sOutput(119) = cP.AddChoiceList(_ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                sOutput(2) = cP.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4077)
                sOutput(6) = cP.AddRangeInput(_RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)
                ' Slot 7 is the same Ratio_GE00 call as in case 474. Its fourth argument, 336, is
                ' also the fourth argument of slot 2 in every case.
                sOutput(7) = cP.AddRangeInput(_RangeType.Ratio_GE00, StringTable.GetResourceString(1083742), StringTable.GetResourceString(89529), 336, 4018)

                cP.AddPanel(80, 60)
                sOutput(144) = cP.AddNote(StringTable.GetResourceString(845779))
                sOutput(11) = cP.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sOutput(28) = cP.AddNumberedCheckBox(112)

                cP.EndUpdate()
                sOutput(112) = cP.AddReportOptions()

                cP.BeginUpdate()
                sOutput(179) = cP.AddFirstCheckBox()
                sOutput(94) = cP.AddThirdCheckBox()
                sOutput(200) = cP.AddExtraOption()

                sOutput(47) = cP.AddSecondCheckBox()
                sOutput(143) = cP.AddOutputOption()

                sOutput(20) = cP.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sOutput(22) = cP.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sOutput(40) = cP.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                sOutput(41) = cP.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                sOutput(90) = cP.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                sOutput(92) = cP.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                sOutput(93) = cP.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                sOutput(42) = cP.AddListItem(StringTable.GetResourceString(1084598), 5, 3361, 2331, 0, 0, 0)
                sOutput(142) = cP.AddNote(StringTable.GetResourceString(846160))

                sOutput(13) = cP.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2864, sOutput, cP, 150)

                cP.AddPanel(170, 150)
                sOutput(18) = cP.AddPlotOption()
                cP.SaveCursor()

                cP.SetSize(80, 60)
                sOutput(21) = cP.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sOutput(39) = cP.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sOutput(44) = cP.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                sOutput(45) = cP.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                sOutput(91) = cP.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                sOutput(95) = cP.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                sOutput(96) = cP.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                sOutput(48) = cP.AddListOption(StringTable.GetResourceString(1084598), 5, 3361, 2332, 0, 0, 0)
                sOutput(19) = cP.AddNote(StringTable.GetResourceString(846438))
                cP.SaveCursor()

                cP.SetSize(80, 140)

                sOutput(162) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sOutput(161) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sOutput(149) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                sOutput(150) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                sOutput(151) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                sOutput(164) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 2840, 1132)

                cP.RestoreCursor()
                cP.SetPosition(300, 40, 140)
                sOutput(165) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1083807), StringTable.GetResourceString(1083814), 2839, 1132)
                ' After slot 165, the calls for 156, 157, 155 and 158 match case 488 exactly, so
                ' in the second group only the 165 call sets the two cases apart.
                sOutput(156) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086547), StringTable.GetResourceString(322374), 2842, 1132)
                sOutput(157) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1086554), StringTable.GetResourceString(1086561), 2843, 1132)
                sOutput(155) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                sOutput(158) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)

                ' Slot 152 is the last assignment in every case. After it the Select ends and the
                ' Sub returns without changing sTitle, iTotalOutputs or sOutput again.
                sOutput(152) = cP.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

            ' An iMenu not listed above lands here with nothing assigned. sTitle, iTotalOutputs
            ' and sOutput keep whatever the caller passed, and sOutput is not resized.
            Case Else

        End Select

    End Sub

End Module
