Imports Pass2023

''' <summary>
''' Each Case builds one screen end to end. The shared tail is written out again in every case
''' rather than called from a helper: the options panel, report items, plot options and combo
''' inputs. A change to that tail has to be made in each case separately.
''' </summary>
Module SheetBuilder4
    ''' <summary>
    ''' Fills title, upper and items for the screen chosen by procedure. Only 680 through 689
    ''' are handled. Because the Select Case has no Case Else, any other value returns with all
    ''' three ByRef outputs and ctx untouched, so a caller must not assume items was re-created.
    ''' Inside a case, the order of the ctx calls is the order controls are laid out, so moving
    ''' a line moves its control. The slot index a result goes into is separate from that order
    ''' and identifies the value.
    ''' </summary>
    Public Sub PopulateSheet(ByRef procedure As Integer, ByRef title As String, ByRef upper As Integer, ByRef items As String(), ByRef ctx As PanelBuilder.PanelContext)
        ' procedure is read once, by this Select Case, and is never assigned, so passing it ByRef
        ' gives the caller nothing back. Each Case stands alone: no statement runs before the
        ' first Case or after End Select, so every output a caller relies on comes from the one
        ' Case chosen.
        Select Case procedure
            Case 680
                ' The title is written to the caller's variable before anything else in the case.
                ' If a later ctx call throws, the caller keeps the new title and upper, a new
                ' items array holding only the slots filled so far, and whatever ctx built up to
                ' that point. Resource 878039 is the title of cases 680 to 682 and 685 to 688.
                title = StringTable.GetResourceString(878039)
                ' upper is the highest valid index, not the element count. The caller gets 170
                ' back and should loop 0 To upper, which visits all 171 slots. Cases 680 to 686
                ' return 170 and cases 687 to 689 return 210, so anything sized from upper must be
                ' read again after each call.
                upper = 170
                ' ReDim without Preserve replaces whatever array the caller passed with a
                ' fresh one of upper + 1 = 171 slots, numbered 0 to 170. Every index written
                ' below must stay at or under upper. An index above it throws
                ' IndexOutOfRangeException part-way through, after ctx already holds the
                ' controls built before it. Slots this case never assigns stay Nothing.
                ReDim items(upper)
                ' The second argument, 270, is the same in the first AddPanel call of all ten
                ' cases. Only the first argument differs, and so do the panels opened later in
                ' each case.
                ctx.AddPanel(180, 270, True)
                ' The summary takes 1 and FormatList text here and in cases 687 to 689. Cases
                ' 681 to 686 pass 0 and plain resource text. The summary sits in slot 10 here,
                ' in slot 1 in cases 681 to 686, and in slot 186 in the wide cases.
                items(10) = ctx.BuildSummary(1, 3199, ctx.FormatList(StringTable.GetResourceString(1115023), ""), 155)
                ' The two labels in slots 88 and 89 pass the same 290, 0 and 1. They differ only
                ' in their text and their third argument, -3 and 17. Cases 681, 682, 685 and 686
                ' build one label with 6 as the third argument, and cases 683 and 684 build none
                ' here.
                items(88) = ctx.AddLabel(StringTable.GetResourceString(1139513), 290, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(1139630), 290, 17, 0, 1)
                ' Header 247586 is laid out before header 841678 here. Cases 687 to 689 build the
                ' same two texts in the opposite order, 841678 into slot 139 and then 247586 into
                ' slot 165, so the screens show them in different order.
                items(38) = ctx.AddGroupHeader(StringTable.GetResourceString(247586))
                items(40) = ctx.AddGroupHeader(StringTable.GetResourceString(841678))
                ' Power and Alpha pass the same label resources and widths here and in cases 687
                ' to 689. The Alpha input ends with 1029 here and 4430 in the wide cases, while
                ' Power keeps 2747 in all four. Their labels 841709 and 841731 come back later as
                ' the first report items, plot options and a pair of combos.
                items(9) = ctx.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Header 301357 also heads the N input in cases 681, 682, 685 and 686, stored
                ' there in slot 119. Cases 683 and 684 put 1141026 in that position.
                items(41) = ctx.AddGroupHeader(StringTable.GetResourceString(301357))
                ' This case uses N_GE3; cases 681 to 686 use N_GE4 for their equivalent input
                ' in slot 5.
                items(7) = ctx.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(1003241), StringTable.GetResourceString(2686), 309, 4608)
                ' Header 824698 goes to slot 29 here and to slot 160 in cases 687 to 689. The same
                ' text sits at different indexes, so code that reads items must know which case
                ' built the array.
                items(29) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                ' The StdDev tool button is stored in slot 6 here and in slot 7 in the wide cases.
                ' In cases 681 to 686 slot 6 holds a range input, so fetching the button by index
                ' works only with this case's numbering.
                items(6) = ctx.BuildToolButton(Enums._ToolButton.StdDev)
                ' The last argument of the inputs in this group runs 4620, 4621 (the list input),
                ' 4622, 4623, 4624 and 4625 in line order, while their slots run 2, 14, 3, 5, 1
                ' and 4. Each control here gets its own final value, and that value is unrelated
                ' to the slot number.
                items(2) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1139733), StringTable.GetResourceString(911985), 311, 4620)
                ' The list input in slot 14 passes a non-empty resource string where later
                ' list inputs pass "" or a FormatList result, and it uses width 200.
                items(14) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1139784), 0, 3555, 4621, StringTable.GetResourceString(1139815), 200)
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1139826), StringTable.GetResourceString(867427), 311, 4622)
                items(5) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1139877), StringTable.GetResourceString(89529), 111, 4623)
                items(1) = ctx.AddRangeInput(Enums._RangeType.Unbounded_Z, StringTable.GetResourceString(1139920), StringTable.GetResourceString(974092), 111, 4624)
                items(4) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1139969), StringTable.GetResourceString(1140024), 370, 4625)
                ' This second panel is AddPanel(65, 60). Cases 681 to 686 open the same section
                ' with AddPanel(185, 60), and the wide cases open it with AddPanel(150, 285). No
                ' panel after the first in any case passes True.
                ctx.AddPanel(65, 60)
                ' Header 845779 opens the options section in every case. It is stored in slot 43
                ' here, in slot 121 in cases 681 to 686 and in slot 185 in the wide cases.
                items(43) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                ' Cases 680 to 686 pass the same 847154, 1 and 1032 for this checkbox in slot 11.
                ' The wide cases build two other checkboxes, in slots 182 and 28, and use slot 11
                ' for a report item.
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 is the same number as the slot the standard button is
                ' stored in two lines down. Renumbering either one breaks that match. The
                ' pattern repeats in cases 681 to 686.
                items(28) = ctx.AddNumberedCheckBox(112)
                ' In cases 680 to 686, EndUpdate comes just before the one call that creates the
                ' standard button and BeginUpdate comes just after it. Anything inserted between
                ' the two also falls inside that bracket, so moving the button means moving both
                ' calls with it.
                ctx.EndUpdate()
                ' There is no standard button in the wide cases. There slot 112 holds a
                ' subheading, and slot 28 holds a checkbox built with a FormatList text rather
                ' than a numbered checkbox.
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                ' ParseFieldValues receives the array as filled so far, so it sees the slots
                ' assigned above and none of those assigned below. If it writes a slot that a
                ' later line also assigns, the later line's value wins. Keep new controls on
                ' the correct side of this call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, ctx)
                ' The four controls after ParseFieldValues go to slots 161, 94, 170 and 47 here.
                ' Cases 681 to 686 use 162, 90, 170 and 47, and the wide cases use 180, 90, 210
                ' and 181. Slot 161 is the first checkbox here but a combo in cases 687 to 689,
                ' and slot 162 is the first checkbox in cases 681 to 686 but a combo in the wide
                ' cases.
                items(161) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                ' Slot 170 equals upper and is the last slot of the array. Moving design
                ' bounds, or anything else, to a higher slot requires raising upper first.
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                ' BuildGraphStep goes to slot 44 here, slot 122 in cases 681 to 686 and slot 140
                ' in the wide cases. In case 684 slot 140 holds a spacer, so the same index means
                ' a different control.
                items(44) = ctx.BuildGraphStep()
                ' Report items all pass 5, 3361, 2331, 0, 0, 0; the plot options below pass
                ' 2332 in the same position. Their labels are resource strings that the plot
                ' options and combo inputs reuse. Adding a measure usually means a matching
                ' line in each of those lists, each stored in its own slot.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(92) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' This report list has eight items and the plot list below has seven. 1140053
                ' appears only in the report, where the plot list uses 1140071 instead, and 844040
                ' in slot 34 has no plot option. The combo list goes back to 1140053 and uses
                ' 1140071 as the second text of combo 153.
                items(90) = ctx.AddListItem(StringTable.GetResourceString(1140053), 5, 3361, 2331, 0, 0, 0)
                items(30) = ctx.AddListItem(StringTable.GetResourceString(1140062), 5, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(33) = ctx.AddListItem(StringTable.GetResourceString(1009889), 5, 3361, 2331, 0, 0, 0)
                items(32) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(34) = ctx.AddListItem(StringTable.GetResourceString(844040), 5, 3361, 2331, 0, 0, 0)
                items(45) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                ' This case builds its text box with BuildControl, passing two resource strings,
                ' 846181 and 846192, and then 510, 0, 80. The other nine cases call AddTextInput
                ' with 846192, an empty string, 1034 and the same 510, 0, 80, storing it in slot
                ' 13 in the narrow cases and slot 163 in the wide ones.
                items(13) = ctx.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons receives the whole items array. Any slot assigned after this
                ' call replaces whatever it may have stored at the same index.
                PanelBuilder.AddSmallButtons(3556, items, ctx, 150)
                ' The second argument of this panel equals the last argument of the
                ' AddSmallButtons call just above: 150 and 150 here, and 160 and 160 in cases 681
                ' to 686. The wide cases follow AddSmallButtons(..., 170) with AddPanel(100, 140)
                ' instead. Changing one number of the pair does not change the other.
                ctx.AddPanel(170, 150)
                ' AddPanelHeader stores into slot 18 in cases 680 to 686 and into slot 89 in the
                ' wide cases. In this case slot 89 already holds the second label, so an index
                ' copied from a wide case would read the wrong control.
                items(18) = ctx.AddPanelHeader()
                ' SetSize(65, 60) applies to the plot options that follow. SetSize(80, 140)
                ' replaces it before the combo inputs. Cases 681 to 686 use 50 where this case
                ' uses 65 and 80.
                ctx.SetSize(65, 60)
                ' Each plot option takes its own slot, next to its report item's slot but not the
                ' same one. By label the pairs are 20 and 21, 92 and 93, 30 and 97, 31 and 98, 33
                ' and 96, and 32 and 99. The option for 1140071 has no report partner.
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(93) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(95) = ctx.AddListOption(StringTable.GetResourceString(1140071), 5, 3361, 2332, 0, 0, 0)
                items(97) = ctx.AddListOption(StringTable.GetResourceString(1140062), 5, 3361, 2332, 0, 0, 0)
                items(98) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(96) = ctx.AddListOption(StringTable.GetResourceString(1009889), 5, 3361, 2332, 0, 0, 0)
                items(99) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SetSize(80, 140)
                ' Every combo input here ends with 1132 and takes its size from the SetSize
                ' call just above. Slots 150 to 158 are filled out of numeric order: line
                ' order gives the screen position and the slot number identifies the value.
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1140078), 3557, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1115539), StringTable.GetResourceString(74384), 3004, 1132)
                ' Combos 155 and 158 reuse the Power and Alpha labels with 397 and 395. The wide
                ' cases pass the same labels and numbers into slots 154 and 162, so these values
                ' go with the labels while the slots change.
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(158) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140053), StringTable.GetResourceString(1140071), 3558, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140062), StringTable.GetResourceString(1140097), 3559, 1132)
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3560, 1132)
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1009889), StringTable.GetResourceString(1140104), 3561, 1132)
                ' The last combo, labelled 903577 with second text 921204, ends with 3001 in slot
                ' 156 here. Cases 681, 682, 685 and 686 pass the same texts with 3567 into slot
                ' 155, and cases 687 and 689 pass them with 426 into slot 158.
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3001, 1132)

            Case 681
                ' Case 681 keeps the title resource of case 680 but rebuilds every input. Slot
                ' numbers for the same kind of control differ from case 680; for example, the
                ' summary is in slot 1 and the second-checkbox-panel group header is in slot
                ' 121. Code that reads items must therefore use the numbering of the procedure
                ' it was built for.
                title = StringTable.GetResourceString(878039)
                upper = 170
                ' The array is new again. Slots that case 680 fills but this case does not, such
                ' as 10 and 14, stay Nothing here, so a caller cannot rely on them after a 681
                ' call.
                ReDim items(upper)
                ' The first AddPanel call in every case passes True and later panels in the
                ' same case omit it. The first argument changes per case.
                ctx.AddPanel(280, 270, True)
                ' A variable declared inside a Case block is scoped to that block, so summaryText
                ' can be declared again in cases 683, 684 and 685 without a clash. Cases 682 and
                ' 686 pass the resource string straight to BuildSummary instead.
                Dim summaryText As String = StringTable.GetResourceString(1140107)
                ' The last argument of BuildSummary changes per case: 155 in 680, 290 in 681 and
                ' 682, 300 in 683, 185 in 684, 270 in 685, 275 in 686 and 130 in each wide case.
                ' The first argument is 0 here because the text is a plain resource string.
                items(1) = ctx.BuildSummary(0, 3563, summaryText, 290)
                ' This label passes 410, 6, 0, 1. Cases 682, 685 and 686 pass 415, 480 and 460
                ' with the same 6, 0, 1. It is stored in slot 88 here and in 682 and 686, and in
                ' slot 89 in 685.
                items(88) = ctx.AddLabel(StringTable.GetResourceString(1140160), 410, 6, 0, 1)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                ' CL5 with 1068006, 906942 and 518 is the first input in every case from 681 to
                ' 686. Its last argument is 4626 in 681, 683, 684 and 685 and 4635 in 682 and 686.
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4626)
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(301357))
                ' The N input ends with 309, 4627 in each of cases 681 to 686. Only its second
                ' resource string changes, and here it is 2701.
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(2701), 309, 4627)
                items(120) = ctx.AddGroupHeader(StringTable.GetResourceString(159629))
                ' This case has two inputs under header 120: a CL input in slot 9 and a GT0 input
                ' in slot 8. Case 683 keeps slot 9 but uses GEP05_LEP4 in slot 8. Cases 684 to 686
                ' replace both with one input in slot 7, so slots 8 and 9 stay Nothing there.
                items(9) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1140274), StringTable.GetResourceString(906942), 518, 4639)
                items(8) = ctx.AddRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(1140365), StringTable.GetResourceString(21503), 1562, 4640)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140434))
                ' Slot 6 is a CL range input here, with 1599 and 4631. In case 680 the same slot
                ' holds the StdDev tool button, so a caller cannot treat slot 6 as one kind of
                ' control across procedures.
                items(6) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1140477), StringTable.GetResourceString(906942), 1599, 4631)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1140530))
                ' Slot 129 holds a StdDevRange input with 901839 and 1599 in cases 681, 682, 685
                ' and 686, and an EffSiz input in 683 and 684. Its last argument is 4633 here and
                ' in 685, and 4637 in 682 and 686.
                items(129) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(170700), 1599, 4633)
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                ' OneGroupNAlt is passed in cases 681 to 686, and OneGroupN in cases 680 and
                ' 687 to 689.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ' Case 680 sets no size before its report items, while cases 681 to 686 set 50, 60
                ' here. The same call comes again after the plot panel header, so each list gets
                ' 50, 60 explicitly instead of carrying it across AddSmallButtons and AddPanel.
                ctx.SetSize(50, 60)
                ' The five report items go to slots 20, 22, 31, 26 and 130, and their plot options
                ' go to 21, 29, 32, 30 and 131, with the labels in the same order.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1140583), 5, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(1140588), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(872167), 5, 3361, 2331, 0, 0, 0)
                items(130) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3570 is this case's first argument. Each case passes a different one, from 3556
                ' in 680 to 3623 in 689.
                PanelBuilder.AddSmallButtons(3570, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(1140583), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(1140588), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(872167), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ' In the wide cases a SaveCursor is later followed by PushState(True),
                ' RestoreCursor and a new secondary base to lay out a second column. Cases 681 to
                ' 686 lay out a single combo column, and no RestoreCursor follows this call.
                ctx.SaveCursor()
                ' SetSize(50, 140) applies to every combo below. The second argument 140
                ' matches case 680's combo size, and the first differs (50 here, 80 there).
                ctx.SetSize(50, 140)
                ' Combo 150 carries 920955 with 1075196 and 3569 here and in 683 and 685. Case 684
                ' keeps 3569 with 1143443, and cases 682 and 686 use 1140969 with 3580.
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1075196), 3569, 1132)
                ' Slot 153 holds the 14668 and 74384 combo in cases 681 to 688. It ends with 1506
                ' in the narrow cases and 3445 in 687 and 688. Case 680 puts a different combo in
                ' slot 153, and case 689 leaves it Nothing.
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872167), StringTable.GetResourceString(1140608), 3566, 1132)
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140583), StringTable.GetResourceString(1140611), 3564, 1132)
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140588), StringTable.GetResourceString(1140614), 3568, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3567, 1132)

            ' Case 682 follows case 681 slot for slot. The differences are the resource texts,
            ' group header 1140818 with range type CL975 for slot 6, and 1140962 in place of
            ' 872167 in the report, plot and combo lists.
            Case 682
                title = StringTable.GetResourceString(878039)
                upper = 170
                ReDim items(upper)
                ' Besides the texts named above, this case differs from 681 in its first panel
                ' number, 284 against 280, and its label width, 415 against 410.
                ctx.AddPanel(284, 270, True)
                items(1) = ctx.BuildSummary(0, 3575, StringTable.GetResourceString(1140621), 290)
                items(88) = ctx.AddLabel(StringTable.GetResourceString(1140656), 415, 6, 0, 1)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                ' CL5 ends with 4635 here and in case 686, where cases 681, 683, 684 and 685 pass
                ' 4626. Its other four arguments match.
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4635)
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(301357))
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(2701), 309, 4627)
                items(120) = ctx.AddGroupHeader(StringTable.GetResourceString(159629))
                ' The CL and GT0 pair ends with 4632 and 4630 here, against 4639 and 4640 in case
                ' 681. The GT0 input also carries 1140737 and 9740 in place of 1140365 and 21503.
                items(9) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1140274), StringTable.GetResourceString(906942), 518, 4632)
                items(8) = ctx.AddRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(1140737), StringTable.GetResourceString(9740), 1562, 4630)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140818))
                ' CL975 with width 311 is used only here and in case 686. The other narrow
                ' cases use CL with width 1599 for slot 6.
                items(6) = ctx.AddRangeInput(Enums._RangeType.CL975, StringTable.GetResourceString(1140897), StringTable.GetResourceString(867427), 311, 4636)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1140530))
                ' This input ends with 4637 here and in case 686, and with 4633 in cases 681 and
                ' 685.
                items(129) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(170700), 1599, 4637)
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ctx.SetSize(50, 60)
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1140583), 5, 3361, 2331, 0, 0, 0)
                ' Slot 26 (1140962) comes before slot 31 (1140588) on screen here, while case 681
                ' shows slot 31 first. The plot list follows suit with 30 before 32. Reordering
                ' these lines changes only screen order, and each slot stays tied to its label.
                items(26) = ctx.AddListItem(StringTable.GetResourceString(1140962), 5, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(1140588), 5, 3361, 2331, 0, 0, 0)
                items(130) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3573 here and 3570 in case 681.
                PanelBuilder.AddSmallButtons(3573, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(1140583), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(1140962), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(1140588), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(50, 140)
                ' Combo 150 uses 1140969 and 3580 in this case and in 686. Cases 681, 683 and 685
                ' use 1075196 and 3569.
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1140969), 3580, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140962), StringTable.GetResourceString(1140988), 3578, 1132)
                ' The 1140583 combo in slot 151 ends with 3577 here, 3564 in 681 and 3590 in 683.
                ' Slot 157 keeps 3568 in 681 and 682 but takes 3591 in 683.
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140583), StringTable.GetResourceString(1140611), 3577, 1132)
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140588), StringTable.GetResourceString(1140614), 3568, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3567, 1132)

            ' Case 683 uses title resource 889648, as cases 684 and 689 do, and adds a combo
            ' in slot 10, a label column and a panel of two combos and a list. Its report list
            ' has six items (slot 132 extra) while the plot list has five.
            Case 683
                title = StringTable.GetResourceString(889648)
                upper = 170
                ReDim items(upper)
                ctx.AddPanel(280, 270, True)
                Dim summaryText As String = StringTable.GetResourceString(1140993)
                ' 300 is the largest last argument passed to BuildSummary in any case.
                items(1) = ctx.BuildSummary(0, 3583, summaryText, 300)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4626)
                ' Header 1141026 replaces 301357 above the N input in cases 683 and 684. The combo
                ' in slot 10 is added under the same header.
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(1141026))
                ' The N input passes 2708 as its second text here. The other narrow cases use
                ' 2701, 32259, 900355 and 1002817.
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(2708), 309, 4627)
                ' This combo passes a sixth argument of 100. The combos in the closing combo
                ' section pass only five.
                items(10) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1141099), StringTable.GetResourceString(21503), 339, 4642, 100)
                items(120) = ctx.AddGroupHeader(StringTable.GetResourceString(159629))
                ' Slot 9 keeps the CL type and 518 of cases 681 and 682 but takes 841722 as its
                ' second text, the same string as the Power input of case 680. Slot 8 changes to
                ' GEP05_LEP4 with 1562, the number the GT0 input passes in case 681.
                items(9) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1140274), StringTable.GetResourceString(841722), 518, 4645)
                items(8) = ctx.AddRangeInput(Enums._RangeType.GEP05_LEP4, StringTable.GetResourceString(1141150), StringTable.GetResourceString(89536), 1562, 4646)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140434))
                ' Slot 6 uses GT0_LT1_NEP5 here and in case 684, with 1599 and 4643 in both. In
                ' the same slot, cases 681 and 685 use CL and cases 682 and 686 use CL975.
                items(6) = ctx.AddRangeInput(Enums._RangeType.GT0_LT1_NEP5, StringTable.GetResourceString(1140477), StringTable.GetResourceString(320585), 1599, 4643)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1141241))
                ' EffSiz takes slot 129 under header 1141241, replacing the StdDevRange of cases
                ' 681, 682, 685 and 686. It ends with 4641 here and in 684.
                items(129) = ctx.AddRangeInput(Enums._RangeType.EffSiz, StringTable.GetResourceString(1141336), StringTable.GetResourceString(21503), 1599, 4641)
                ' Header 292076 (999372 in case 684) opens the label column. It is stored in slot
                ' 134, which no other narrow case fills and which case 688 uses for a StdDevRange
                ' input.
                items(134) = ctx.AddGroupHeader(StringTable.GetResourceString(292076))
                ' labelWidth 55 and spacerOffset -7 are reused by every label and spacer so
                ' the column stays uniform. Labels and spacers alternate and the column ends
                ' on a label, so eight labels take seven spacers. The spacer after slot 139
                ' goes to slot 142, so slots 140 and 141 stay Nothing in this case.
                Dim labelWidth As Integer = 55
                Dim spacerOffset As Integer = -7
                items(135) = ctx.AddLabel(StringTable.GetResourceString(1141375), labelWidth)
                items(136) = ctx.BuildVertSpacer(spacerOffset)
                items(137) = ctx.AddLabel(StringTable.GetResourceString(1141494), labelWidth)
                items(138) = ctx.BuildVertSpacer(spacerOffset)
                items(139) = ctx.AddLabel(StringTable.GetResourceString(1141611), labelWidth)
                items(142) = ctx.BuildVertSpacer(spacerOffset)
                items(143) = ctx.AddLabel(StringTable.GetResourceString(1141759), labelWidth)
                items(144) = ctx.BuildVertSpacer(spacerOffset)
                items(145) = ctx.AddLabel(StringTable.GetResourceString(1141830), labelWidth)
                items(146) = ctx.BuildVertSpacer(spacerOffset)
                items(147) = ctx.AddLabel(StringTable.GetResourceString(1142002), labelWidth)
                items(148) = ctx.BuildVertSpacer(spacerOffset)
                items(149) = ctx.AddLabel(StringTable.GetResourceString(1142079), labelWidth)
                ' After slot 149 the last spacer and label jump to 163 and 164, past the 150s
                ' where this case's combos go. Slot 163 is a spacer here but the text input in the
                ' wide cases.
                items(163) = ctx.BuildVertSpacer(spacerOffset)
                items(164) = ctx.AddLabel(StringTable.GetResourceString(1142229), labelWidth)
                ' The extra AddPanel(260, 100) holds the choice combos and the list input.
                ' Only cases 683 and 684 build it; case 689 uses its own AddPanel(265, 100).
                ctx.AddPanel(260, 100)
                items(126) = ctx.AddGroupHeader(StringTable.GetResourceString(890308))
                ' This BuildControl call takes only the button type and two resource strings,
                ' while the combos elsewhere go through AddComboInput with numbers. Slots 126 and
                ' 127 are filled this way in cases 683 and 684, and case 689 stores an
                ' AddComboInput result in slot 126 instead.
                items(127) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1142421), StringTable.GetResourceString(1142448))
                items(116) = ctx.AddGroupHeader(StringTable.GetResourceString(1142533))
                ' The second choice group, header 1142533 in slot 116 and its combo in slot 117,
                ' exists only in this case. In cases 687 and 688 slot 116 holds a spreadsheet tool
                ' button.
                items(117) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1142620), StringTable.GetResourceString(1142655))
                items(45) = ctx.AddGroupHeader(StringTable.GetResourceString(1142706))
                ' The list input passes 1 as its third argument where the others in this file
                ' pass 0, with an empty item string and width 300.
                items(46) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1142751), 1, 3581, 4650, "", 300)
                ' After the extra panel, the options panel opens with the same AddPanel(185, 60)
                ' as cases 681, 682, 685 and 686. From here to the end of the case the pattern
                ' matches theirs.
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ctx.SetSize(50, 60)
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1140583), 5, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(1140588), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(872167), 5, 3361, 2331, 0, 0, 0)
                ' Slot 130 takes 1139215 here and in case 684, where 681, 682, 685 and 686 put
                ' 903577. The matching plot option in slot 131 and combo in slot 155 change to the
                ' same text.
                items(130) = ctx.AddListItem(StringTable.GetResourceString(1139215), 5, 3361, 2331, 0, 0, 0)
                items(132) = ctx.AddListItem(StringTable.GetResourceString(1142808), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3586 here and 3585 in case 684, so these numbers do not follow case order.
                PanelBuilder.AddSmallButtons(3586, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(1140583), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(1140588), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(872167), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(1139215), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(50, 140)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1075196), 3569, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                ' Slot 151 ends with 3590 and slot 157 with 3591, unlike cases 681 and 682. Slot
                ' 154 ends with 3589, which case 684 repeats.
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140583), StringTable.GetResourceString(1140611), 3590, 1132)
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140588), StringTable.GetResourceString(1140614), 3591, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872167), StringTable.GetResourceString(1140608), 3589, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139215), StringTable.GetResourceString(1043073), 3587, 1132)

            ' Case 684 matches case 683 except for the label count, the missing second choice
            ' group (slots 116 and 117), and a list input in slot 7 in place of slots 9 and 8.
            Case 684
                title = StringTable.GetResourceString(889648)
                upper = 170
                ReDim items(upper)
                ' The first panel argument is 170 here, the smallest in any case, and the
                ' summary's last argument is 185.
                ctx.AddPanel(170, 270, True)
                Dim summaryText As String = StringTable.GetResourceString(1142817)
                items(1) = ctx.BuildSummary(0, 3584, summaryText, 185)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4626)
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(1141026))
                ' 32259 is this case's second text for the N input. The 309 and 4627 do not
                ' change.
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(32259), 309, 4627)
                items(10) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1141099), StringTable.GetResourceString(21503), 339, 4642, 100)
                ' Header 1142846 in slot 125 heads a single GEP05_LEP4 input in slot 7. Slot 125
                ' holds a header in cases 684 to 686 but a Ratio_GT0 range input in cases 687 to
                ' 689.
                items(125) = ctx.AddGroupHeader(StringTable.GetResourceString(1142846))
                items(7) = ctx.AddRangeInput(Enums._RangeType.GEP05_LEP4, StringTable.GetResourceString(1142885), StringTable.GetResourceString(89529), 1562, 4644)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140434))
                ' 1142934 and 1142945 are the second texts of slots 6 and 129 here, where case 683
                ' uses 320585 and 21503.
                items(6) = ctx.AddRangeInput(Enums._RangeType.GT0_LT1_NEP5, StringTable.GetResourceString(1140477), StringTable.GetResourceString(1142934), 1599, 4643)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1141241))
                items(129) = ctx.AddRangeInput(Enums._RangeType.EffSiz, StringTable.GetResourceString(1141336), StringTable.GetResourceString(1142945), 1599, 4641)
                items(134) = ctx.AddGroupHeader(StringTable.GetResourceString(999372))
                ' Same alternation as case 683, but with seven labels and six spacers stored
                ' in consecutive slots 135 to 147.
                Dim labelWidth As Integer = 55
                Dim spacerOffset As Integer = -7
                ' The first four labels repeat case 683's texts 1141375, 1141494, 1141611 and
                ' 1141759. This case does not skip 140 and 141, so the fourth label lands in slot
                ' 141 instead of 143, and slot 143 holds a different label, 1142980.
                items(135) = ctx.AddLabel(StringTable.GetResourceString(1141375), labelWidth)
                items(136) = ctx.BuildVertSpacer(spacerOffset)
                items(137) = ctx.AddLabel(StringTable.GetResourceString(1141494), labelWidth)
                items(138) = ctx.BuildVertSpacer(spacerOffset)
                items(139) = ctx.AddLabel(StringTable.GetResourceString(1141611), labelWidth)
                items(140) = ctx.BuildVertSpacer(spacerOffset)
                items(141) = ctx.AddLabel(StringTable.GetResourceString(1141759), labelWidth)
                items(142) = ctx.BuildVertSpacer(spacerOffset)
                items(143) = ctx.AddLabel(StringTable.GetResourceString(1142980), labelWidth)
                items(144) = ctx.BuildVertSpacer(spacerOffset)
                items(145) = ctx.AddLabel(StringTable.GetResourceString(1143085), labelWidth)
                items(146) = ctx.BuildVertSpacer(spacerOffset)
                items(147) = ctx.AddLabel(StringTable.GetResourceString(1143247), labelWidth)
                ' Without case 683's second choice group, this panel holds one header and combo,
                ' in slots 126 and 127, followed by the list group in slots 45 and 46.
                ctx.AddPanel(260, 100)
                items(126) = ctx.AddGroupHeader(StringTable.GetResourceString(890308))
                items(127) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1142421), StringTable.GetResourceString(1142448))
                items(45) = ctx.AddGroupHeader(StringTable.GetResourceString(1142706))
                items(46) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1142751), 1, 3581, 4650, "", 300)
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ctx.SetSize(50, 60)
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22 carries 920682 here and in cases 685 and 686, where cases 681 to 683 use
                ' 1140583. No slot 31 is filled here, so the report runs 20, 22, 26, 130 and 132,
                ' and 132 again has no plot option.
                items(22) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(872167), 5, 3361, 2331, 0, 0, 0)
                items(130) = ctx.AddListItem(StringTable.GetResourceString(1139215), 5, 3361, 2331, 0, 0, 0)
                items(132) = ctx.AddListItem(StringTable.GetResourceString(1142808), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3585, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(872167), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(1139215), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(50, 140)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1143443), 3569, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                ' Slot 156 holds the 920682 combo with 1048295 here and in 685 and 686, ending
                ' with 3588, 3565 and 3576. Cases 681 to 683 build slot 157 from 1140588 instead,
                ' and these three cases leave 157 Nothing.
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3588, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872167), StringTable.GetResourceString(1140608), 3589, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1139215), StringTable.GetResourceString(1043073), 3587, 1132)

            Case 685
                ' Case 685 puts its label in slot 89 where cases 681, 682 and 686 use slot 88.
                title = StringTable.GetResourceString(878039)
                upper = 170
                ReDim items(upper)
                ' Cases 685 and 686 both open with AddPanel(250, 270, True). The summary's last
                ' argument is 270 here and 275 in 686.
                ctx.AddPanel(250, 270, True)
                Dim summaryText As String = StringTable.GetResourceString(1143470)
                items(1) = ctx.BuildSummary(0, 3592, summaryText, 270)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(1143503), 480, 6, 0, 1)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4626)
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(301357))
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(900355), 309, 4627)
                items(125) = ctx.AddGroupHeader(StringTable.GetResourceString(1143552))
                ' GT0 here replaces the CL and GT0 pair of cases 681 and 682 with a single
                ' input in slot 7.
                items(7) = ctx.AddRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(1143581), StringTable.GetResourceString(89543), 1562, 4629)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140434))
                ' Slot 6 keeps case 681's CL input with the same 1599 and 4631. Slot 129 keeps its
                ' StdDevRange with 4633 but takes 21503 as its second text instead of 170700.
                items(6) = ctx.AddRangeInput(Enums._RangeType.CL, StringTable.GetResourceString(1140477), StringTable.GetResourceString(906942), 1599, 4631)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1140530))
                items(129) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1599, 4633)
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ctx.SetSize(50, 60)
                ' There are four report items and four plot options here, in slots 20, 22, 26 and
                ' 130 and in 21, 29, 30 and 131. Slots 31 and 32 are not filled, so both stay
                ' Nothing.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(872167), 5, 3361, 2331, 0, 0, 0)
                items(130) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3593 here and 3594 in case 686.
                PanelBuilder.AddSmallButtons(3593, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(872167), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(50, 140)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1075196), 3569, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                ' Slot 154 ends with 3566 here, as in case 681. Slot 156 ends with 3565, and slot
                ' 155 ends with 3567, the value cases 681, 682, 685 and 686 share.
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(872167), StringTable.GetResourceString(1140608), 3566, 1132)
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3565, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3567, 1132)

            ' Case 686 pairs with case 685 the way case 682 pairs with case 681: CL975 for
            ' slot 6 and 1140962 in place of 872167.
            Case 686
                title = StringTable.GetResourceString(878039)
                upper = 170
                ReDim items(upper)
                ctx.AddPanel(250, 270, True)
                ' The summary text is passed inline here, as in case 682, and the last argument is
                ' 275.
                items(1) = ctx.BuildSummary(0, 3595, StringTable.GetResourceString(1143660), 275)
                ' The label goes to slot 88 with width 460, as in cases 681 and 682, where case
                ' 685 used slot 89.
                items(88) = ctx.AddLabel(StringTable.GetResourceString(1143695), 460, 6, 0, 1)
                items(124) = ctx.AddGroupHeader(StringTable.GetResourceString(1012526))
                items(3) = ctx.AddRangeInput(Enums._RangeType.CL5, StringTable.GetResourceString(1068006), StringTable.GetResourceString(906942), 518, 4635)
                items(119) = ctx.AddGroupHeader(StringTable.GetResourceString(301357))
                items(5) = ctx.AddRangeInput(Enums._RangeType.N_GE4, StringTable.GetResourceString(1140241), StringTable.GetResourceString(1002817), 309, 4627)
                items(125) = ctx.AddGroupHeader(StringTable.GetResourceString(1143754))
                ' The single input in slot 7 keeps GT0 and 1562 from case 685 but ends with 4634,
                ' where 685 passes 4629.
                items(7) = ctx.AddRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(1143793), StringTable.GetResourceString(992167), 1562, 4634)
                items(133) = ctx.AddGroupHeader(StringTable.GetResourceString(1140818))
                ' Slot 6 repeats case 682's CL975 input with 311 and 4636, but its second text is
                ' 906942 where 682 passes 867427.
                items(6) = ctx.AddRangeInput(Enums._RangeType.CL975, StringTable.GetResourceString(1140897), StringTable.GetResourceString(906942), 311, 4636)
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(1140530))
                items(129) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1599, 4637)
                ctx.AddPanel(185, 60)
                items(121) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddStandardButton()
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, ctx)
                items(162) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(170) = ctx.BuildDesignBounds()
                items(47) = ctx.AddSecondCheckBox()
                items(122) = ctx.BuildGraphStep()
                ctx.SetSize(50, 60)
                items(20) = ctx.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(26) = ctx.AddListItem(StringTable.GetResourceString(1140962), 5, 3361, 2331, 0, 0, 0)
                items(130) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(123) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3594 here and 3593 in case 685.
                PanelBuilder.AddSmallButtons(3594, items, ctx, 160)
                ctx.AddPanel(170, 160)
                items(18) = ctx.AddPanelHeader()
                ctx.SetSize(50, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(29) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(30) = ctx.AddListOption(StringTable.GetResourceString(1140962), 5, 3361, 2332, 0, 0, 0)
                items(131) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(50, 140)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1140969), 3580, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1068293), StringTable.GetResourceString(1140601), 3579, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1140962), StringTable.GetResourceString(1140988), 3578, 1132)
                ' Slot 156 ends with 3576 here, against 3565 in case 685. The nearby 3578 and 3580
                ' match case 682.
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3576, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3567, 1132)

            ' The wide cases set upper to 210, giving 211 slots (0 to 210). Design bounds go
            ' to slot 210 and the summary to slot 186. Their slot numbering is unrelated to
            ' cases 680 to 686.
            Case 687
                title = StringTable.GetResourceString(878039)
                upper = 210
                ReDim items(upper)
                ctx.AddPanel(225, 270, True)
                ' Integers declared with Dim start at 0 and strings start at Nothing. firstWidth,
                ' secondWidth and rowOffset are read only after they are set further down, and
                ' each string is assigned before it is used.
                Dim firstWidth, secondWidth, rowOffset As Integer
                Dim titleStart, titleEnd, listItems3, listItems4, titleText, listItems1, listItems2 As String
                titleStart = StringTable.GetResourceString(1143872)
                titleEnd = StringTable.GetResourceString(1143907)
                ' The title joins two resource strings before FormatList. Every FormatList
                ' call in this file passes "" as its second argument.
                titleText = ctx.FormatList(titleStart & titleEnd, "")
                ' 3596 and 130 are the same in all three wide cases. The text is a FormatList
                ' result, so the first argument is 1, as in case 680.
                items(186) = ctx.BuildSummary(1, 3596, titleText, 130)
                items(139) = ctx.AddGroupHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddGroupHeader(StringTable.GetResourceString(247586))
                items(31) = ctx.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                ' buttonLeft is read by the two tool buttons in slots 115 and 116 in this case.
                ' Case 688 also uses it, minus 44, for slot 78.
                Dim buttonLeft As Integer = 614
                ' listHeight has no value until it is assigned below and reads as 0 before that,
                ' so any use must stay after the assignment. Case 689 does not declare it and
                ' passes 270 directly.
                Dim listHeight As Integer
                ' Headers 1076713 and 1076778 in slots 30 and 34 head the two spreadsheet groups
                ' that follow. Case 689 uses 1146114 and 1146179 in the same slots.
                items(30) = ctx.AddGroupHeader(StringTable.GetResourceString(1076713))
                items(34) = ctx.AddGroupHeader(StringTable.GetResourceString(1076778))
                ' Both tool buttons pass the same InputSpreadsheet, buttonLeft and 3909, so only
                ' their slots, 115 and 116, tell them apart. Case 689 builds neither.
                items(115) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet, buttonLeft, 3909)
                items(116) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet, buttonLeft, 3909)
                ' This combo passes 3964 at this position; case 688 passes 4671 in the same
                ' place.
                items(38) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                listHeight = 297
                ' In the wide cases each list input takes its items from a FormatList call made
                ' shortly before it. The results are kept in locals named in line order:
                ' listItems1, listItems2 and so on.
                listItems1 = ctx.FormatList(StringTable.GetResourceString(1143934), "")
                ' These first two list inputs pass seven arguments and end with the list text and
                ' 270. Later list inputs add 0, 0 after the height.
                items(39) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, listItems1, 270)
                ' Combos 41 and 42 pass nine arguments: an empty string, 270 and 0, 0 after 2747
                ' and their own value. Every AddComboInput inside the spreadsheet groups of the
                ' wide cases uses this form.
                items(41) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                items(42) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                ' Case 687 passes label 2681 for slot 40; case 688 passes 9737 for the same
                ' slot.
                items(40) = ctx.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1144139), StringTable.GetResourceString(2681), 1897, 4893)
                ' Slot 49 is a second NGroup_GT1 input with the same 1897. Slots 40 and 49 differ
                ' in label and last value, 4893 and 4850. Case 689 builds only the slot-40 input.
                items(49) = ctx.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1144194), StringTable.GetResourceString(9737), 1897, 4850)
                ' Every MultiLineTextBox in the wide cases passes 322374 as its second text and 0,
                ' 0, 0 at the end, so only the label and the fourth value change.
                items(43) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144259), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                listItems2 = ctx.FormatList(StringTable.GetResourceString(1144320), "")
                items(56) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, listItems2, 270)
                items(57) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                items(58) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                items(160) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                ' listItems3 is built before the subheading and tool button and is first read by
                ' the list input in slot 120.
                listItems3 = ctx.FormatList(StringTable.GetResourceString(1144493), "")
                items(119) = ctx.AddSubHeading(StringTable.GetResourceString(1144608))
                ' This tool button passes no position, unlike the two in slots 115 and 116. Case
                ' 688 stores its counterpart in slot 77 and builds a different control into slot
                ' 78.
                items(78) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' The two list inputs in this group take their height from listHeight (297).
                ' The list inputs of the first group pass 270 directly.
                items(120) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1144683), 0, 3598, 4656, listItems3, listHeight, 0, 0)
                items(121) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144712), StringTable.GetResourceString(321868), 2747, 4657, "", 270, 0, 0)
                items(123) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144753), StringTable.GetResourceString(322374), 4658, 0, 0, 0)
                ' Within the spreadsheet groups of cases 687 to 689, StdDevRange inputs pass 735
                ' and the Ratio_GT0 and GEP5_LE2 inputs pass 736. The StdDevRange input under the
                ' StdDev button passes 349 instead.
                items(124) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1144814), StringTable.GetResourceString(21503), 735, 4659)
                items(125) = ctx.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1144845), StringTable.GetResourceString(1144884), 736, 4676)
                listItems4 = ctx.FormatList(StringTable.GetResourceString(1144905), "")
                items(112) = ctx.AddSubHeading(StringTable.GetResourceString(1144966))
                ' Slot 47 holds this tool button in the wide cases. In cases 680 to 686 it holds
                ' the second checkbox, which the wide cases store in slot 181.
                items(47) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(45) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3597, 4669, listItems4, listHeight, 0, 0)
                items(46) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(1145036), 2747, 4654, "", 270, 0, 0)
                ' GEP5_LE2 in slot 4 shares 1144884 and 736 with the Ratio_GT0 input in slot 125.
                ' Case 688 uses Ratio_GT0 in slot 4.
                items(4) = ctx.AddRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1144884), 736, 4889)
                items(48) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145090), StringTable.GetResourceString(322374), 4651, 0, 0, 0)
                items(3) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1145151), StringTable.GetResourceString(21503), 735, 4652)
                items(113) = ctx.AddSubHeading(StringTable.GetResourceString(1125677))
                ' The StdDev button goes to slot 7 in all three wide cases. In 687 and 689 the
                ' slot-44 StdDevRange input follows it, while case 688 puts its third spreadsheet
                ' group after it.
                items(7) = ctx.BuildToolButton(Enums._ToolButton.StdDev)
                ' This range input passes nine arguments, ending with an empty string and 0, 0, 0,
                ' where the ones above pass five.
                items(44) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 4653, "", 0, 0, 0)
                ctx.AddPanel(150, 285)
                items(185) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                ' The wide options panel builds two checkboxes, in slots 182 and 28. Slot 28 gets
                ' a FormatList text as its fourth argument, while in the narrow cases the same
                ' slot holds the numbered checkbox tied to slot 112.
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ' Here the combo stored in slot 175 is the only control between EndUpdate and
                ' BeginUpdate, where cases 680 to 686 put the standard button. Keep the pair
                ' balanced.
                ctx.EndUpdate()
                ' All three wide cases pass identical arguments for this combo: an empty label,
                ' 21503, 371, 1121, an empty string, 60, 205 and 1.
                items(175) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                ' This case passes ProcedureType.OneGroupN, as case 680 does; cases 681 to 686
                ' pass OneGroupNAlt. Slots 180, 90, 210, 181 and everything after them are
                ' assigned only after this call returns.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, ctx)
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(210) = ctx.BuildDesignBounds()
                items(181) = ctx.AddSecondCheckBox()
                ' These widths are set after ParseFieldValues and read by the report items below.
                ' rowOffset is 60 in every wide case, while secondWidth is 55 here, 65 in 688 and
                ' 40 in 689.
                firstWidth = 65
                secondWidth = 55
                rowOffset = 60
                items(140) = ctx.BuildGraphStep()
                ' The report section runs SaveCursor, the first-column items, PushState(True),
                ' RestoreCursor and SetSecondaryBase(210), the second-column items, then
                ' PopState(True), in all three wide cases. A new report item belongs inside one of
                ' the two runs of AddListItem calls.
                ctx.SaveCursor()
                ' The first column is 11, 13, 18, 16, 14 and 22 here and in case 688. Case 689
                ' keeps 11 and 13 and then uses 14, 22, 36 and 37.
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(18) = ctx.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, rowOffset, 0, firstWidth)
                ' Items 16, 6, 35 and 9 pass 3 as their second argument where the rest pass 5.
                ' The same pattern appears in cases 688 and 689 for the items they share.
                items(16) = ctx.AddListItem(StringTable.GetResourceString(1145182), 3, 3361, 2331, rowOffset, 0, firstWidth)
                items(14) = ctx.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(986319), 5, 3361, 2331, rowOffset, 0, firstWidth)
                ctx.PushState(True)
                ctx.RestoreCursor()
                ' This 210 is a separate literal from upper, which is also 210 in these cases.
                ' Changing one does not change the other, and the second combo column uses 280.
                ctx.SetSecondaryBase(210)
                ' The second column uses secondWidth, 55 here, against 65 in the first column.
                items(10) = ctx.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(33) = ctx.AddListItem(StringTable.GetResourceString(1137229), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(6) = ctx.AddListItem(StringTable.GetResourceString(1145187), 3, 3361, 2331, rowOffset, 0, secondWidth)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(1145196), 3, 3361, 2331, rowOffset, 0, secondWidth)
                items(19) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(9) = ctx.AddListItem(StringTable.GetResourceString(1145205), 3, 3361, 2331, rowOffset, 0, secondWidth)
                ctx.PopState(True)
                ' SetSecondaryBase(0) is called twice in a row after PopState, here and in
                ' cases 688 and 689.
                ctx.SetSecondaryBase(0)
                ctx.SetSecondaryBase(0)
                ' The text-input header 846160 goes to slot 147 here, slot 123 in cases 681 to 686
                ' and slot 45 in case 680. In cases 683 and 684 slot 147 is a label in the column.
                items(147) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' 3602, 3612 and 3623 are the first arguments in the three wide cases, and 170 is
                ' the same in all three.
                PanelBuilder.AddSmallButtons(3602, items, ctx, 170)
                ' The plot panel is 100 by 140, where the narrow cases use 170 by 150 or 170
                ' by 160.
                ctx.AddPanel(100, 140)
                items(89) = ctx.AddPanelHeader()
                ' The plot options form one column. No PushState or RestoreCursor comes between
                ' this SaveCursor and the next one.
                ctx.SaveCursor()
                firstWidth = 65
                secondWidth = 65
                ' There are seven plot options here, in slots 8, 21, 20, 85, 86, 76 and 77. Case
                ' 688 has six, in slots 8, 21, 20, 76, 74 and 75, and case 689 has seven with slot
                ' 20 last.
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(20) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(85) = ctx.AddListOption(StringTable.GetResourceString(1145187), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(86) = ctx.AddListOption(StringTable.GetResourceString(1145196), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(76) = ctx.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(77) = ctx.AddListOption(StringTable.GetResourceString(1137229), 5, 3361, 2332, rowOffset, 0, firstWidth)
                ' SetSecondaryBase(0) is applied again before the format group, so the combos
                ' start from base 0 whatever the report section left behind.
                ctx.SetSecondaryBase(0)
                items(109) = ctx.AddGroupHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                ' SetWidth(65) applies to the eight combos of the first column. The second column
                ' sets 60 after RestoreCursor.
                ctx.SetWidth(65)
                ' The first format combo, 933433, ends with 3775 here, 3615 in 688 and 3622 in
                ' 689. The Power and Alpha combos in slots 154 and 162 pass 397 and 395 in all
                ' three wide cases.
                items(167) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1145220), 3775, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3765, 1132)
                ' Slot 159 ends with 3443 in all three wide cases, even though case 689 gives it
                ' different texts.
                items(159) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3443, 1132)
                items(161) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3756, 1132)
                ' Slot 172 closes the first combo column here. Case 688 moves it to the head of
                ' the second column, after its SetWidth(65).
                items(172) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3766, 1132)
                ' The combo section uses the same push/restore/pop sequence as the report
                ' columns but with base 280. SetWidth is set again inside it, so it has to
                ' come after RestoreCursor.
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase(280)
                ctx.SetWidth(60)
                ' The second column's slots, 157, 151, 170, 150, 156, 152 and 158, are out of
                ' numeric order. Slot 170 is a combo here but holds the design bounds in cases 680
                ' to 686.
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145284), StringTable.GetResourceString(1145299), 3608, 1132)
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145316), StringTable.GetResourceString(1145331), 3600, 1132)
                items(170) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1137229), StringTable.GetResourceString(1137332), 3613, 1132)
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145187), StringTable.GetResourceString(1145348), 3442, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145196), StringTable.GetResourceString(1145355), 3601, 1132)
                ' The last combo ends with 426 here and in case 689. Case 688 passes 3614 with a
                ' different label.
                items(158) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                ctx.PopState(True)
                ' Each wide case ends on SetSecondaryBase(0), so ctx leaves this method with that
                ' base. The narrow cases end on a combo input and never call SetSecondaryBase.
                ctx.SetSecondaryBase(0)

            ' Case 688 reuses the frame and most slots of case 687. It adds a third
            ' spreadsheet group in slots 130 to 135 with its button in slot 78, and its combo
            ' in slot 38 uses 4671. Both report columns are 65 wide.
            Case 688
                title = StringTable.GetResourceString(878039)
                upper = 210
                ReDim items(upper)
                ctx.AddPanel(225, 270, True)
                Dim firstWidth, secondWidth, rowOffset As Integer
                ' listItems5 is the extra local this case needs for its third spreadsheet group.
                Dim titleStart, titleEnd, listItems3, listItems4, listItems5, titleText, listItems1, listItems2 As String
                titleStart = StringTable.GetResourceString(1143872)
                titleEnd = StringTable.GetResourceString(1143907)
                titleText = ctx.FormatList(titleStart & titleEnd, "")
                items(186) = ctx.BuildSummary(1, 3596, titleText, 130)
                items(139) = ctx.AddGroupHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddGroupHeader(StringTable.GetResourceString(247586))
                items(31) = ctx.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                Dim buttonLeft As Integer = 614
                Dim listHeight As Integer
                items(30) = ctx.AddGroupHeader(StringTable.GetResourceString(1076713))
                items(34) = ctx.AddGroupHeader(StringTable.GetResourceString(1076778))
                items(115) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet, buttonLeft, 3909)
                items(116) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet, buttonLeft, 3909)
                items(38) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 4671, 100)
                listHeight = 297
                listItems1 = ctx.FormatList(StringTable.GetResourceString(1143934), "")
                items(39) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, listItems1, 270)
                items(41) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                items(42) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                ' Both NGroup_GT1 inputs pass 9737 as their second text in this case.
                items(40) = ctx.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1144139), StringTable.GetResourceString(9737), 1897, 4893)
                items(49) = ctx.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1144194), StringTable.GetResourceString(9737), 1897, 4850)
                items(43) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144259), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                listItems2 = ctx.FormatList(StringTable.GetResourceString(1144320), "")
                items(56) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, listItems2, 270)
                items(57) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                items(58) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                items(160) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                ' The list and combo of this first spreadsheet group end with 3607, 4663 and 4664,
                ' where case 687 passes 3598, 4656 and 4657. The list text comes from 1145362,
                ' where case 687 uses 1144493.
                listItems3 = ctx.FormatList(StringTable.GetResourceString(1145362), "")
                items(119) = ctx.AddSubHeading(StringTable.GetResourceString(1144608))
                ' This group's tool button goes to slot 77, which case 687 uses for a plot option.
                ' Slot 78 here is filled by BuildButtonSpec further down.
                items(77) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(120) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1144683), 0, 3607, 4663, listItems3, listHeight, 0, 0)
                items(121) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144712), StringTable.GetResourceString(321868), 2747, 4664, "", 270, 0, 0)
                ' In this group the ratio input comes before the text box in slot 123, unlike
                ' the order in case 687. Line order sets position, so keep it as written.
                items(125) = ctx.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1144845), StringTable.GetResourceString(1144884), 736, 4676)
                items(123) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145413), StringTable.GetResourceString(322374), 4665, 0, 0, 0)
                listItems4 = ctx.FormatList(StringTable.GetResourceString(1145478), "")
                items(112) = ctx.AddSubHeading(StringTable.GetResourceString(1144966))
                items(47) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(45) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3606, 4660, listItems4, listHeight, 0, 0)
                items(46) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(1145036), 2747, 4661, "", 270, 0, 0)
                ' Slot 4 is Ratio_GT0 here, where case 687 uses GEP5_LE2, and it ends with 4675 in
                ' place of 4889.
                items(4) = ctx.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1144884), 736, 4675)
                items(48) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145521), StringTable.GetResourceString(322374), 4662, 0, 0, 0)
                ' Subheading 1145586 in slot 113 opens the third spreadsheet group. Case 687 uses
                ' slot 113 for the 1125677 subheading above its StdDev button.
                items(113) = ctx.AddSubHeading(StringTable.GetResourceString(1145586))
                ' The third spreadsheet button is placed at buttonLeft - 44, that is 614 - 44
                ' = 570. It is built with BuildButtonSpec into slot 78, where case 687 stores
                ' a BuildToolButton result.
                items(78) = ctx.BuildButtonSpec(Enums._ToolButton.InputSpreadsheet, buttonLeft - 44, 0, 0, 0)
                ' The StdDev button sits inside this group here, after the button in slot 78 and
                ' before the group's list input.
                items(7) = ctx.BuildToolButton(Enums._ToolButton.StdDev)
                listItems5 = ctx.FormatList(StringTable.GetResourceString(1145637), "")
                ' This list input passes 1 as its third argument, like the list inputs of cases
                ' 683 and 684. Every other wide list input passes 0.
                items(130) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1145742), 1, 3603, 4666, listItems5, listHeight, 0, 0)
                items(131) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145769), StringTable.GetResourceString(320462), 2747, 4667, "", 270, 0, 0)
                ' The group's inputs are laid out in slot order 130, 131, 135, 133 and 134, so
                ' slot 135 appears on screen before 133.
                items(135) = ctx.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1145830), StringTable.GetResourceString(315786), 736, 4677)
                items(133) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145867), StringTable.GetResourceString(322374), 4668, 0, 0, 0)
                ' Slot 134 is a StdDevRange input with 735 and 4670. This case fills none of slots
                ' 3, 44 and 124, so they stay Nothing.
                items(134) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1145930), StringTable.GetResourceString(21503), 735, 4670)
                ctx.AddPanel(150, 285)
                items(185) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ctx.EndUpdate()
                items(175) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, ctx)
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(210) = ctx.BuildDesignBounds()
                items(181) = ctx.AddSecondCheckBox()
                firstWidth = 65
                secondWidth = 65
                rowOffset = 60
                items(140) = ctx.BuildGraphStep()
                ctx.SaveCursor()
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(18) = ctx.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(16) = ctx.AddListItem(StringTable.GetResourceString(1145182), 3, 3361, 2331, rowOffset, 0, firstWidth)
                items(14) = ctx.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(986319), 5, 3361, 2331, rowOffset, 0, firstWidth)
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase(210)
                ' The second report column starts with slot 19, which case 687 places at the
                ' end of its second column.
                items(19) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(10) = ctx.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(1137229), 5, 3361, 2331, rowOffset, 0, secondWidth)
                ' Slots 36 and 9 close the second column, 36 with 5 and 9 with 3 as the second
                ' argument. The second column has five items against six in the first.
                items(36) = ctx.AddListItem(StringTable.GetResourceString(1145999), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(9) = ctx.AddListItem(StringTable.GetResourceString(1146006), 3, 3361, 2331, rowOffset, 0, secondWidth)
                ctx.PopState(True)
                ctx.SetSecondaryBase(0)
                ctx.SetSecondaryBase(0)
                items(147) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3612, items, ctx, 170)
                ctx.AddPanel(100, 140)
                items(89) = ctx.AddPanelHeader()
                ctx.SaveCursor()
                firstWidth = 65
                secondWidth = 65
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(20) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(76) = ctx.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(74) = ctx.AddListOption(StringTable.GetResourceString(1137229), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(75) = ctx.AddListOption(StringTable.GetResourceString(1145999), 5, 3361, 2332, rowOffset, 0, firstWidth)
                ctx.SetSecondaryBase(0)
                items(109) = ctx.AddGroupHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                ctx.SetWidth(65)
                items(167) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1146021), 3615, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(153) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                items(155) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3765, 1132)
                items(159) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3443, 1132)
                items(161) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3756, 1132)
                ' Both combo columns have seven entries here because slot 172 moves after the
                ' push. SetWidth(65) is set again after RestoreCursor, matching the first column.
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase(280)
                ctx.SetWidth(65)
                items(172) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3766, 1132)
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145284), StringTable.GetResourceString(1145299), 3608, 1132)
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145316), StringTable.GetResourceString(1145331), 3600, 1132)
                ' Slot 150 takes 1146042 here, a text case 687 does not use, and comes fourth in
                ' the second column.
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1146042), StringTable.GetResourceString(1146055), 3605, 1132)
                items(170) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1137229), StringTable.GetResourceString(1137332), 3613, 1132)
                ' Slot 158 ends with 3614 here instead of 426. Its label is 1145999, the same as
                ' report item 36 and plot option 75.
                items(158) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1145999), StringTable.GetResourceString(1146070), 3614, 1132)
                ctx.PopState(True)
                ctx.SetSecondaryBase(0)

            ' Case 689 uses title resource 889648 and a 255 panel. It has one spreadsheet
            ' button group and an extra AddPanel(265, 100) holding three combos in slots 129,
            ' 130 and 132.
            Case 689
                title = StringTable.GetResourceString(889648)
                upper = 210
                ReDim items(upper)
                ctx.AddPanel(255, 270, True)
                Dim firstWidth, secondWidth, rowOffset As Integer
                ' Only two list variables are declared here, because this case has two spreadsheet
                ' groups and no listHeight.
                Dim listItems2, listItems1 As String
                ' titleText comes from a single resource, not the two-part join of cases 687 and
                ' 688.
                Dim titleText As String = ctx.FormatList(StringTable.GetResourceString(1146075), "")
                items(186) = ctx.BuildSummary(1, 3596, titleText, 130)
                items(139) = ctx.AddGroupHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddGroupHeader(StringTable.GetResourceString(247586))
                items(31) = ctx.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                items(30) = ctx.AddGroupHeader(StringTable.GetResourceString(1146114))
                items(34) = ctx.AddGroupHeader(StringTable.GetResourceString(1146179))
                ' This combo passes 4678 with label 9737; cases 687 and 688 use slot 38 the
                ' same way with different values.
                items(38) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9737), 350, 4678, 100)
                ' There is no slot-49 input here and no spreadsheet buttons in slots 115 and 116.
                ' The slot-40 NGroup_GT1 ends with 4679.
                items(40) = ctx.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1146212), StringTable.GetResourceString(2696), 1897, 4679)
                items(160) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                listItems1 = ctx.FormatList(StringTable.GetResourceString(1146267), "")
                ' The first group is built with subheading 112 and its tool button in slot 47, the
                ' same arrangement case 687 uses for its second group.
                items(112) = ctx.AddSubHeading(StringTable.GetResourceString(1146344))
                items(47) = ctx.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' The list inputs here pass 270 where cases 687 and 688 pass listHeight (297) in
                ' the same position.
                items(45) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1146417), 0, 3619, 4680, listItems1, 270, 0, 0)
                items(46) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1146452), StringTable.GetResourceString(1146491), 2747, 4683, "", 270, 0, 0)
                ' Slot 5 is a combo in this group. In cases 681 to 686 it holds the N input.
                items(5) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1146506), StringTable.GetResourceString(1146573), 2747, 4684, "", 270, 0, 0)
                items(4) = ctx.AddRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(1146590), StringTable.GetResourceString(1146631), 736, 4685)
                items(48) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1146648), StringTable.GetResourceString(322374), 4686, 0, 0, 0)
                items(3) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1146715), StringTable.GetResourceString(21503), 735, 4682)
                listItems2 = ctx.FormatList(StringTable.GetResourceString(1146762), "")
                items(119) = ctx.AddSubHeading(StringTable.GetResourceString(1146889))
                ' The second group has no tool button, and subheading 119 leads straight into its
                ' list input.
                items(120) = ctx.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1147004), 0, 3618, 4681, listItems2, 270, 0, 0)
                items(121) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147039), StringTable.GetResourceString(1147078), 2747, 4687, "", 270, 0, 0)
                items(123) = ctx.AddTextInput(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1147093), StringTable.GetResourceString(322374), 4688, 0, 0, 0)
                items(124) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1147160), StringTable.GetResourceString(9731), 735, 4689)
                ' The combo in slot 126 comes before the Ratio_GT0 input in slot 125 on screen.
                ' Slots 121 and 126 share 1147078 as their second text.
                items(126) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147237), StringTable.GetResourceString(1147078), 2747, 4690, "", 270, 0, 0)
                items(125) = ctx.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1147304), StringTable.GetResourceString(21503), 736, 4691)
                ' Subheading 1125677 in slot 113 and the StdDev button in slot 7 follow case 687.
                ' The slot-44 input here takes 9731 where 687 passes 21503.
                items(113) = ctx.AddSubHeading(StringTable.GetResourceString(1125677))
                items(7) = ctx.BuildToolButton(Enums._ToolButton.StdDev)
                items(44) = ctx.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 349, 4653, "", 0, 0, 0)
                ctx.AddPanel(265, 100)
                ' Header 890308 is the text that heads slot 126 in cases 683 and 684, but here it
                ' goes to slot 128.
                items(128) = ctx.AddGroupHeader(StringTable.GetResourceString(890308))
                ' Slots 129 and 130 pass the same 3616, 4649 and 100 but different labels.
                items(129) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147345), StringTable.GetResourceString(2696), 3616, 4649, 100)
                items(130) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147424), StringTable.GetResourceString(2696), 3616, 4649, 100)
                items(131) = ctx.AddGroupHeader(StringTable.GetResourceString(1147511))
                ' This third combo uses 3617, 4647 and 120, where the pair above uses 3616, 4649
                ' and 100. Its label, resource 1142655, is the second text of the slot-117 combo
                ' in case 683.
                items(132) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1142655), StringTable.GetResourceString(1147572), 3617, 4647, 120)
                ctx.AddPanel(150, 285)
                items(185) = ctx.AddGroupHeader(StringTable.GetResourceString(845779))
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ctx.EndUpdate()
                items(175) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, ctx)
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(210) = ctx.BuildDesignBounds()
                items(181) = ctx.AddSecondCheckBox()
                ' secondWidth of 40 here matches the SetWidth(40) of the second combo column.
                firstWidth = 65
                secondWidth = 40
                rowOffset = 60
                items(140) = ctx.BuildGraphStep()
                ctx.SaveCursor()
                ' All eleven report items in this case pass 5 as their second argument, and none
                ' passes 3.
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(14) = ctx.AddListItem(StringTable.GetResourceString(1147587), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(1147596), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(36) = ctx.AddListItem(StringTable.GetResourceString(1147605), 5, 3361, 2331, rowOffset, 0, firstWidth)
                items(37) = ctx.AddListItem(StringTable.GetResourceString(1147614), 5, 3361, 2331, rowOffset, 0, firstWidth)
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase(210)
                ' The second column has five items here: 10, 33, 6, 35 and 19. Slots 6 and 35 use
                ' labels 910419 and 910387, which the plot options 85 and 86 and the combos 156
                ' and 152 repeat.
                items(10) = ctx.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(33) = ctx.AddListItem(StringTable.GetResourceString(1137229), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(6) = ctx.AddListItem(StringTable.GetResourceString(910419), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(910387), 5, 3361, 2331, rowOffset, 0, secondWidth)
                items(19) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, rowOffset, 0, secondWidth)
                ctx.PopState(True)
                ctx.SetSecondaryBase(0)
                ctx.SetSecondaryBase(0)
                items(147) = ctx.AddGroupHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3623, items, ctx, 170)
                ctx.AddPanel(100, 140)
                items(89) = ctx.AddPanelHeader()
                ctx.SaveCursor()
                firstWidth = 65
                secondWidth = 65
                ' There are seven plot options here, with 85 and 86 third and fourth and slot 20
                ' last. Case 687 puts slot 20 third.
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(85) = ctx.AddListOption(StringTable.GetResourceString(910419), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(86) = ctx.AddListOption(StringTable.GetResourceString(910387), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(76) = ctx.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(77) = ctx.AddListOption(StringTable.GetResourceString(1137229), 5, 3361, 2332, rowOffset, 0, firstWidth)
                items(20) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, rowOffset, 0, firstWidth)
                ctx.SetSecondaryBase(0)
                items(109) = ctx.AddGroupHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                ctx.SetWidth(65)
                items(167) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1147623), 3622, 1132)
                items(154) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Slot 159 keeps 3443, as in the other wide cases, but takes different texts,
                ' 1129808 and 1129863.
                items(159) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3443, 1132)
                ' Slots 157 and 151 keep 3608 and 3600 from case 687 with new texts. They close
                ' the first column, which has six combos here.
                items(157) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147644), StringTable.GetResourceString(1147661), 3608, 1132)
                items(151) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1147676), StringTable.GetResourceString(1147693), 3600, 1132)
                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase(280)
                ' The second combo column has five entries at width 40, the same value as
                ' secondWidth.
                ctx.SetWidth(40)
                items(170) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                items(150) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1137229), StringTable.GetResourceString(1137332), 3613, 1132)
                items(156) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910419), StringTable.GetResourceString(921199), 3620, 1132)
                items(152) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910387), StringTable.GetResourceString(1147708), 3621, 1132)
                items(158) = ctx.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                ctx.PopState(True)
                ctx.SetSecondaryBase(0)
        End Select
    End Sub

End Module
