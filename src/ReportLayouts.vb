''' <summary>
''' Turns a procedure code into a settings-panel layout. It drives a PanelBuilder.PanelContext
''' through a fixed sequence of panel, caption, input, check box, list and drop-down calls, and
''' stores each returned handle in title_content at a slot that names the entry. For 551 the array
''' has 171 slots and field parsing uses OneGroupN. The five other supported codes share a 343-slot
''' layout parsed with TwoGroupN and differ in a few entries. The context collects entries in call
''' order while the array fills out of order, so ParseFieldValues and the button helpers get a
''' partly filled array in which later slots are still Nothing.
''' </summary>
Module ReportLayouts

    ''' <summary>
    ''' Fills the three ByRef outputs and adds entries to the panel context for one procedure code.
    ''' Each entry's handle is stored in title_content at a fixed index, and that index identifies
    ''' the entry, not the call order. The call order is the order in which the builder receives the
    ''' entries, so moving a call changes that order even when its index stays the same.
    ''' </summary>
    Public Sub BuildReportLayout(ByRef c_ma_menu As Integer, ByRef text_describe_content As String, ByRef count_content As Integer, ByRef title_content() As String, ByRef _form_Thiet_lap_Excel_Template As PanelBuilder.PanelContext)
        ' There is no Case Else. For any code other than 551, 552, 556, 557, 558 or 559, nothing
        ' is added to the panel context and every ByRef output keeps the value the caller passed
        ' in, including an old title_content array or Nothing.
        Select Case c_ma_menu
            ' Of the slots this case assigns, 7, 10, 18, 29 to 33, 38, 40, 41, 43 to 45, 94 to 99,
            ' 112, 154, 156 and 170 are assigned by no other case. Code that reads title_content
            ' therefore has to know which procedure code built it before it can tell what a slot
            ' holds.
            Case 551

                ' All six cases use the same description resource (878039); only the entries
                ' differ.
                text_describe_content = StringTable.GetResourceString(878039)

                ' count_content is the upper bound, not the length: ReDim title_content(170) gives
                ' 171 slots, 0 through 170. The highest index assigned in this case is 170, the
                ' fourth check box. An entry with a larger index throws IndexOutOfRangeException
                ' unless this value is raised with it.
                count_content = 170

                ' ReDim without Preserve builds a new array of Nothing strings. Because the
                ' parameter is ByRef, the caller gets that new array and loses whatever it held
                ' before. Slots not assigned below stay Nothing, and none of the direct
                ' assignments use slot 0.
                ReDim title_content(count_content)

                ' Opens the first panel. 551 passes 220 where the 342-slot cases pass 200 to 230,
                ' and every case passes 270 and True.
                _form_Thiet_lap_Excel_Template.AddPanel(220, 270, True)

                ' Here the summary goes in slot 10 with 2998 and 250. The 342-slot cases put it in
                ' slot 1 with 3006 and 160, so a slot number can hold a different entry from one
                ' case to the next.
                title_content(10) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 2998, _form_Thiet_lap_Excel_Template.FormatList(StringTable.GetResourceString(1115023), ""), 250)
                ' Captions return handles like every other entry, so they take slots and must fit
                ' under the array bound. Here two captions, in slots 38 and 40, are added back to
                ' back after the summary and before any range input.
                title_content(38) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(1115048))
                ' Slot 39 is never assigned in any case, so the array has gaps between filled
                ' slots even inside a run of nearby indices.
                title_content(40) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(1115083))

                ' The first argument picks the range type the input is checked against. The same
                ' Power input (841709, 841722, 1286, 2747) opens the inputs in every case and
                ' always goes to slot 9.
                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Slots 8 and 3 share the CL range type, the unit resource 906942 and 311. They
                ' differ only in caption and last argument (4171 and 4172).
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1115138), StringTable.GetResourceString(906942), 311, 4171)
                ' In 551 slot 3 is this CL input with 4172. In 552 it is a Ratio_LT1_RL input, and
                ' the other four cases never assign it, so the same index holds three different
                ' things or nothing depending on the code.
                title_content(3) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1115189), StringTable.GetResourceString(906942), 311, 4172)

                ' Resource 301357 is also a caption in the 342-slot cases, under slot 293, where
                ' it comes just before the first list control. Here it comes just before the N_GE3
                ' input in slot 7.
                title_content(41) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))
                ' The 342-slot cases also use N_GE3, for slot 329, with a different caption and
                ' different arguments.
                title_content(7) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(1115254), StringTable.GetResourceString(322057), 309, 4170)

                ' The same caption resource 824698 is stored under slot 305 in the 342-slot cases,
                ' where it follows every range input except those in slots 2, 3 and 5. Here it
                ' introduces the StdDev tool button and the inputs after it.
                title_content(29) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))

                'Standardabweichung
                title_content(6) = _form_Thiet_lap_Excel_Template.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                ' After the Power input, the six range inputs take last arguments 4171 (slot 8),
                ' 4172 (slot 3), 4170 (slot 7), 4173 (slot 5), 4174 (slot 1) and 4175 (slot 4) in
                ' creation order. The run 4170 to 4175 is complete but does not follow the call
                ' order, so a new input here needs its own number checked against this run.
                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1115319), StringTable.GetResourceString(9737), 111, 4173)

                ' In this case slot 1 is an Unbounded range input. In the other five cases slot 1
                ' holds the summary, so what slot 1 means depends on the procedure code.
                title_content(1) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(1115378), StringTable.GetResourceString(21503), 111, 4174)

                ' Slots 5 and 4 share the StdDevRange type but pass 111 and 370, with different
                ' captions and units.
                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1115427), StringTable.GetResourceString(21503), 370, 4175)

                ' Second panel. 551 passes 65 here where the other cases pass 185; all pass 60.
                _form_Thiet_lap_Excel_Template.AddPanel(65, 60)
                ' Resource 845779 opens the second panel in every case, under slot 43 here and
                ' slot 296 in the 342-slot cases. The check box in slot 11 always follows it
                ' directly.
                title_content(43) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))

                ' This check box (847154, 1, 1032) and its slot 11 are the same in all six cases.
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument equals the slot that AddColumnSelector fills just below: 112 here,
                ' 144 in the 342-slot cases. The two numbers are kept equal in every case.
                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(112)

                ' AddColumnSelector is the only entry created between EndUpdate and BeginUpdate.
                ' Everything from ParseFieldValues on runs after BeginUpdate. Keep these three
                ' calls in this order when adding entries nearby.
                _form_Thiet_lap_Excel_Template.EndUpdate()

                ' Slot 112 is assigned only here, and no other entry in any case uses it, so
                ' nothing else overwrites the selector's handle.
                title_content(112) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                ' EndUpdate and BeginUpdate each appear once per case, always as this pair around
                ' the selector. In every case the split falls right after AddNumberedCheckBox, so
                ' entries on either side of it are the same kinds in all six layouts.
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' Only 551 passes OneGroupN; the five 342-slot cases pass TwoGroupN. The call
                ' receives the whole array after the selector has been stored in slot 112.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, title_content, _form_Thiet_lap_Excel_Template)

                ' The five check boxes are created in the order first, third, fourth, second,
                ' fifth. Here their slots are 161, 94, 170, 47 and 44. The 342-slot cases use 161,
                ' 90, 341, 47 and 300, so only 161 and 47 are shared by all cases.
                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                ' Slot 94 holds the third check box only in 551. Each handle goes under a fixed
                ' slot as soon as its call returns, so slot numbers say nothing about creation
                ' order: here 94 is filled before 170, 47 and 44.
                title_content(94) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                ' This box takes the array's top index, 170. In the 342-slot cases the fourth box
                ' goes to 341, one below their top slot, 342, which a list item takes.
                title_content(170) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                ' Slot 44 is assigned only in 551. No other case stores anything there.
                title_content(44) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                ' Each caption in this group appears twice more, as an AddListOption in the next
                ' panel and as an AddDropDown at the end, each time under its own slot. Item,
                ' option and drop-down slots are: 841709 in 20, 21, 155; 1115484 in 90, 95, 153;
                ' 1115499 in 30, 97, 154; 920682 in 31, 98, 151; 921654 in 33, 96, 157; 847551 in
                ' 32, 99, 156. A caption added here normally needs its partners in both places.
                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                ' In 551, slot 90 holds this list item. In the other cases slot 90 is the third
                ' check box.
                title_content(90) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(1115484), 5, 3361, 2331, 0, 0, 0)
                ' All six list items here pass the same numbers 5, 3361, 2331, 0, 0, 0, and only
                ' caption and slot tell them apart. The 342-slot cases pass the same six numbers
                ' to their list items.
                title_content(30) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(1115499), 5, 3361, 2331, 0, 0, 0)

                ' The items are created in caption order 841709, 1115484, 1115499, 920682, 921654,
                ' 847551, which stores them in slots 20, 90, 30, 31, 33, 32. Slot 33 is therefore
                ' filled before slot 32.
                title_content(31) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)

                title_content(33) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(921654), 5, 3361, 2331, 0, 0, 0)

                ' 847551 is the last list item in this case. Its option goes to slot 99 and its
                ' drop-down to slot 156, and that drop-down is the final entry this case creates.
                title_content(32) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(847551), 5, 3361, 2331, 0, 0, 0)
                ' Caption 846160 sits under slot 45 here and under slot 301 in the 342-slot cases.
                ' In every case it is the entry created right before the text box in slot 13.
                title_content(45) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                ' The text box in slot 13 takes the same captions and 510, 0, 80 in all six cases.
                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Only 551 calls AddSmallButtons (2999). The other cases call AddPlainButtons with
                ' Code1 and a per-case number. All of them pass 150.
                Call PanelBuilder.AddSmallButtons(2999, title_content, _form_Thiet_lap_Excel_Template, 150)
                ' Unlike the 342-slot cases, this AddPanel call leaves out the third argument.
                _form_Thiet_lap_Excel_Template.AddPanel(170, 150)

                ' The divider is the first entry after the third AddPanel in every case. 551
                ' stores it in slot 18 and the 342-slot cases in slot 290. Everything from here on
                ' is created after the button helper has returned, so that helper received the
                ' option and drop-down slots as Nothing.
                title_content(18) = _form_Thiet_lap_Excel_Template.AddDivider()

                ' SetSize(65, 60) matches the earlier AddPanel(65, 60). The 342-slot cases size
                ' their list groups with 120, 60.
                _form_Thiet_lap_Excel_Template.SetSize(65, 60)
                ' The captions and arguments match the AddListItem group, except that 2332
                ' replaces 2331 and each option gets a new slot.
                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' Option slots follow the caption order of the list items, so the six options land
                ' in 21, 95, 97, 98, 96, 99. Index order and creation order disagree for slot 96,
                ' which is created fifth but sits between 95 and 97.
                title_content(95) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(1115484), 5, 3361, 2332, 0, 0, 0)
                title_content(97) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(1115499), 5, 3361, 2332, 0, 0, 0)

                title_content(98) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)

                title_content(96) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(921654), 5, 3361, 2332, 0, 0, 0)

                title_content(99) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                ' Caption 846438 in slot 19 is shared by all six cases and always comes just
                ' before the drop-downs. In the 342-slot cases SaveCursor runs right after it;
                ' here SetSize does.
                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))

                ' 551 lays out all eight drop-downs under one SetSize(80, 140) with no
                ' SaveCursor/RestoreCursor pair. The 342-slot cases split theirs into two columns.
                _form_Thiet_lap_Excel_Template.SetSize(80, 140)
                ' The drop-downs in slots 150 and 152 have captions that no list item or option
                ' uses. The other six reuse the list captions mapped above. Every drop-down passes
                ' 1132 as its last argument.
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1115514), 2946, 1132)

                ' In creation order, the fourth arguments of this case's drop-downs are 2946,
                ' 3004, 397, 3002, 3003, 3000, 3005, 3001. So 3000 to 3005 are all used, but out
                ' of order. Resource 74384 here is also the second caption of drop-down 336 in the
                ' 342-slot cases.
                title_content(152) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1115539), StringTable.GetResourceString(74384), 3004, 1132)

                ' Slot 155 holds the 841709 drop-down here, with 277655 and 397. In the 342-slot
                ' cases that exact caption pair and 397 go to slot 159, and slot 155 instead holds
                ' the 841731 drop-down with 395.
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                ' In the 342-slot cases slot 153 holds the 975102 drop-down with 3013 instead. So
                ' slot 153 differs in caption and numbers between 551 and the rest.
                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1115484), StringTable.GetResourceString(1115560), 3002, 1132)

                ' Slot 154 is assigned only in 551, like slot 156 further down.
                title_content(154) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1115499), StringTable.GetResourceString(1115567), 3003, 1132)

                ' Slot 151 here holds the 920682 drop-down with 3000. The 342-slot cases put a
                ' different caption there (1073290 or 870509), or, in 558, leave it empty.
                title_content(151) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3000, 1132)

                ' Slot 157 is the 921654 drop-down here. In the 342-slot cases it holds the 842014
                ' drop-down with 406, in the first column.
                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921654), StringTable.GetResourceString(3428), 3005, 1132)
                ' After this call Select ends and the sub returns. title_content then holds every
                ' handle stored above, and unassigned slots such as 0, 2 and 39 are still Nothing.
                title_content(156) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(847551), StringTable.GetResourceString(165187), 3001, 1132)

            ' The five 342-slot cases (552, 557, 556, 558, 559) make the same sequence of calls.
            ' They differ only in: the first panel width; the slot 8 last argument; the note
            ' resource; the inputs in slots 2, 3 and 5; the list captions and drop-downs in slots
            ' 22, 307, 311, 314, 151 and 152; the button code; and two extra entries in 559. A
            ' change to a shared entry has to be repeated in each of the five.
            Case 552

                ' The 342-slot cases set the description, the bound and the ReDim in the same
                ' order as 551, so the array is always replaced before the first panel call.
                text_describe_content = StringTable.GetResourceString(878039)

                ' The highest index assigned is 342 (the first list item after the check boxes),
                ' so 343 slots, 0 through 342, are exactly enough.
                count_content = 342

                ' From here on, ParseFieldValues and AddPlainButtons get this 343-element array.
                ' When each of them is called, the slots this case assigns later still hold
                ' Nothing.
                ReDim title_content(count_content)

                ' First panel width is 210 here, 215 in 557, 230 in 556, 200 in 558 and 205 in
                ' 559.
                _form_Thiet_lap_Excel_Template.AddPanel(210, 270, True)

                ' The summary list text below is built from these lookups, with resource 39637
                ' fetched again for each separator, and every 342-slot case repeats the same
                ' lookups with the same numbers.
                Dim getRegion_any_file As String = StringTable.GetResourceString(1063430)
                Dim c_zeit_zone_start As String = StringTable.GetResourceString(1059829)
                Dim c_zeit_zone_end As String = StringTable.GetResourceString(1059872)
                Dim c_zeit_zone_file As String = StringTable.GetResourceString(1059915)

                ' Three captions joined with resource 39637 between them, so two separators for
                ' three items. FormatList receives them in the order c_zeit_zone_end,
                ' c_zeit_zone_file, getRegion_any_file.
                Dim title_zeit_zone As String = c_zeit_zone_end & StringTable.GetResourceString(39637) & c_zeit_zone_file & StringTable.GetResourceString(39637) & getRegion_any_file

                ' The summary in slot 1 with 3006 and 160 is identical in all five 342-slot cases.
                title_content(1) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 3006, _form_Thiet_lap_Excel_Template.FormatList(title_zeit_zone, ""), 160)


                ' Labels 88 and 89 differ only in caption and third argument: -3 and 17, which are
                ' 20 apart. Both pass 540, 0, 1.
                title_content(88) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)

                ' Slots 88 and 89 are used only by the 342-slot cases; 551 creates no labels.
                title_content(89) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                ' Captions 303 and 304 use resources 277655 and 247586, the same resources that
                ' serve as second captions of the drop-downs in slots 159 and 155.
                title_content(303) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(277655))
                title_content(304) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(247586))

                ' Caption 841678 in slot 292 comes directly before the Power input in all five
                ' 342-slot cases, and in 559 the two extra entries come before it. 551 has no such
                ' caption.
                title_content(292) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(841678))

                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Here slot 8 uses the Alpha type instead of 551's CL. Its last argument is 4180
                ' in 552, 557 and 556, 4194 in 558 and 4199 in 559.
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)

                title_content(293) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))


                ' These four lookups supply the item text for the first list control. Like the
                ' other locals, they exist only inside this Case block.
                Dim getDanh_sach_Muestra As String = StringTable.GetResourceString(919854)
                Dim getSo_nhom_muestra As String = StringTable.GetResourceString(933600)
                Dim getMuestra_Matrix As String = StringTable.GetResourceString(933635)
                Dim getSo_muestra_true As String = StringTable.GetResourceString(933672)

                ' Four items with three separators, fed to the list control in slot 313.
                Dim title_List_Matrix_Muestra As String = getDanh_sach_Muestra _
                                                          & StringTable.GetResourceString(39637) & getSo_nhom_muestra _
                                                          & StringTable.GetResourceString(39637) & getMuestra_Matrix _
                                                          & StringTable.GetResourceString(39637) & getSo_muestra_true


                ' Both list controls pass 942138 and 325. This one takes 1781 and 3261; the one in
                ' slot 323 takes 1785 and 3262. The inputs that follow it are slots 6, 317, 117,
                ' 118, 329 and 330.
                title_content(313) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, title_List_Matrix_Muestra, 325)
                ' The NGroup inputs all pass 2701 and 1794. They differ in caption and last
                ' argument.
                title_content(6) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                ' Slot 317 and its later twin, slot 320, pass 1064 as last argument. The other
                ' range inputs around the two list controls use numbers from 3282 to 3289, and
                ' 3286 is not used.
                title_content(317) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                ' Slot 117 and its twin, slot 321, both pass 3284, so the twins of 117 and 317
                ' repeat their arguments exactly.
                title_content(117) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                ' Slot 118 passes 3283 but its twin, slot 322, passes 3285. So the Ratio_Alloc
                ' pair differs in last argument, while the NGroup pairs do not.
                title_content(118) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)

                ' The N_GE3 input in slot 329 has no twin after the second list control. It
                ' appears once in each 342-slot case.
                title_content(329) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                ' Slot 330 passes 3289 and its twin, slot 328, passes 3287. Both use 1877 and the
                ' unit resource 2696.
                title_content(330) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' These five lookups supply the items of the list control in slot 323. They are
                ' fetched again in each case, so each case builds its own copy of the joined text.
                Dim getSig_level_display As String = StringTable.GetResourceString(920022)
                Dim getPooled As String = StringTable.GetResourceString(920061)
                Dim getStd_Dev As String = StringTable.GetResourceString(920090)
                Dim getEstimate As String = StringTable.GetResourceString(920119)
                Dim getConf_level As String = StringTable.GetResourceString(920148)


                ' Five items with four separators, fed to the list control in slot 323.
                Dim title_get_Sig_level_display As String = getSig_level_display & StringTable.GetResourceString(39637) _
                                                            & getPooled & StringTable.GetResourceString(39637) _
                                                            & getStd_Dev & StringTable.GetResourceString(39637) _
                                                            & getEstimate & StringTable.GetResourceString(39637) _
                                                            & getConf_level

                ' The inputs after this list control reuse the captions of slots 317, 117, 118 and
                ' 330 under slots 320, 321, 322 and 328. A caption change meant for both groups
                ' has to be made in both places.
                title_content(323) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, title_get_Sig_level_display, 325)

                ' This input matches slot 317 in every argument, and only the slot differs. The
                ' two handles therefore identify two separate entries that share one caption.
                title_content(320) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(321) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(322) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                title_content(328) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                ' Slot 4 is the same IntegerRange2To100 input in all five 342-slot cases.
                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

                ' Caption 824698 under slot 305 is followed by the note in slot 294 and then by
                ' whichever of the inputs in slots 2, 3 and 5 the case creates.
                title_content(305) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))
                ' The note uses 1115572 in every 342-slot case except 558, which uses 1115824.
                title_content(294) = _form_Thiet_lap_Excel_Template.AddNote(StringTable.GetResourceString(1115572))

                ' The cases differ most in slots 2 and 3. 552 puts Ratio_GT1_RU in slot 2 and
                ' Ratio_LT1_RL in slot 3. 557 uses Ratio_LT1, 556 Ratio_GT1 and 559 Ratio_GT0,
                ' each in slot 2 only. 558 assigns neither slot. Among the 342-slot cases, only
                ' 552 assigns slot 3.
                title_content(2) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(9731), 960, 4186)

                ' Slot 3 passes 961 alongside 960 for slot 2, and its last argument, 4187, is one
                ' above slot 2's 4186 in this case.
                title_content(3) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(320342), 961, 4187)

                ' Slot 5 passes 959 in every case and is Ratio_GT0 except in 558, which uses
                ' Ratio_GT0_NE1. Its last argument is 4248 here, 4250 in 557, 4249 in 556, 4251 in
                ' 558 and 4252 in 559. Its unit resource is 89550 here and in 556, 89543 in 557
                ' and 559, and 911985 in 558.
                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4248)

                ' The second panel is 185 wide in every 342-slot case.
                _form_Thiet_lap_Excel_Template.AddPanel(185, 60)

                title_content(296) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' 144 matches the slot that AddColumnSelector fills below.
                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(144)

                ' Same order as in 551: EndUpdate, the selector, then BeginUpdate.
                ' ParseFieldValues follows BeginUpdate in every case.
                _form_Thiet_lap_Excel_Template.EndUpdate()

                ' No other entry in the 342-slot cases uses slot 144, so the selector has this
                ' slot to itself.
                title_content(144) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' All five 342-slot cases pass TwoGroupN.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, title_content, _form_Thiet_lap_Excel_Template)

                ' Slots 161, 90, 341, 47 and 300, created in the order first, third, fourth,
                ' second, fifth.
                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                title_content(90) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                ' Slot 341 is used only for this check box, and only in the 342-slot cases.
                title_content(341) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                title_content(300) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                ' The list group is sized 120 wide here, against 65 in 551.
                _form_Thiet_lap_Excel_Template.SetSize(120, 60)


                ' Slot 342 is the last index in the array. Its caption 920511 has no AddListOption
                ' or AddDropDown partner, unlike the captions that follow.
                title_content(342) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                ' Item, option and drop-down slots in 552 are: 841709 in 20, 21, 159; 841731 in
                ' 308, 310, 155; 1073290 in 307, 314, 151; 1073283 in 22, 311, 152; 868819 in 316,
                ' 315, 160. 846370 (145, 339) and 846405 (331, 340) have options but no drop-down.
                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                ' The 841731 caption is shared with the Alpha input in slot 8, just as 841709 is
                ' shared with the Power input in slot 9.
                title_content(308) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 307 carries 1073290 here. 557, 556 and 559 put 870509 in it, and 558 does
                ' not assign it.
                title_content(307) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(1073290), 5, 3361, 2331, 0, 0, 0)


                ' Slot 22 and its partners 311 and 152 appear only in 552.
                title_content(22) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(1073283), 5, 3361, 2331, 0, 0, 0)


                ' In this case the 868819 item is created after the 1073283 item in slot 22. Its
                ' option slot, 315, is one below its item slot, 316.
                title_content(316) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

                ' The items in slots 145 and 331 are the last list items in every 342-slot case,
                ' and they pass the same six numbers as the rest.
                title_content(145) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                title_content(331) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)


                title_content(301) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' The button code is 3014 here, 3018 in 557 and 559, 3017 in 556 and 3019 in 558.
                ' The 150 and Code1 arguments are the same in all five.
                Call PanelBuilder.AddPlainButtons(3014, title_content, _form_Thiet_lap_Excel_Template, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' Unlike 551, this third panel passes True.
                _form_Thiet_lap_Excel_Template.AddPanel(170, 150, True)
                title_content(290) = _form_Thiet_lap_Excel_Template.AddDivider()

                ' This call passes the same 120, 60 as the SetSize before the list items, so the
                ' item group and the option group are sized alike.
                _form_Thiet_lap_Excel_Template.SetSize(120, 60)

                ' These options reuse the list-item captions with 2332 instead of 2331. 920511
                ' gets no option.
                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                ' The options are created in the same caption order as the items. Options 21, 310,
                ' 314, 311, 315, 339, 340 therefore follow items 20, 308, 307, 22, 316, 145, 331
                ' one to one, and only item 342 has no option.
                title_content(310) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                title_content(314) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(1073290), 5, 3361, 2332, 0, 0, 0)

                title_content(311) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(1073283), 5, 3361, 2332, 0, 0, 0)

                title_content(315) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                ' Options 339 and 340 are the highest option slots. Only the check box in 341 and
                ' the list item in 342 sit above them.
                title_content(339) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                title_content(340) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)


                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))
                ' RestoreCursor below goes back to the position saved here. The six drop-downs
                ' between the two calls form the first column.
                _form_Thiet_lap_Excel_Template.SaveCursor()
                ' The first column holds slots 150, 336, 157, 158, 337 and 338. None of their
                ' captions appear in the list groups.
                _form_Thiet_lap_Excel_Template.SetSize(70, 140)

                ' In creation order, the first-column drop-downs pass 3012, 1853, 406, 407, 1856
                ' and 1857 as fourth argument. The last argument, 1132, is the same for every
                ' drop-down in every case.
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)

                title_content(336) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)

                ' Slots 157 and 158 pass the consecutive numbers 406 and 407, and slots 337 and
                ' 338 pass 1856 and 1857.
                title_content(158) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

                title_content(337) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                ' Slot 338 is the last first-column drop-down. RestoreCursor follows it, so a
                ' drop-down added after this call but before RestoreCursor joins the first column.
                title_content(338) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                ' RestoreCursor comes before SetPosition(300, 60, 140). The second column then
                ' holds the drop-downs paired with list captions, plus slot 153 (975102), which
                ' has no list partner.
                _form_Thiet_lap_Excel_Template.RestoreCursor()
                ' Its third argument, 140, is the same 140 that the first column passed to
                ' SetSize.
                _form_Thiet_lap_Excel_Template.SetPosition(300, 60, 140)
                ' The second column creates the 841731 drop-down before the 841709 one, in slots
                ' 155 and then 159. That is the reverse of the list order, where 841709 comes
                ' first.
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                title_content(159) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)


                ' 552 has two drop-downs here: 151 with 3009 and 152 with 3010. 557 and 559 have
                ' only 151, with 3016; 556 has only 151, with 3015; 558 has neither.
                title_content(151) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 3009, 1132)

                ' The two extra drop-downs in 552, in slots 151 and 152, pass 3009 and 3010. These
                ' run straight into 3011 in slot 160 and sit next to 3012 and 3013 in slots 150
                ' and 153.
                title_content(152) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 3010, 1132)

                ' Slots 160 (868819, 3011) and 153 (975102, 3013) end the second column
                ' identically in all five 342-slot cases.
                title_content(160) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                ' Slot 153 holds the final entry created in each 342-slot case.
                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Compared with 552: first panel 215; slot 2 is Ratio_LT1 and slot 3 is not assigned;
            ' caption 870509 in slots 307, 314 and 151; no slots 22, 311 or 152; button code 3018;
            ' drop-down 151 passes 3016.
            Case 557

                text_describe_content = StringTable.GetResourceString(878039)

                ' 557 leaves slots 3, 22, 311 and 152 empty, but the highest index it assigns is
                ' still 342, so the bound cannot shrink.
                count_content = 342

                ReDim title_content(count_content)

                _form_Thiet_lap_Excel_Template.AddPanel(215, 270, True)

                ' Each Case is its own block scope. These are therefore new locals, not the ones
                ' declared in the 552 branch, and that is why every case can reuse the same names.
                Dim getRegion_any_file As String = StringTable.GetResourceString(1063430)
                Dim c_zeit_zone_start As String = StringTable.GetResourceString(1059829)
                Dim c_zeit_zone_end As String = StringTable.GetResourceString(1059872)
                Dim c_zeit_zone_file As String = StringTable.GetResourceString(1059915)

                Dim title_zeit_zone As String = c_zeit_zone_end & StringTable.GetResourceString(39637) & c_zeit_zone_file & StringTable.GetResourceString(39637) & getRegion_any_file

                title_content(1) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 3006, _form_Thiet_lap_Excel_Template.FormatList(title_zeit_zone, ""), 160)


                title_content(88) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)

                title_content(89) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                title_content(303) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(277655))
                title_content(304) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(247586))

                title_content(292) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(841678))

                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)

                title_content(293) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))


                Dim getDanh_sach_Muestra As String = StringTable.GetResourceString(919854)
                Dim getSo_nhom_muestra As String = StringTable.GetResourceString(933600)
                Dim getMuestra_Matrix As String = StringTable.GetResourceString(933635)
                Dim getSo_muestra_true As String = StringTable.GetResourceString(933672)

                Dim title_List_Matrix_Muestra As String = getDanh_sach_Muestra _
                                                          & StringTable.GetResourceString(39637) & getSo_nhom_muestra _
                                                          & StringTable.GetResourceString(39637) & getMuestra_Matrix _
                                                          & StringTable.GetResourceString(39637) & getSo_muestra_true


                title_content(313) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, title_List_Matrix_Muestra, 325)
                title_content(6) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                title_content(317) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(117) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(118) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)

                title_content(329) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                title_content(330) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Dim getSig_level_display As String = StringTable.GetResourceString(920022)
                Dim getPooled As String = StringTable.GetResourceString(920061)
                Dim getStd_Dev As String = StringTable.GetResourceString(920090)
                Dim getEstimate As String = StringTable.GetResourceString(920119)
                Dim getConf_level As String = StringTable.GetResourceString(920148)


                Dim title_get_Sig_level_display As String = getSig_level_display & StringTable.GetResourceString(39637) _
                                                            & getPooled & StringTable.GetResourceString(39637) _
                                                            & getStd_Dev & StringTable.GetResourceString(39637) _
                                                            & getEstimate & StringTable.GetResourceString(39637) _
                                                            & getConf_level

                title_content(323) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, title_get_Sig_level_display, 325)

                title_content(320) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(321) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(322) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                title_content(328) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                ' Slot 4 is assigned before the note and before the inputs in slots 2 and 5. All
                ' three are set before ParseFieldValues, while slot 3 stays Nothing in 557.
                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

                title_content(305) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))
                title_content(294) = _form_Thiet_lap_Excel_Template.AddNote(StringTable.GetResourceString(1115572))

                ' Apart from slot 5, this is the only input in this group for 557. Slot 3 is not
                ' assigned in this case.
                title_content(2) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(990384), 960, 4191)

                ' Unit 89543 is shared with slot 5 in 559. 552 and 556 use 89550, which is also
                ' the unit of the Ratio_Alloc inputs in slots 118 and 322.
                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4250)

                _form_Thiet_lap_Excel_Template.AddPanel(185, 60)

                title_content(296) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(144)

                _form_Thiet_lap_Excel_Template.EndUpdate()

                title_content(144) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' At this call in 557, slot 2 holds the Ratio_LT1 input and slot 3 is Nothing. The
                ' list, option and drop-down slots are all still empty, because they are created
                ' afterwards.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, title_content, _form_Thiet_lap_Excel_Template)

                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                title_content(90) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                title_content(341) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                title_content(300) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)


                title_content(342) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                title_content(308) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 307 carries 870509 in 557, and its partners are option 314 and drop-down
                ' 151.
                title_content(307) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)


                ' Without slot 22, 557 has seven list items: 342, 20, 308, 307, 316, 145 and 331.
                title_content(316) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

                title_content(145) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                title_content(331) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)


                title_content(301) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' 559 also passes 3018 here.
                Call PanelBuilder.AddPlainButtons(3018, title_content, _form_Thiet_lap_Excel_Template, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                _form_Thiet_lap_Excel_Template.AddPanel(170, 150, True)
                title_content(290) = _form_Thiet_lap_Excel_Template.AddDivider()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)

                ' 557 creates six options, 21, 310, 314, 315, 339 and 340, one for each of its
                ' list items except the one in 342.
                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                title_content(310) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                title_content(314) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)

                title_content(315) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                title_content(339) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                title_content(340) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)


                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))
                _form_Thiet_lap_Excel_Template.SaveCursor()

                _form_Thiet_lap_Excel_Template.SetSize(70, 140)
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)

                title_content(336) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)

                title_content(158) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

                title_content(337) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                title_content(338) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                _form_Thiet_lap_Excel_Template.RestoreCursor()
                _form_Thiet_lap_Excel_Template.SetPosition(300, 60, 140)
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                title_content(159) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)


                ' 559 also passes 3016 here; 556 passes 3015.
                title_content(151) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)

                ' The second column in 557 holds five drop-downs, created in the order 155, 159,
                ' 151, 160, 153.
                title_content(160) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Same as 557 except: first panel 230; slot 2 is Ratio_GT1 with 1115686, 867905 and
            ' 4189; slot 5 uses 89550 and 4249; button code 3017; drop-down 151 passes 3015.
            Case 556

                text_describe_content = StringTable.GetResourceString(878039)

                ' 556, like 557, assigns slot 2 but not slot 3, and its highest index is still the
                ' list item in 342.
                count_content = 342

                ReDim title_content(count_content)

                _form_Thiet_lap_Excel_Template.AddPanel(230, 270, True)

                Dim getRegion_any_file As String = StringTable.GetResourceString(1063430)
                Dim c_zeit_zone_start As String = StringTable.GetResourceString(1059829)
                Dim c_zeit_zone_end As String = StringTable.GetResourceString(1059872)
                Dim c_zeit_zone_file As String = StringTable.GetResourceString(1059915)

                Dim title_zeit_zone As String = c_zeit_zone_end & StringTable.GetResourceString(39637) & c_zeit_zone_file & StringTable.GetResourceString(39637) & getRegion_any_file

                title_content(1) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 3006, _form_Thiet_lap_Excel_Template.FormatList(title_zeit_zone, ""), 160)


                title_content(88) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)

                title_content(89) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                title_content(303) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(277655))
                title_content(304) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(247586))

                title_content(292) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(841678))

                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)

                title_content(293) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))


                Dim getDanh_sach_Muestra As String = StringTable.GetResourceString(919854)
                Dim getSo_nhom_muestra As String = StringTable.GetResourceString(933600)
                Dim getMuestra_Matrix As String = StringTable.GetResourceString(933635)
                Dim getSo_muestra_true As String = StringTable.GetResourceString(933672)

                Dim title_List_Matrix_Muestra As String = getDanh_sach_Muestra _
                                                          & StringTable.GetResourceString(39637) & getSo_nhom_muestra _
                                                          & StringTable.GetResourceString(39637) & getMuestra_Matrix _
                                                          & StringTable.GetResourceString(39637) & getSo_muestra_true


                title_content(313) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, title_List_Matrix_Muestra, 325)
                title_content(6) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                title_content(317) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(117) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(118) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)

                title_content(329) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                title_content(330) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Dim getSig_level_display As String = StringTable.GetResourceString(920022)
                Dim getPooled As String = StringTable.GetResourceString(920061)
                Dim getStd_Dev As String = StringTable.GetResourceString(920090)
                Dim getEstimate As String = StringTable.GetResourceString(920119)
                Dim getConf_level As String = StringTable.GetResourceString(920148)


                Dim title_get_Sig_level_display As String = getSig_level_display & StringTable.GetResourceString(39637) _
                                                            & getPooled & StringTable.GetResourceString(39637) _
                                                            & getStd_Dev & StringTable.GetResourceString(39637) _
                                                            & getEstimate & StringTable.GetResourceString(39637) _
                                                            & getConf_level

                title_content(323) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, title_get_Sig_level_display, 325)

                title_content(320) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(321) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(322) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                title_content(328) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

                title_content(305) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))
                title_content(294) = _form_Thiet_lap_Excel_Template.AddNote(StringTable.GetResourceString(1115572))

                ' Only 556 uses Ratio_GT1 for slot 2.
                title_content(2) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(867905), 960, 4189)

                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4249)

                _form_Thiet_lap_Excel_Template.AddPanel(185, 60)

                title_content(296) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(144)

                _form_Thiet_lap_Excel_Template.EndUpdate()

                title_content(144) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' At this call slot 2 holds the Ratio_GT1 input and slot 3 is Nothing, as in 557.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, title_content, _form_Thiet_lap_Excel_Template)

                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                title_content(90) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                title_content(341) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                title_content(300) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)


                title_content(342) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                title_content(308) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                title_content(307) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)

                title_content(316) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

                title_content(145) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                title_content(331) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)


                title_content(301) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                Call PanelBuilder.AddPlainButtons(3017, title_content, _form_Thiet_lap_Excel_Template, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                _form_Thiet_lap_Excel_Template.AddPanel(170, 150, True)
                title_content(290) = _form_Thiet_lap_Excel_Template.AddDivider()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)

                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                title_content(310) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                title_content(314) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)

                title_content(315) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                title_content(339) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                title_content(340) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)


                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))
                _form_Thiet_lap_Excel_Template.SaveCursor()

                _form_Thiet_lap_Excel_Template.SetSize(70, 140)
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)

                title_content(336) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)

                title_content(158) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

                title_content(337) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                title_content(338) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                _form_Thiet_lap_Excel_Template.RestoreCursor()
                _form_Thiet_lap_Excel_Template.SetPosition(300, 60, 140)
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                title_content(159) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)


                ' 3015 here versus 3016 in 557 and 559 is one of the few differences between this
                ' case and those two.
                title_content(151) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3015, 1132)

                ' Like 557 and 559, 556 creates five drop-downs in the second column.
                title_content(160) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Compared with 557: first panel 200; slot 8 last argument 4194; note 1115824; neither
            ' slot 2 nor slot 3 assigned; slot 5 is Ratio_GT0_NE1; no list item, option or
            ' drop-down for 870509 or 1073290; button code 3019.
            Case 558

                text_describe_content = StringTable.GetResourceString(878039)

                ' 558 assigns neither slot 2 nor slot 3, yet its top index is still the list item
                ' in 342, so the array is the same size as in 552.
                count_content = 342

                ReDim title_content(count_content)

                _form_Thiet_lap_Excel_Template.AddPanel(200, 270, True)

                Dim getRegion_any_file As String = StringTable.GetResourceString(1063430)
                Dim c_zeit_zone_start As String = StringTable.GetResourceString(1059829)
                Dim c_zeit_zone_end As String = StringTable.GetResourceString(1059872)
                Dim c_zeit_zone_file As String = StringTable.GetResourceString(1059915)

                Dim title_zeit_zone As String = c_zeit_zone_end & StringTable.GetResourceString(39637) & c_zeit_zone_file & StringTable.GetResourceString(39637) & getRegion_any_file

                title_content(1) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 3006, _form_Thiet_lap_Excel_Template.FormatList(title_zeit_zone, ""), 160)


                title_content(88) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)

                title_content(89) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                title_content(303) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(277655))
                title_content(304) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(247586))

                title_content(292) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(841678))

                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' 4194 here; 552, 557 and 556 pass 4180 and 559 passes 4199.
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4194)

                title_content(293) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))


                Dim getDanh_sach_Muestra As String = StringTable.GetResourceString(919854)
                Dim getSo_nhom_muestra As String = StringTable.GetResourceString(933600)
                Dim getMuestra_Matrix As String = StringTable.GetResourceString(933635)
                Dim getSo_muestra_true As String = StringTable.GetResourceString(933672)

                Dim title_List_Matrix_Muestra As String = getDanh_sach_Muestra _
                                                          & StringTable.GetResourceString(39637) & getSo_nhom_muestra _
                                                          & StringTable.GetResourceString(39637) & getMuestra_Matrix _
                                                          & StringTable.GetResourceString(39637) & getSo_muestra_true


                title_content(313) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, title_List_Matrix_Muestra, 325)
                title_content(6) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                title_content(317) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(117) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(118) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)

                title_content(329) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                title_content(330) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Dim getSig_level_display As String = StringTable.GetResourceString(920022)
                Dim getPooled As String = StringTable.GetResourceString(920061)
                Dim getStd_Dev As String = StringTable.GetResourceString(920090)
                Dim getEstimate As String = StringTable.GetResourceString(920119)
                Dim getConf_level As String = StringTable.GetResourceString(920148)


                Dim title_get_Sig_level_display As String = getSig_level_display & StringTable.GetResourceString(39637) _
                                                            & getPooled & StringTable.GetResourceString(39637) _
                                                            & getStd_Dev & StringTable.GetResourceString(39637) _
                                                            & getEstimate & StringTable.GetResourceString(39637) _
                                                            & getConf_level

                title_content(323) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, title_get_Sig_level_display, 325)

                title_content(320) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(321) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(322) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                title_content(328) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

                title_content(305) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))
                ' Only 558 uses 1115824 for the note.
                title_content(294) = _form_Thiet_lap_Excel_Template.AddNote(StringTable.GetResourceString(1115824))

                ' This is the only input in this group for 558, and no other case uses
                ' Ratio_GT0_NE1.
                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0_NE1, StringTable.GetResourceString(1115631), StringTable.GetResourceString(911985), 959, 4251)

                _form_Thiet_lap_Excel_Template.AddPanel(185, 60)

                title_content(296) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(144)

                _form_Thiet_lap_Excel_Template.EndUpdate()

                title_content(144) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' In 558, slots 2 and 3 are both Nothing when ParseFieldValues receives the array.
                ' In each other 342-slot case at least slot 2 is set by then.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, title_content, _form_Thiet_lap_Excel_Template)

                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                title_content(90) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                title_content(341) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                title_content(300) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)


                title_content(342) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                ' 558 creates six list items: 342, 20, 308, 316, 145 and 331.
                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                ' There is no slot 307 list item here, so there is no option 314 and no drop-down
                ' 151 below either.
                title_content(308) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                title_content(316) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

                title_content(145) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                title_content(331) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)


                title_content(301) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' 3019 is used only by 558.
                Call PanelBuilder.AddPlainButtons(3019, title_content, _form_Thiet_lap_Excel_Template, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                _form_Thiet_lap_Excel_Template.AddPanel(170, 150, True)
                title_content(290) = _form_Thiet_lap_Excel_Template.AddDivider()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)

                ' 558 creates five options, 21, 310, 315, 339 and 340, one for each list item
                ' except the one in 342.
                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                title_content(310) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                title_content(315) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)

                title_content(339) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                title_content(340) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)


                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))
                _form_Thiet_lap_Excel_Template.SaveCursor()

                _form_Thiet_lap_Excel_Template.SetSize(70, 140)
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)

                title_content(336) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)

                title_content(158) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

                title_content(337) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                title_content(338) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                _form_Thiet_lap_Excel_Template.RestoreCursor()
                _form_Thiet_lap_Excel_Template.SetPosition(300, 60, 140)
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                title_content(159) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                ' The second column here has only the two drop-downs tied to list captions plus
                ' 160 and 153. There is no slot 151 or 152.
                title_content(160) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                ' With slots 151 and 152 absent, 558 creates ten drop-downs in all: six in the
                ' first column and four in the second.
                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Same as 557 except: caption 302 and list control 14 in the first panel; slot 8 last
            ' argument 4199; slot 2 is Ratio_GT0 with 4195; slot 5 passes 4252. The button code
            ' 3018 and drop-down 151 with 3016 match 557.
            Case 559

                text_describe_content = StringTable.GetResourceString(878039)

                ' The two extra entries in 559, in slots 302 and 14, both lie below 342, so the
                ' bound stays the same as in the other 342-slot cases.
                count_content = 342

                ReDim title_content(count_content)

                _form_Thiet_lap_Excel_Template.AddPanel(205, 270, True)

                Dim getRegion_any_file As String = StringTable.GetResourceString(1063430)
                Dim c_zeit_zone_start As String = StringTable.GetResourceString(1059829)
                Dim c_zeit_zone_end As String = StringTable.GetResourceString(1059872)
                Dim c_zeit_zone_file As String = StringTable.GetResourceString(1059915)

                Dim title_zeit_zone As String = c_zeit_zone_end & StringTable.GetResourceString(39637) & c_zeit_zone_file & StringTable.GetResourceString(39637) & getRegion_any_file

                title_content(1) = _form_Thiet_lap_Excel_Template.BuildSummary(1, 3006, _form_Thiet_lap_Excel_Template.FormatList(title_zeit_zone, ""), 160)


                title_content(88) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)

                title_content(89) = _form_Thiet_lap_Excel_Template.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                ' Only 559 uses slots 302 and 14. This list control takes 878214, 3043, 4247 and
                ' 240 instead of the 942138 and 325 passed by the other list controls.
                title_content(302) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(977105))
                ' This list control gets an empty string as its item text, while the controls in
                ' slots 313 and 323 get lists joined with resource 39637. It and caption 302 come
                ' before slot 303, so the two extra entries move every later entry two places
                ' further along in the builder's call order.
                title_content(14) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3043, 4247, "", 240)

                title_content(303) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(277655))
                title_content(304) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(247586))

                title_content(292) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(841678))

                title_content(9) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' 4199 here; 558 passes 4194 and the other 342-slot cases pass 4180.
                title_content(8) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)

                title_content(293) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(301357))


                Dim getDanh_sach_Muestra As String = StringTable.GetResourceString(919854)
                Dim getSo_nhom_muestra As String = StringTable.GetResourceString(933600)
                Dim getMuestra_Matrix As String = StringTable.GetResourceString(933635)
                Dim getSo_muestra_true As String = StringTable.GetResourceString(933672)

                Dim title_List_Matrix_Muestra As String = getDanh_sach_Muestra _
                                                          & StringTable.GetResourceString(39637) & getSo_nhom_muestra _
                                                          & StringTable.GetResourceString(39637) & getMuestra_Matrix _
                                                          & StringTable.GetResourceString(39637) & getSo_muestra_true


                title_content(313) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, title_List_Matrix_Muestra, 325)
                title_content(6) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                title_content(317) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(117) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(118) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)

                title_content(329) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                title_content(330) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Dim getSig_level_display As String = StringTable.GetResourceString(920022)
                Dim getPooled As String = StringTable.GetResourceString(920061)
                Dim getStd_Dev As String = StringTable.GetResourceString(920090)
                Dim getEstimate As String = StringTable.GetResourceString(920119)
                Dim getConf_level As String = StringTable.GetResourceString(920148)


                Dim title_get_Sig_level_display As String = getSig_level_display & StringTable.GetResourceString(39637) _
                                                            & getPooled & StringTable.GetResourceString(39637) _
                                                            & getStd_Dev & StringTable.GetResourceString(39637) _
                                                            & getEstimate & StringTable.GetResourceString(39637) _
                                                            & getConf_level

                title_content(323) = _form_Thiet_lap_Excel_Template.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, title_get_Sig_level_display, 325)

                title_content(320) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)

                title_content(321) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                title_content(322) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                title_content(328) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                title_content(4) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)

                title_content(305) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(824698))
                title_content(294) = _form_Thiet_lap_Excel_Template.AddNote(StringTable.GetResourceString(1115572))

                ' Slot 2 uses caption 1115881 with unit 990384, the same unit resource that 557
                ' gives its slot 2 input.
                title_content(2) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4195)

                ' Both slot 2 and slot 5 are Ratio_GT0 in 559. Slot 2 passes 960 and 4195, and
                ' slot 5 passes 959 and 4252, with the same unit resource, 89543, as slot 5 in
                ' 557.
                title_content(5) = _form_Thiet_lap_Excel_Template.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4252)

                _form_Thiet_lap_Excel_Template.AddPanel(185, 60)

                title_content(296) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(845779))
                title_content(11) = _form_Thiet_lap_Excel_Template.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                title_content(28) = _form_Thiet_lap_Excel_Template.AddNumberedCheckBox(144)

                _form_Thiet_lap_Excel_Template.EndUpdate()

                title_content(144) = _form_Thiet_lap_Excel_Template.AddColumnSelector()
                _form_Thiet_lap_Excel_Template.BeginUpdate()
                ' At this call the 559 array holds its two extra entries in slots 302 and 14, plus
                ' the same slots 557 has set by this point.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, title_content, _form_Thiet_lap_Excel_Template)

                title_content(161) = _form_Thiet_lap_Excel_Template.AddFirstCheckBox()
                title_content(90) = _form_Thiet_lap_Excel_Template.AddThirdCheckBox()
                title_content(341) = _form_Thiet_lap_Excel_Template.AddFourthCheckBox()

                title_content(47) = _form_Thiet_lap_Excel_Template.AddSecondCheckBox()
                title_content(300) = _form_Thiet_lap_Excel_Template.AddFifthCheckBox()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)


                title_content(342) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                title_content(20) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                title_content(308) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' 559 keeps the 870509 item in slot 307, so its seven list items match those of
                ' 557 slot for slot.
                title_content(307) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                title_content(316) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)

                title_content(145) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                title_content(331) = _form_Thiet_lap_Excel_Template.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)


                title_content(301) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846160))

                title_content(13) = _form_Thiet_lap_Excel_Template.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Same button code as 557.
                Call PanelBuilder.AddPlainButtons(3018, title_content, _form_Thiet_lap_Excel_Template, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                _form_Thiet_lap_Excel_Template.AddPanel(170, 150, True)
                title_content(290) = _form_Thiet_lap_Excel_Template.AddDivider()

                _form_Thiet_lap_Excel_Template.SetSize(120, 60)

                title_content(21) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                title_content(310) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                title_content(314) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)

                title_content(315) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                title_content(339) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                title_content(340) = _form_Thiet_lap_Excel_Template.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)


                title_content(19) = _form_Thiet_lap_Excel_Template.AddCaption(StringTable.GetResourceString(846438))
                _form_Thiet_lap_Excel_Template.SaveCursor()

                _form_Thiet_lap_Excel_Template.SetSize(70, 140)
                title_content(150) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)

                title_content(336) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                title_content(157) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)

                title_content(158) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)

                title_content(337) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                title_content(338) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                _form_Thiet_lap_Excel_Template.RestoreCursor()
                _form_Thiet_lap_Excel_Template.SetPosition(300, 60, 140)
                title_content(155) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                title_content(159) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)


                ' Same code (3016) as 557, which also builds slot 151 from caption 870509.
                title_content(151) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)

                title_content(160) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                ' This is the final call for 559. Like every 342-slot case, it ends with the
                ' 975102 drop-down in slot 153.
                title_content(153) = _form_Thiet_lap_Excel_Template.AddDropDown(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

        End Select

    End Sub

End Module
