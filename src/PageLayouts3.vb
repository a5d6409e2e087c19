''' <summary>
''' Builds the screen layout for one of five procedure ids by filling a sparse String array, one
''' slot per heading, control, list entry or check box. BuildPageRows picks a case by id, sets the
''' title and the top slot, and recreates the array. It then calls builder methods on the
''' PanelContext it was given and stores each returned string in a fixed slot. That one panel object
''' is the state every call shares, and it is also handed, with the partly filled array, to
''' PanelBuilder's ParseFieldValues and AddSmallButtons. Calls such as AddPanel, SetSize, EndUpdate
''' and BeginUpdate sit between builder calls, so moving a builder call changes which of them run
''' before it, even when its slot stays the same.
''' </summary>
Module PageLayouts3
    ''' <summary>
    ''' Fills the screen layout for one procedure. procedureId is only read. For the ids handled
    ''' here, title, lastIndex and rows are all replaced. Slot numbers are sparse and do not follow
    ''' call order, so moving a line keeps its slot, and renumbering a slot is a separate change.
    ''' Any slot that no line assigns stays Nothing.
    ''' </summary>
    Public Sub BuildPageRows(ByRef procedureId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef rows() As String, ByRef panel As PanelBuilder.PanelContext)
        ' There is no Case Else. For any id other than 350, 355, 356, 357 or 358, the method
        ' returns with title, lastIndex, rows and panel untouched.
        Select Case procedureId

            ' Every case sets title, lastIndex and the new array before its first panel call. A
            ' builder call moved above the ReDim would write into whatever array the caller
            ' passed, or fail if that was Nothing, and the ReDim would then throw the result away.
            Case 350

                ' All five cases read the same resource 878039 for the title, so the title alone
                ' does not tell these procedures apart.
                title = StringTable.GetResourceString(878039)

                ' lastIndex is both returned to the caller and used as the ReDim bound, so the two
                ' cannot disagree. When a slot above 140 is added, raise the bound here, in this
                ' one place.
                lastIndex = 140

                ' ReDim without Preserve drops whatever array the caller passed in and creates
                ' slots 0 to 140, 141 in all, each Nothing. Slot 140 is the highest one used
                ' below, so any index above lastIndex throws IndexOutOfRangeException. Slot 0 is
                ' never filled.
                ReDim rows(lastIndex)

                ' labelBase feeds both AddPanel and the labelBase + n offsets of every combo
                ' below, so changing it shifts all of them together. Case 358 uses the same 192.
                Dim labelBase As Integer = 192
                ' etabox is shared by the summary and by the list controls at slots 33 and 45.
                Dim etabox As Integer = 110
                ' The first panel opens with labelBase, 270 and True before any control is built.
                ' The later AddPanel calls, with 80, 60 and with 170, 170, each come between
                ' groups of controls and mark where a new panel starts.
                panel.AddPanel(labelBase, 270, True)
                ' BuildSummary gets 1, 2227, a FormatList text built with an empty second
                ' argument, and etabox. Cases 356, 357 and 358 pass the same 2227, while case 355
                ' passes 2239.
                rows(1) = panel.BuildSummary(1, 2227, panel.FormatList(StringTable.GetResourceString(1049608), ""), etabox)
                ' Heading 1049633 at slot 32 is shared with case 358. Case 355 uses 1051064 for
                ' the same slot.
                rows(32) = panel.AddHeading(StringTable.GetResourceString(1049633))

                ' Third argument 0 here, while the lists at slots 73 and 45 pass 1. Case 358 uses
                ' the same pair 2235, 3558, and case 355 keeps 2235 but with 3565.
                rows(33) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1049662), 0, 2235, 3558, "", etabox)
                ' Heading 247586 at slot 38 is built before heading 841678 at slot 92. Cases 356
                ' and 357 build these two in the reverse order, at slots 139 and 165.
                rows(38) = panel.AddHeading(StringTable.GetResourceString(247586))

                ' Case 358 puts this heading in slot 92 as well. In case 355 slot 92 holds the
                ' third check box instead.
                rows(92) = panel.AddHeading(StringTable.GetResourceString(841678))

                ' The labels 841709 and 841731 used by the Power and Alpha boxes come back below
                ' as report list items, tab options and combo labels. An edit to either resource
                ' therefore shows in all of those rows together.
                rows(8) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Alpha is built with 311 and 3549 in every case that has it: 350, 356, 357 and
                ' 358. Case 355 puts a CL range box in this slot.
                rows(7) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3549)


                ' Heading 301357 comes right before the group-size range box in all five cases.
                ' Cases 356 and 357 place it at slot 30.
                rows(93) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' NGroup with 351 and 3550. Cases 356 and 357 reuse code 3550 for their NGroup_GT1
                ' box in slot 9.
                rows(5) = panel.BuildRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1000623), StringTable.GetResourceString(315979), 351, 3550)

                ' Heading 824698 sits at slot 97 here and in case 358, and at slot 160 in cases
                ' 356 and 357. Case 355 has no heading with this resource.
                rows(97) = panel.AddHeading(StringTable.GetResourceString(824698))

                ' Subheading 1049703 is used only in this case. Case 358 puts 1052203 in slot 36.
                rows(36) = panel.AddSubHeading(StringTable.GetResourceString(1049703))
                ' button is read only by the eight combos at slots 74 to 77 and 125 to 128, as
                ' button or button + 2. Changing it moves all eight at once.
                Dim button As Integer = 100
                ' forcombo sizes slot 2, the lists at slots 73 and 123, and, plus 30, slot 31. In
                ' case 358 the same four slots are sized from etabox instead.
                Dim forcombo As Integer = 95
                ' This overload takes the size as its sixth argument, with no empty string before
                ' it. The combos further down pass "" and then two sizes and a count.
                rows(2) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049770), StringTable.GetResourceString(9734), 350, 3551, forcombo)
                ' groupText is computed once and read only by slot 73.
                Dim groupText As String = panel.FormatList(StringTable.GetResourceString(1049805), "")
                ' The third argument is 1 here. Cases 356 and 357 build a list with the same 2237
                ' and 3560 at slot 2, with 0 as the third argument and a different label.
                rows(73) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1049860), 1, 2237, 3560, groupText, forcombo)
                ' Each block of combos in this method sits between an EndUpdate and the
                ' BeginUpdate that follows a few lines later, and every EndUpdate here has one.
                ' Put a new combo inside such a pair and keep the calls balanced.
                panel.EndUpdate()
                ' This combo gets 299 and 334 (192 + 142). The four combos after it alternate
                ' between two pairs of values: 102 and 331 (button + 2, labelBase + 139) for the
                ' first and third, and 100 and 492 (button, labelBase + 300) for the second and
                ' fourth.
                rows(3) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049921), StringTable.GetResourceString(170700), 470, 3552, "", 299, labelBase + 142, 1)
                ' All four combos at slots 74 to 77 pass 2238 and 44. Only the label, the second
                ' string and the codes 3561 to 3564 change from row to row.
                rows(74) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049956), StringTable.GetResourceString(21503), 2238, 3561, "", button + 2, labelBase + 139, 44)
                rows(75) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050017), StringTable.GetResourceString(2678), 2238, 3562, "", button, labelBase + 300, 44)
                rows(76) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050074), StringTable.GetResourceString(2678), 2238, 3563, "", button + 2, labelBase + 139, 44)
                rows(77) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050141), StringTable.GetResourceString(21503), 2238, 3564, "", button, labelBase + 300, 44)
                panel.BeginUpdate()

                ' BaseTop + 15 adds 15 to one value and OffsetBase - 15 takes 15 from the other,
                ' so their sum is unchanged. For example, with BaseTop 40 and OffsetBase 200 the
                ' box gets 55 and 185, and the sum is 240 either way. Slot 130 uses the same pair.
                rows(6) = panel.BuildRangeBox(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 3553, "", 0, panel.BaseTop + 15, panel.OffsetBase - 15)
                ' The list at slot 45 is identical in case 355. Case 358 changes only its third
                ' argument, to 0.
                rows(45) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(986936), 1, 2236, 3559, panel.FormatList(StringTable.GetResourceString(1050204), ""), etabox)

                panel.EndUpdate()
                ' This combo sits alone inside its own EndUpdate/BeginUpdate pair and gets 289 and
                ' 344 (192 + 152).
                rows(4) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050229), StringTable.GetResourceString(1050296), 2234, 3554, "", 289, labelBase + 152, 1)
                panel.BeginUpdate()


                ' Subheading 1050309 opens the group that holds the StdDev tool button in every
                ' case. Case 355 puts it at slot 114, and cases 356 and 357 at slot 41.
                rows(91) = panel.AddSubHeading(StringTable.GetResourceString(1050309))

                ' The StdDev tool button gets only the enum value here. Cases 356 and 357 add 0
                ' and 1424.
                rows(10) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)


                ' crt is read only by slot 121.
                Dim crt As String = panel.FormatList(StringTable.GetResourceString(1050354), "")
                ' Three trailing zeros replace the single size that the other lists pass. Cases
                ' 355 and 356 also use 3570 here, while cases 357 and 358 pass 3584.
                rows(121) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050385), 0, 2247, 3570, crt, 0, 0, 0)
                ' StdDevRange with 349, 3556 and three zeros is the same in all five cases. Only
                ' its slot varies: 122 here, 44 in cases 356 and 357.
                rows(122) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3556, "", 0, 0, 0)


                ' bel is read only by slot 123, sized with forcombo. Case 358 sizes the same list
                ' with etabox.
                Dim bel As String = panel.FormatList(StringTable.GetResourceString(1050440), "")
                rows(123) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050519), 0, 2251, 3571, bel, forcombo)
                panel.EndUpdate()
                ' Same shape as the combo block at slots 3 and 74 to 77, but the offsets are one
                ' larger: 334 for this one, then 102/332 and 100/493 for the four that follow.
                rows(124) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050566), StringTable.GetResourceString(170700), 470, 3572, "", 299, labelBase + 142, 1)
                rows(125) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050597), StringTable.GetResourceString(21503), 2238, 3573, "", button + 2, labelBase + 140, 44)
                rows(126) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050656), StringTable.GetResourceString(2678), 2238, 3574, "", button, labelBase + 301, 44)
                rows(127) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050711), StringTable.GetResourceString(2678), 2238, 3575, "", button + 2, labelBase + 140, 44)
                rows(128) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050776), StringTable.GetResourceString(21503), 2238, 3576, "", button, labelBase + 301, 44)
                panel.BeginUpdate()

                ' A spacer of 1 comes before the second StdDevRange box. Cases 356 and 357 place
                ' the same spacer at slot 4.
                rows(129) = panel.BuildVertSpacer(1)

                ' Code 3577 is used for this box in all five cases. 736 is also the code of the
                ' GT0 box at slot 6.
                rows(130) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1050837), StringTable.GetResourceString(21503), 736, 3577, "", 0, panel.BaseTop + 15, panel.OffsetBase - 15)

                ' Subheading 1050874 is shared with cases 355, 356 and 357. Case 358 uses 1052285.
                rows(131) = panel.AddSubHeading(StringTable.GetResourceString(1050874))
                ' forcombo + 30 is 125. Case 355 reaches the same 125 from button = 95 plus 30,
                ' while case 358 passes etabox, 110.
                rows(31) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050947), 0, 2250, 3578, "", forcombo + 30, 0, 0)
                ' Corr_GTNeg1_LT1 with 461 and 3557 is the last control before the next AddPanel,
                ' so it closes the first panel.
                rows(30) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89536), 461, 3557)

                ' Here the second panel takes 80, 60 and no third argument. Cases 356 and 357 open
                ' theirs with 150, 285.
                panel.AddPanel(80, 60)
                ' Heading 845779 starts the second panel in all five cases. Cases 356 and 357 put
                ' it at slot 185.
                rows(94) = panel.AddHeading(StringTable.GetResourceString(845779))

                ' AddCheckBox gets 1 and 1032 here and in cases 355 and 358. Cases 356 and 357
                ' instead make two AddCheckBox calls, with 226 and 1483.
                rows(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 is also the slot that AddExtraCheckBox fills at rows(46) three
                ' lines down.
                rows(28) = panel.AddNumberedCheckBox(46)

                ' Only AddExtraCheckBox runs between this EndUpdate and the next BeginUpdate. Case
                ' 356 uses the same bracket around its single combo at slot 175.
                panel.EndUpdate()
                ' AddExtraCheckBox takes no arguments. In every case that uses it (350, 355 and
                ' 358) it comes right after AddNumberedCheckBox(46).
                rows(46) = panel.AddExtraCheckBox()

                panel.BeginUpdate()

                ' Cases 350, 355 and 358 pass the same 85, 86 and 87 here. Cases 356 and 357 call
                ' the ParseFieldValues overload that takes no PassFieldIndexes.
                Dim xold As New PanelBuilder.PassFieldIndexes
                ' Only FirstCode, ThirdCode and SixthCode are assigned on the new
                ' PassFieldIndexes. Whatever else it holds is left as its constructor set it.
                xold.FirstCode = 85
                xold.ThirdCode = 86
                xold.SixthCode = 87
                ' ParseFieldValues gets the array as filled so far, through slot 46, together with
                ' the panel. The first and third check boxes are built right after it returns.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, xold, rows, panel)
                ' AddFirstCheckBox, AddThirdCheckBox, AddReportPanel and AddSecondCheckBox run in
                ' this order in all five cases, and only their slots change.
                rows(113) = panel.AddFirstCheckBox()
                ' The third check box goes in slot 90 here. In case 355 that slot already holds a
                ' heading.
                rows(90) = panel.AddThirdCheckBox()

                ' AddReportPanel fills slot 140, which equals lastIndex and is the top of the
                ' array.
                rows(140) = panel.AddReportPanel()
                ' Slot 47 is also where case 355 and case 358 put the second check box. Cases 356
                ' and 357 use slot 181.
                rows(47) = panel.AddSecondCheckBox()
                ' The report text box comes right before the report list items. Cases 356 and 357
                ' put it in slot 140, the slot that holds the report panel here.
                rows(95) = panel.AddReportTextBox()
                ' All eight report list items pass 5, 3361, 2331, 0, 0, 0. The tab list at slots
                ' 21 to 59 and 112 repeats six of their labels in the same order, passing 2332
                ' instead of 2331.
                rows(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                rows(40) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                rows(22) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                ' Label 1051002 has no matching tab option further down. It is one of the two
                ' report items, with 940719, that the tab list leaves out.
                rows(41) = panel.AddListItem(StringTable.GetResourceString(1051002), 5, 3361, 2331, 0, 0, 0)
                rows(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                rows(100) = panel.AddListItem(StringTable.GetResourceString(1051011), 5, 3361, 2331, 0, 0, 0)
                rows(43) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' 940719 is the second report label with no tab option. Case 355 puts 1051426 in
                ' slot 44 instead.
                rows(44) = panel.AddListItem(StringTable.GetResourceString(940719), 5, 3361, 2331, 0, 0, 0)

                ' Heading 846160 opens the text box group. Cases 356 and 357 place it at slot 147.
                rows(96) = panel.AddHeading(StringTable.GetResourceString(846160))

                ' 846192 is the second string here. Cases 356 and 357 pass it as the label of
                ' BuildTextControl and leave the second string empty.
                rows(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Each case passes its own code with 170: 2233 here and in 358, 2245 in 355, and
                ' 2259 in 356 and 357.
                PanelBuilder.AddSmallButtons(2233, rows, panel, 170)

                ' This third panel, 170 by 170, holds the tabs. Its size equals the last argument
                ' just passed to AddSmallButtons, and cases 356 and 357 use 75, 120 instead.
                panel.AddPanel(170, 170)
                ' AddTabs runs right after AddPanel and before SetSize in every case.
                rows(18) = panel.AddTabs()
                ' The six tab options are built at 80, 60. Cases 356 and 357 use 60, 60 for
                ' theirs.
                panel.SetSize(80, 60)
                rows(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                rows(56) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                rows(57) = panel.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                rows(58) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                rows(112) = panel.AddListOption(StringTable.GetResourceString(1051011), 5, 3361, 2332, 0, 0, 0)
                rows(59) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' Heading 846438 follows the tab options here and in cases 355 and 358. Cases 356
                ' and 357 use 964319 at slot 109.
                rows(19) = panel.AddHeading(StringTable.GetResourceString(846438))

                ' 60 + 80 is 140. The second value grows by 80 for the combo rows while the first
                ' stays at 80.
                panel.SetSize(80, 60 + 80)
                ' All ten combos pass 1132 as their last argument. Only the two strings and the
                ' fourth argument differ between rows.
                rows(102) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003131), StringTable.GetResourceString(1003146), 2229, 1132)
                ' 2260 with 1051016 also appears in case 358. Case 355 has no combo with this
                ' label, and its slot 114 holds a subheading.
                rows(114) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051016), StringTable.GetResourceString(1051033), 2260, 1132)
                ' The Power and Alpha combos use 397 and 395 in every case except 355. That case
                ' replaces them with 2241 and 2242 under other labels.
                rows(108) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                rows(107) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                rows(104) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2230, 1132)
                rows(105) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                ' Case 355 has no combo with label 886937, so its slot 106 stays empty.
                rows(106) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2232, 1132)
                rows(109) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                rows(111) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051011), StringTable.GetResourceString(1051048), 2254, 1132)
                ' 1650 with labels 883124 and 921222 closes the combo list in all five cases. It
                ' sits at slot 110 here and at slot 159 in cases 356 and 357.
                rows(110) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

            ' Same skeleton as case 350 with these differences: slot 8 is a list control, slot 7
            ' is a CL range box, and slot 3 is a GT0 range box rather than a combo. Slots 22, 41
            ' and 57 are not filled. Slot 90 holds a heading and the third check box moves to slot
            ' 92. ParseFieldValues is called with OneGroupNAlt.
            Case 355

                title = StringTable.GetResourceString(878039)

                ' The top slot is again 140, because AddReportPanel is again stored in slot 140.
                lastIndex = 140

                ReDim rows(lastIndex)

                Dim tops As Integer = 35
                ' labels is 220 here, where cases 350 and 358 use 192. It opens the panel and is
                ' the base of every combo offset below.
                Dim labels As Integer = 220
                ' etabox sizes slots 33, 8 and 45 in this case.
                Dim etabox As Integer = 110
                panel.AddPanel(labels, 270, True)
                ' Passes 230 where case 350 passes etabox, 110.
                rows(1) = panel.BuildSummary(1, 2239, panel.FormatList(StringTable.GetResourceString(1051051), ""), 230)
                ' Heading 1051064 replaces the 1049633 that cases 350 and 358 put in slot 32.
                rows(32) = panel.AddHeading(StringTable.GetResourceString(1051064))
                ' 2235 with 3565 here, where case 350 passes 3558.
                rows(33) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1051121), 0, 2235, 3565, "", etabox)

                ' Slot 8 is a list with 1510 and 2917 here, and code 2917 appears in no other
                ' case.
                rows(8) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 1510, 2917, "", etabox)
                ' Heading 1012526 in slot 38 takes the place of 247586 from cases 350 and 358.
                ' This case has no heading 841678.
                rows(38) = panel.AddHeading(StringTable.GetResourceString(1012526))
                ' CL with 518 and 2910 fills slot 7, where the other cases build an Alpha box.
                rows(7) = panel.BuildRangeBox(Pass2023.Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2910)
                ' The heading and NGroup box at slots 93 and 5 match case 350 exactly, arguments
                ' included.
                rows(93) = panel.AddHeading(StringTable.GetResourceString(301357))
                rows(5) = panel.BuildRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1000623), StringTable.GetResourceString(315979), 351, 3550)


                ' Size_90 is 80. It is passed to slot 2, where case 350 passes forcombo, and it
                ' gives the 82/80 alternation in the combo block at slots 124 to 128.
                Dim Size_90 As Integer = 80
                rows(90) = panel.AddHeading(StringTable.GetResourceString(1051152))
                ' 3566 here, where case 350 passes 3551 to the same control in slot 2.
                rows(2) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049770), StringTable.GetResourceString(9734), 350, 3566, Size_90)

                rows(45) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(986936), 1, 2236, 3559, panel.FormatList(StringTable.GetResourceString(1050204), ""), etabox)

                panel.EndUpdate()
                ' Gets 250 and 377 (220 + 157), inside its own EndUpdate/BeginUpdate pair.
                rows(4) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050229), StringTable.GetResourceString(1051227), 2234, 3554, "", 250, labels + 157, 1)
                panel.BeginUpdate()


                ' Unlike case 350, slot 3 here is a range box built outside any
                ' EndUpdate/BeginUpdate pair, with code 3567.
                rows(3) = panel.BuildRangeBox(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(1051244), StringTable.GetResourceString(170700), 470, 3567)

                ' Slot 91 holds a heading here. Case 350 puts subheading 1050309 in slot 91, and
                ' this case moves that subheading to slot 114.
                rows(91) = panel.AddHeading(StringTable.GetResourceString(1051317))

                rows(114) = panel.AddSubHeading(StringTable.GetResourceString(1050309))

                ' The StdDev tool button is built exactly as in case 350.
                rows(10) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                ' button is 95 here, the value case 350 gives forcombo. It sizes slot 123 and,
                ' plus 30, slot 31.
                Dim button As Integer = 95
                ' groupText holds the FormatList of 1050354, the same text case 350 keeps in crt,
                ' and is read only by slot 121.
                Dim groupText As String = panel.FormatList(StringTable.GetResourceString(1050354), "")
                rows(121) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050385), 0, 2247, 3570, groupText, 0, 0, 0)
                rows(122) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3556, "", 0, 0, 0)


                ' bel is built from the same resource as in case 350 and feeds only slot 123.
                Dim bel As String = panel.FormatList(StringTable.GetResourceString(1050440), "")
                rows(123) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050519), 0, 2251, 3571, bel, button)
                panel.EndUpdate()
                ' Gets 250 and 362 (220 + 142). The four combos that follow alternate 82/360 and
                ' 80/501, from Size_90 + 2, labels + 140 and Size_90, labels + 281.
                rows(124) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051386), StringTable.GetResourceString(170700), 470, 3572, "", 250, labels + 142, 1)
                rows(125) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050597), StringTable.GetResourceString(21503), 2238, 3573, "", Size_90 + 2, labels + 140, 44)
                rows(126) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050656), StringTable.GetResourceString(2678), 2238, 3574, "", Size_90, labels + 281, 44)
                rows(127) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050711), StringTable.GetResourceString(2678), 2238, 3575, "", Size_90 + 2, labels + 140, 44)
                rows(128) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050776), StringTable.GetResourceString(21503), 2238, 3576, "", Size_90, labels + 281, 44)
                panel.BeginUpdate()

                ' Slots 129 and 130 match case 350 argument for argument.
                rows(129) = panel.BuildVertSpacer(1)

                rows(130) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1050837), StringTable.GetResourceString(21503), 736, 3577, "", 0, panel.BaseTop + 15, panel.OffsetBase - 15)

                rows(131) = panel.AddSubHeading(StringTable.GetResourceString(1050874))
                ' button + 30 is 125, matching forcombo + 30 in case 350.
                rows(31) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050947), 0, 2250, 3578, "", button + 30, 0, 0)
                ' The correlation box uses the same range type, strings and codes as cases 350 and
                ' 358.
                rows(30) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89536), 461, 3557)

                ' The second panel takes the same 80, 60 as in cases 350 and 358.
                panel.AddPanel(80, 60)
                rows(94) = panel.AddHeading(StringTable.GetResourceString(845779))

                rows(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' AddNumberedCheckBox(46) followed by AddExtraCheckBox in slot 46 keeps the same
                ' pairing as case 350.
                rows(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()
                rows(46) = panel.AddExtraCheckBox()

                panel.BeginUpdate()

                Dim xold As New PanelBuilder.PassFieldIndexes
                xold.FirstCode = 85
                xold.ThirdCode = 86
                xold.SixthCode = 87
                ' OneGroupNAlt is passed only in this case. The others pass OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, xold, rows, panel)

                rows(113) = panel.AddFirstCheckBox()
                rows(92) = panel.AddThirdCheckBox()


                ' The report panel again fills slot 140, the value of lastIndex.
                rows(140) = panel.AddReportPanel()
                rows(47) = panel.AddSecondCheckBox()
                rows(95) = panel.AddReportTextBox()

                ' Only six report items here. 921654 and 1051419 take the places of 841709 and
                ' 841731, and slot 44 uses 1051426 instead of 940719.
                rows(20) = panel.AddListItem(StringTable.GetResourceString(921654), 5, 3361, 2331, 0, 0, 0)
                rows(40) = panel.AddListItem(StringTable.GetResourceString(1051419), 5, 3361, 2331, 0, 0, 0)


                rows(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                rows(100) = panel.AddListItem(StringTable.GetResourceString(1051011), 5, 3361, 2331, 0, 0, 0)
                rows(43) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                rows(44) = panel.AddListItem(StringTable.GetResourceString(1051426), 5, 3361, 2331, 0, 0, 0)

                rows(96) = panel.AddHeading(StringTable.GetResourceString(846160))

                ' The text control matches case 350, with 510, 0 and 80.
                rows(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(2245, rows, panel, 170)


                ' The tab panel uses the same 170, 170 as in cases 350 and 358.
                panel.AddPanel(170, 170)
                rows(18) = panel.AddTabs()
                panel.SetSize(80, 60)
                ' There are five tab options, and each repeats a report label above in the same
                ' order. Only 1051426 has no tab option.
                rows(21) = panel.AddListOption(StringTable.GetResourceString(921654), 5, 3361, 2332, 0, 0, 0)

                rows(56) = panel.AddListOption(StringTable.GetResourceString(1051419), 5, 3361, 2332, 0, 0, 0)

                rows(58) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                rows(112) = panel.AddListOption(StringTable.GetResourceString(1051011), 5, 3361, 2332, 0, 0, 0)
                rows(59) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' Heading 846438, the same one that case 350 uses after its tab options.
                rows(19) = panel.AddHeading(StringTable.GetResourceString(846438))

                panel.SetSize(80, 60 + 80)
                ' 1051443 and 1051466 with 2240 fill slot 102. Case 350 has 1003131 and 1003146
                ' with 2229 there.
                rows(102) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051443), StringTable.GetResourceString(1051466), 2240, 1132)
                ' The combos at slots 104 and 105 are identical to case 350.
                rows(104) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2230, 1132)
                rows(105) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                ' 1051419 with 2241 here, and 1021486 with 2242 next. These two stand where case
                ' 350 has its Alpha and Power combos with 395 and 397.
                rows(107) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051419), StringTable.GetResourceString(1049535), 2241, 1132)
                rows(108) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1021486), StringTable.GetResourceString(3428), 2242, 1132)
                ' Slots 109, 111 and 110 match case 350. Only eight combos are built here, and
                ' slot 106 stays empty.
                rows(109) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                rows(111) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051011), StringTable.GetResourceString(1051048), 2254, 1132)
                rows(110) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

            ' Cases 356 and 357 use 201 slots and a different slot map from 350, 355 and 358. The
            ' same control can sit in a different slot, for example power at 31 here against 8
            ' there.
            Case 356


                ' Same title resource as every other case.
                title = StringTable.GetResourceString(878039)

                lastIndex = 200

                ' Slots 0 to 200 this time. AddReportPanel fills rows(200), so lastIndex cannot
                ' drop below 200 unless that slot moves.
                ReDim rows(lastIndex)


                ' Four arguments, with 0 before True, and 185 as the first value. Cases 350 and
                ' 358 pass 192 and case 355 passes 220.
                panel.AddPanel(185, 270, 0, True)
                ' dataText uses 1051479 and is read only by the summary.
                Dim dataText As String = panel.FormatList(StringTable.GetResourceString(1051479), "")
                ' The summary goes in slot 186 with 2227 and 110, the same numbers case 350 uses
                ' for its slot 1.
                rows(186) = panel.BuildSummary(1, 2227, dataText, 110)
                Dim types2 As Integer = 130
                ' Heading 886422 and the list at slot 77, sized 300 with two zeros, appear only in
                ' cases 356 and 357.
                rows(76) = panel.AddHeading(StringTable.GetResourceString(886422))
                rows(77) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(940899), 1, 2252, 3568, "", 300, 0, 0)
                Dim ly As Integer = 135
                ' Here 841678 comes before 247586, the reverse of the heading order in cases 350
                ' and 358.
                rows(139) = panel.AddHeading(StringTable.GetResourceString(841678))

                rows(165) = panel.AddHeading(StringTable.GetResourceString(247586))

                ' The Power and Alpha arguments match case 350 exactly, and only their slots
                ' differ.
                rows(31) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                rows(32) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3549)
                ' Heading 301357 sits in slot 30 here, next to the Power and Alpha slots 31 and
                ' 32.
                rows(30) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' NGroup_GT1 with 1897 and 9737, where cases 350, 355 and 358 use NGroup with 351
                ' and 315979.
                rows(9) = panel.BuildRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                ' Heading 824698 sits in slot 160.
                rows(160) = panel.AddHeading(StringTable.GetResourceString(824698))

                ' Subheading 1051520 is used only in this case. Case 357 passes 1052089.
                rows(123) = panel.AddSubHeading(StringTable.GetResourceString(1051520))

                ' button feeds the combos at slots 65 to 68 and 56 to 59 as button or button + 2.
                Dim button As Integer = 100
                ' forcombo sizes slots 74, 2 and 45 and, plus 30, slot 79.
                Dim forcombo As Integer = 95
                ' 3569 here. Case 350 builds the same kind of combo in slot 2 with 3551.
                rows(74) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049770), StringTable.GetResourceString(9734), 350, 3569, forcombo)
                ' Subheading 118263 appears only in cases 356 and 357.
                rows(116) = panel.AddSubHeading(StringTable.GetResourceString(118263))
                Dim typenumber As Integer = 160
                ' controlText uses 1051583 and is read only by slot 2.
                Dim controlText As String = panel.FormatList(StringTable.GetResourceString(1051583), "")
                rows(2) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1051638), 0, 2237, 3560, controlText, forcombo)
                panel.EndUpdate()
                ' typenumber is 160, so this combo gets 280 and 327. The four combos that follow
                ' alternate 102/329 and 100/490. Slots 3 and 56 to 59 repeat the same numbers.
                rows(6) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051685), StringTable.GetResourceString(170700), 470, 3552, "", 280, typenumber + 167, 1)
                ' Codes 3561 to 3564 run across slots 65 to 68. Cases 350 and 358 give the same
                ' codes to slots 74 to 77.
                rows(65) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051718), StringTable.GetResourceString(21503), 2238, 3561, "", button + 2, typenumber + 169, 44)
                rows(66) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051777), StringTable.GetResourceString(2678), 2238, 3562, "", button, typenumber + 330, 44)
                rows(67) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051832), StringTable.GetResourceString(2678), 2238, 3563, "", button + 2, typenumber + 169, 44)
                rows(68) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051897), StringTable.GetResourceString(21503), 2238, 3564, "", button, typenumber + 330, 44)
                panel.BeginUpdate()

                ' Spacer of 6, where cases 350 and 358 have no spacer at this point.
                rows(177) = panel.BuildVertSpacer(6)
                ' GEP5_LE2 with 0, 0, 0, where cases 350 and 358 use GT0 with the BaseTop + 15 /
                ' OffsetBase - 15 pair.
                rows(122) = panel.BuildRangeBox(Pass2023.Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 3553, "", 0, 0, 0)
                ' Subheading 1050309 in slot 41 opens the StdDev group here.
                rows(41) = panel.AddSubHeading(StringTable.GetResourceString(1050309))
                rows(42) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev, 0, 1424)
                ' crt uses 1051958 here, where cases 350, 355 and 358 use 1050354.
                Dim crt As String = panel.FormatList(StringTable.GetResourceString(1051958), "")
                rows(43) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050385), 0, 2247, 3570, crt, 0, 0, 0)

                ' Same StdDevRange arguments as in every other case.
                rows(44) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3556, "", 0, 0, 0)


                ' bel uses 1051977 here, where cases 350, 355 and 358 use 1050440.
                Dim bel As String = panel.FormatList(StringTable.GetResourceString(1051977), "")
                rows(45) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050519), 0, 2251, 3571, bel, forcombo)
                panel.EndUpdate()
                ' Codes 3572 to 3576 are the same ones that cases 350, 355 and 358 give to slots
                ' 124 to 128.
                rows(3) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050566), StringTable.GetResourceString(170700), 470, 3572, "", 280, typenumber + 167, 1)
                rows(56) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050597), StringTable.GetResourceString(21503), 2238, 3573, "", button + 2, typenumber + 169, 44)
                rows(57) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050656), StringTable.GetResourceString(2678), 2238, 3574, "", button, typenumber + 330, 44)
                rows(58) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050711), StringTable.GetResourceString(2678), 2238, 3575, "", button + 2, typenumber + 169, 44)
                rows(59) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050776), StringTable.GetResourceString(21503), 2238, 3576, "", button, typenumber + 330, 44)
                panel.BeginUpdate()

                ' The spacer of 1 sits in slot 4 here. Cases 350, 355 and 358 put it in slot 129.
                rows(4) = panel.BuildVertSpacer(1)

                ' Passes 0, 0, 0 where slot 130 in case 350 uses the BaseTop + 15 / OffsetBase -
                ' 15 pair.
                rows(5) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1050837), StringTable.GetResourceString(21503), 736, 3577, "", 0, 0, 0)

                ' Slots 78 and 79 hold what cases 350 and 355 put in slots 131 and 31. forcombo +
                ' 30 again gives 125.
                rows(78) = panel.AddSubHeading(StringTable.GetResourceString(1050874))
                rows(79) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050947), 0, 2250, 3578, "", forcombo + 30, 0, 0)
                ' Corr_GE0_LT1 with 89543 and 3579, where cases 350, 355 and 358 use
                ' Corr_GTNeg1_LT1 with 89536 and 3557.
                rows(7) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89543), 461, 3579, "", 0, 0, 0)

                ' The second panel opens at 150, 285 with no third argument. Case 357 adds -3.
                panel.AddPanel(150, 285)

                ' Heading 845779 goes in slot 185.
                rows(185) = panel.AddHeading(StringTable.GetResourceString(845779))

                ' Two plain check boxes stand where cases 350 and 358 use AddCheckBox plus
                ' AddNumberedCheckBox. The second one carries a formatted list.
                rows(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                rows(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                ' The label is an empty string. The combo is placed with 60 and 205 inside its own
                ' EndUpdate/BeginUpdate pair.
                rows(175) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' No PassFieldIndexes is passed. In this case slots 85 and 86 are filled further
                ' down by tab list options.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, rows, panel)
                ' The three check boxes follow ParseFieldValues as in the other cases, here in
                ' slots 180, 90 and 181.
                rows(180) = panel.AddFirstCheckBox()

                rows(90) = panel.AddThirdCheckBox()

                rows(200) = panel.AddReportPanel()
                rows(181) = panel.AddSecondCheckBox()


                ' textsize is read only by BuildTextControl at slot 163.
                Dim textsize As Integer = 80
                ' Slot 140 holds the report text box here, because the report panel took slot 200.
                rows(140) = panel.AddReportTextBox()
                ' SetSize(80, 60) runs before the report items here. Cases 350, 355 and 358 call
                ' SetSize only inside the tab panel.
                panel.SetSize(80, 60)
                ' Eight report items: the six labels of case 350's tab list plus 998411 and
                ' 847269. Slot 1, the summary slot in cases 350, 355 and 358, gets the 883124 item
                ' here.
                rows(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                rows(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                rows(18) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                rows(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                rows(16) = panel.AddListItem(StringTable.GetResourceString(1051011), 5, 3361, 2331, 0, 0, 0)
                rows(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                rows(14) = panel.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                rows(10) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                ' Only cases 356 and 357 call SetSecondaryBase, and only after the eight report
                ' list items.
                panel.SetSecondaryBase(0)
                ' Heading 846160 sits in slot 147.
                rows(147) = panel.AddHeading(StringTable.GetResourceString(846160))


                ' Uses BuildTextControl with textsize 80, where cases 350, 355 and 358 use
                ' BuildControl with a literal 80.
                rows(163) = panel.BuildTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, textsize)

                ' 2259 here and in case 357, with the same 170 as the other cases.
                PanelBuilder.AddSmallButtons(2259, rows, panel, 170)

                ' Smaller than the 170, 170 panel used in cases 350, 355 and 358, and the tab
                ' options that follow use size 60, 60.
                panel.AddPanel(75, 120)
                ' The tabs go in slot 89 of the smaller 75 by 120 panel.
                rows(89) = panel.AddTabs()
                panel.SetSize(60, 60)
                ' These six tab options use case 350's six labels in the same order, placed in
                ' slots 8, 21, 88, 20, 86 and 85.
                rows(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                rows(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                rows(88) = panel.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                rows(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                rows(86) = panel.AddListOption(StringTable.GetResourceString(1051011), 5, 3361, 2332, 0, 0, 0)

                rows(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)


                ' Heading 964319 in slot 109 replaces the 846438 used by cases 350, 355 and 358.
                rows(109) = panel.AddHeading(StringTable.GetResourceString(964319))


                ' 60 + 60 is 120. The second value doubles for the combo rows while the first
                ' stays at 60.
                panel.SetSize(60, 60 + 60)
                ' Thirteen combos follow, each ending in 1132. This first one keeps 1003146 and
                ' 2229 from case 350 but takes label 1052043.
                rows(152) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052043), StringTable.GetResourceString(1003146), 2229, 1132)
                ' Codes 2255, 2256, 2257 and 2258 appear only in cases 356 and 357.
                rows(166) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052048), StringTable.GetResourceString(1052055), 2255, 1132)

                rows(167) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052060), StringTable.GetResourceString(1052067), 2256, 1132)
                rows(168) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945206), StringTable.GetResourceString(1052072), 2257, 1132)

                rows(169) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052077), StringTable.GetResourceString(1052084), 2258, 1132)
                ' From here on the Power and Alpha combos keep 397 and 395, as in case 350.
                rows(154) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                rows(162) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' 1370 here, where cases 350, 355 and 358 pass 2230 with the same two strings.
                rows(155) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                rows(156) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                ' The label and the second string are the same resource, 276833.
                rows(157) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(276833), StringTable.GetResourceString(276833), 737, 1132)

                ' The last three combos repeat case 350's 426, 2254 and 1650 with the same
                ' strings.
                rows(158) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                rows(161) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051011), StringTable.GetResourceString(1051048), 2254, 1132)
                rows(159) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

            ' Repeats case 356, slots included, except in five places. Slot 123 uses subheading
            ' 1052089, and slot 74 uses label 1052154 with 3580. Slot 43 passes 3584 instead of
            ' 3570, the second AddPanel takes -3, and SetSize(60, 60) comes before the report
            ' items.
            Case 357

                title = StringTable.GetResourceString(878039)

                ' The top slot is 200, as in case 356, because the report panel is stored at
                ' rows(200).
                lastIndex = 200

                ReDim rows(lastIndex)


                ' Same first panel as case 356: 185, 270, 0 and True.
                panel.AddPanel(185, 270, 0, True)
                Dim dataText As String = panel.FormatList(StringTable.GetResourceString(1051479), "")
                rows(186) = panel.BuildSummary(1, 2227, dataText, 110)
                Dim types2 As Integer = 130
                rows(76) = panel.AddHeading(StringTable.GetResourceString(886422))
                rows(77) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(940899), 1, 2252, 3568, "", 300, 0, 0)
                Dim ly As Integer = 135
                rows(139) = panel.AddHeading(StringTable.GetResourceString(841678))

                rows(165) = panel.AddHeading(StringTable.GetResourceString(247586))

                rows(31) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                rows(32) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3549)
                rows(30) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' NGroup_GT1 with 1897 and 3550, as in case 356.
                rows(9) = panel.BuildRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                rows(160) = panel.AddHeading(StringTable.GetResourceString(824698))

                rows(123) = panel.AddSubHeading(StringTable.GetResourceString(1052089))

                Dim button As Integer = 100
                Dim forcombo As Integer = 95
                ' 3580 here. Case 356 passes 3569 for this slot, and case 350 passes 3551 for slot
                ' 2.
                rows(74) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052154), StringTable.GetResourceString(9734), 350, 3580, forcombo)
                rows(116) = panel.AddSubHeading(StringTable.GetResourceString(118263))
                Dim typenumber As Integer = 160
                Dim controlText As String = panel.FormatList(StringTable.GetResourceString(1051583), "")
                rows(2) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1051638), 0, 2237, 3560, controlText, forcombo)
                panel.EndUpdate()
                rows(6) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051685), StringTable.GetResourceString(170700), 470, 3552, "", 280, typenumber + 167, 1)
                rows(65) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051718), StringTable.GetResourceString(21503), 2238, 3561, "", button + 2, typenumber + 169, 44)
                rows(66) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051777), StringTable.GetResourceString(2678), 2238, 3562, "", button, typenumber + 330, 44)
                rows(67) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051832), StringTable.GetResourceString(2678), 2238, 3563, "", button + 2, typenumber + 169, 44)
                rows(68) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051897), StringTable.GetResourceString(21503), 2238, 3564, "", button, typenumber + 330, 44)
                panel.BeginUpdate()

                rows(177) = panel.BuildVertSpacer(6)
                rows(122) = panel.BuildRangeBox(Pass2023.Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 3553, "", 0, 0, 0)
                rows(41) = panel.AddSubHeading(StringTable.GetResourceString(1050309))
                rows(42) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev, 0, 1424)
                Dim crt As String = panel.FormatList(StringTable.GetResourceString(1051958), "")
                ' 3584 here, the same code case 358 gives slot 121. Case 356 passes 3570.
                rows(43) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050385), 0, 2247, 3584, crt, 0, 0, 0)

                rows(44) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3556, "", 0, 0, 0)


                Dim bel As String = panel.FormatList(StringTable.GetResourceString(1051977), "")
                rows(45) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050519), 0, 2251, 3571, bel, forcombo)
                panel.EndUpdate()
                rows(3) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050566), StringTable.GetResourceString(170700), 470, 3572, "", 280, typenumber + 167, 1)
                rows(56) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050597), StringTable.GetResourceString(21503), 2238, 3573, "", button + 2, typenumber + 169, 44)
                rows(57) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050656), StringTable.GetResourceString(2678), 2238, 3574, "", button, typenumber + 330, 44)
                rows(58) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050711), StringTable.GetResourceString(2678), 2238, 3575, "", button + 2, typenumber + 169, 44)
                rows(59) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050776), StringTable.GetResourceString(21503), 2238, 3576, "", button, typenumber + 330, 44)
                panel.BeginUpdate()

                rows(4) = panel.BuildVertSpacer(1)

                rows(5) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1050837), StringTable.GetResourceString(21503), 736, 3577, "", 0, 0, 0)

                rows(78) = panel.AddSubHeading(StringTable.GetResourceString(1050874))
                rows(79) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050947), 0, 2250, 3578, "", forcombo + 30, 0, 0)
                ' The correlation box keeps Corr_GE0_LT1 with 3579, as in case 356.
                rows(7) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89543), 461, 3579, "", 0, 0, 0)

                ' -3 is the only third argument given to this AddPanel call in either case 356 or
                ' 357.
                panel.AddPanel(150, 285, -3)

                rows(185) = panel.AddHeading(StringTable.GetResourceString(845779))

                rows(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                rows(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                rows(175) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' Same overload as in case 356, with no PassFieldIndexes. Slots 85 and 86 are
                ' filled later by tab options.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, rows, panel)
                rows(180) = panel.AddFirstCheckBox()

                rows(90) = panel.AddThirdCheckBox()

                ' The report panel takes slot 200, the value of lastIndex.
                rows(200) = panel.AddReportPanel()
                rows(181) = panel.AddSecondCheckBox()


                Dim textsize As Integer = 80
                rows(140) = panel.AddReportTextBox()
                ' 60, 60 here. Case 356 uses 80, 60 at the same point.
                panel.SetSize(60, 60)
                ' The eight report items match case 356 in labels and slots.
                rows(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                rows(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                rows(18) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                rows(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                rows(16) = panel.AddListItem(StringTable.GetResourceString(1051011), 5, 3361, 2331, 0, 0, 0)
                rows(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                rows(14) = panel.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                rows(10) = panel.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                panel.SetSecondaryBase(0)
                rows(147) = panel.AddHeading(StringTable.GetResourceString(846160))


                ' Same text control as in case 356, sized with textsize 80.
                rows(163) = panel.BuildTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, textsize)

                ' Same code 2259 and size 170 as in case 356.
                PanelBuilder.AddSmallButtons(2259, rows, panel, 170)

                ' The tab panel, its size and the six tab options all repeat case 356.
                panel.AddPanel(75, 120)
                rows(89) = panel.AddTabs()
                panel.SetSize(60, 60)
                rows(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                rows(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                rows(88) = panel.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                rows(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                rows(86) = panel.AddListOption(StringTable.GetResourceString(1051011), 5, 3361, 2332, 0, 0, 0)

                rows(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)


                rows(109) = panel.AddHeading(StringTable.GetResourceString(964319))


                panel.SetSize(60, 60 + 60)
                ' The thirteen combos that follow match case 356 one for one.
                rows(152) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052043), StringTable.GetResourceString(1003146), 2229, 1132)
                rows(166) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052048), StringTable.GetResourceString(1052055), 2255, 1132)

                rows(167) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052060), StringTable.GetResourceString(1052067), 2256, 1132)
                rows(168) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945206), StringTable.GetResourceString(1052072), 2257, 1132)

                rows(169) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052077), StringTable.GetResourceString(1052084), 2258, 1132)
                rows(154) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                rows(162) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                rows(155) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                rows(156) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                rows(157) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(276833), StringTable.GetResourceString(276833), 737, 1132)

                rows(158) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                rows(161) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051011), StringTable.GetResourceString(1051048), 2254, 1132)
                ' The last combo in slot 159 ends the case, with 1650 as in every case.
                rows(159) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

            ' Copy of case 350 except for these points: the subheadings at slots 36 and 131
            ' differ, button is 84, and slot 2 uses 1052260 and 3581. Slots 73 and 45 pass 0 as
            ' their third argument where case 350 passes 1. Slots 3 and 4 use 3582 and 3583, and
            ' slot 121 uses 3584. Slots 2, 73, 123 and 31 are sized from etabox instead of
            ' forcombo.
            Case 358

                title = StringTable.GetResourceString(878039)

                ' 140 again, as in case 350, since the report panel goes in slot 140.
                lastIndex = 140

                ReDim rows(lastIndex)


                ' labelBase 192 and etabox 110 take the same values as in case 350.
                Dim labelBase As Integer = 192
                Dim etabox As Integer = 110
                panel.AddPanel(labelBase, 270, True)
                ' From the summary to the NGroup box, the calls match case 350 argument for
                ' argument.
                rows(1) = panel.BuildSummary(1, 2227, panel.FormatList(StringTable.GetResourceString(1049608), ""), etabox)
                rows(32) = panel.AddHeading(StringTable.GetResourceString(1049633))

                rows(33) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1049662), 0, 2235, 3558, "", etabox)
                rows(38) = panel.AddHeading(StringTable.GetResourceString(247586))

                rows(92) = panel.AddHeading(StringTable.GetResourceString(841678))

                rows(8) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                rows(7) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3549)

                rows(93) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' NGroup with 351 and 3550, as in cases 350 and 355.
                rows(5) = panel.BuildRangeBox(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1000623), StringTable.GetResourceString(315979), 351, 3550)

                rows(97) = panel.AddHeading(StringTable.GetResourceString(824698))

                rows(36) = panel.AddSubHeading(StringTable.GetResourceString(1052203))
                ' button is 84, so the combos alternate 86 and 84 instead of case 350's 102 and
                ' 100.
                Dim button As Integer = 84
                Dim forcombo As Integer = 95
                rows(2) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1052260), StringTable.GetResourceString(9734), 350, 3581, etabox)
                Dim groupText As String = panel.FormatList(StringTable.GetResourceString(1049805), "")
                rows(73) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1049860), 0, 2237, 3560, groupText, etabox)
                panel.EndUpdate()
                ' Gets 275 and 344 (192 + 152). The four combos that follow alternate 86/347 and
                ' 84/492, from button + 2, labelBase + 155 and button, labelBase + 300.
                rows(3) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049921), StringTable.GetResourceString(170700), 470, 3582, "", 275, labelBase + 152, 1)
                rows(74) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1049956), StringTable.GetResourceString(21503), 2238, 3561, "", button + 2, labelBase + 155, 44)
                rows(75) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050017), StringTable.GetResourceString(2678), 2238, 3562, "", button, labelBase + 300, 44)
                rows(76) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050074), StringTable.GetResourceString(2678), 2238, 3563, "", button + 2, labelBase + 155, 44)
                rows(77) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050141), StringTable.GetResourceString(21503), 2238, 3564, "", button, labelBase + 300, 44)
                panel.BeginUpdate()

                ' Slot 6 keeps case 350's BaseTop + 15 and OffsetBase - 15 pair, and so does slot
                ' 130.
                rows(6) = panel.BuildRangeBox(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 3553, "", 0, panel.BaseTop + 15, panel.OffsetBase - 15)
                rows(45) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(986936), 0, 2236, 3559, panel.FormatList(StringTable.GetResourceString(1050204), ""), etabox)

                panel.EndUpdate()
                ' Also 275 and 344, the same pair as slot 3 above and slot 124 below.
                rows(4) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050229), StringTable.GetResourceString(1050296), 2234, 3583, "", 275, labelBase + 152, 1)
                panel.BeginUpdate()


                rows(91) = panel.AddSubHeading(StringTable.GetResourceString(1050309))

                ' The StdDev tool button is built as in cases 350 and 355.
                rows(10) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)


                Dim crt As String = panel.FormatList(StringTable.GetResourceString(1050354), "")
                rows(121) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050385), 0, 2247, 3584, crt, 0, 0, 0)
                rows(122) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3556, "", 0, 0, 0)


                Dim bel As String = panel.FormatList(StringTable.GetResourceString(1050440), "")
                rows(123) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050519), 0, 2251, 3571, bel, etabox)
                panel.EndUpdate()
                rows(124) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050566), StringTable.GetResourceString(170700), 470, 3572, "", 275, labelBase + 152, 1)
                ' Both combo blocks in this case use the offsets 155 and 300. Case 350 adds one to
                ' each offset in its second block.
                rows(125) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050597), StringTable.GetResourceString(21503), 2238, 3573, "", button + 2, labelBase + 155, 44)
                rows(126) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050656), StringTable.GetResourceString(2678), 2238, 3574, "", button, labelBase + 300, 44)
                rows(127) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050711), StringTable.GetResourceString(2678), 2238, 3575, "", button + 2, labelBase + 155, 44)
                rows(128) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1050776), StringTable.GetResourceString(21503), 2238, 3576, "", button, labelBase + 300, 44)
                panel.BeginUpdate()

                rows(129) = panel.BuildVertSpacer(1)

                rows(130) = panel.BuildRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1050837), StringTable.GetResourceString(21503), 736, 3577, "", 0, panel.BaseTop + 15, panel.OffsetBase - 15)

                rows(131) = panel.AddSubHeading(StringTable.GetResourceString(1052285))
                ' Passes etabox, 110, where cases 350 and 355 pass 125.
                rows(31) = panel.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1050947), 0, 2250, 3578, "", etabox, 0, 0)
                rows(30) = panel.BuildRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(904320), StringTable.GetResourceString(89536), 461, 3557)

                ' The second panel takes the same 80, 60 as in case 350.
                panel.AddPanel(80, 60)
                rows(94) = panel.AddHeading(StringTable.GetResourceString(845779))

                rows(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The AddNumberedCheckBox(46) and AddExtraCheckBox pairing is kept as in case 350.
                rows(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()
                rows(46) = panel.AddExtraCheckBox()

                panel.BeginUpdate()

                ' Same three field codes as in cases 350 and 355.
                Dim xold As New PanelBuilder.PassFieldIndexes
                xold.FirstCode = 85
                xold.ThirdCode = 86
                xold.SixthCode = 87
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, xold, rows, panel)
                rows(113) = panel.AddFirstCheckBox()
                rows(90) = panel.AddThirdCheckBox()

                ' The report panel fills slot 140, which equals lastIndex.
                rows(140) = panel.AddReportPanel()
                rows(47) = panel.AddSecondCheckBox()
                rows(95) = panel.AddReportTextBox()
                ' The eight report items match case 350 in labels, slots and arguments.
                rows(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                rows(40) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                rows(22) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                rows(41) = panel.AddListItem(StringTable.GetResourceString(1051002), 5, 3361, 2331, 0, 0, 0)
                rows(42) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                rows(100) = panel.AddListItem(StringTable.GetResourceString(1051011), 5, 3361, 2331, 0, 0, 0)
                rows(43) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                rows(44) = panel.AddListItem(StringTable.GetResourceString(940719), 5, 3361, 2331, 0, 0, 0)

                rows(96) = panel.AddHeading(StringTable.GetResourceString(846160))

                rows(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                PanelBuilder.AddSmallButtons(2233, rows, panel, 170)

                ' The tab panel is 170 by 170, as in cases 350 and 355.
                panel.AddPanel(170, 170)
                rows(18) = panel.AddTabs()
                panel.SetSize(80, 60)
                ' The six tab options repeat case 350 slot for slot.
                rows(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                rows(56) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                rows(57) = panel.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                rows(58) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                rows(112) = panel.AddListOption(StringTable.GetResourceString(1051011), 5, 3361, 2332, 0, 0, 0)
                rows(59) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                rows(19) = panel.AddHeading(StringTable.GetResourceString(846438))

                panel.SetSize(80, 60 + 80)
                ' The ten combos match case 350 slot for slot, each with 1132.
                rows(102) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003131), StringTable.GetResourceString(1003146), 2229, 1132)
                rows(114) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051016), StringTable.GetResourceString(1051033), 2260, 1132)
                rows(108) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                rows(107) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                rows(104) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2230, 1132)
                rows(105) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                rows(106) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2232, 1132)
                rows(109) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                rows(111) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1051011), StringTable.GetResourceString(1051048), 2254, 1132)
                ' 1650 in slot 110 closes the case, as it does in case 350.
                rows(110) = panel.BuildOptionControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

        End Select
    End Sub
End Module
