''' <summary>
''' Fills a caller-supplied panel and item array with the controls for one layout section, chosen by
''' a numeric section id. Only id 396 has a case, so any other id returns with title, count, items
''' and panel untouched. For 396 the routine sets the title and resizes items to hold slots 0
''' through 450. It then makes a long, strictly ordered series of PanelContext calls and stores each
''' returned control in a fixed slot of items. Text comes from StringTable.GetResourceString
''' lookups, some of which are joined into composite strings first. The outcome depends on call
''' order, because cursor saves and restores, size changes, state push and pop, and paired EndUpdate
''' and BeginUpdate calls are interleaved with the builds on the same panel.
''' </summary>
Module SheetLayouts
    ''' <summary>
    ''' title, count, items and panel are ByRef, so the caller sees the new title, the new count and
    ''' the replaced items array. Slots that no call fills stay Nothing, so code that reads items
    ''' must skip empty slots. PanelBuilder.AddLargeButtons also receives this array, so any slots
    ''' it writes land in the same 0 to 450 index space.
    ''' </summary>
    Public Sub PopulateSheetLayout(ByRef sectionId As Integer, ByRef title As String, ByRef count As Integer, ByRef items As String(), ByRef panel As PanelBuilder.PanelContext)

        Dim sheetSpec, part1, part2, part3, part4, part5 As String
        Dim writer As PanelBuilder.PassSectionWriter

        ' There is no Case Else, so an unknown section id runs nothing and leaves every ByRef
        ' argument as the caller passed it.
        Select Case sectionId
            Case 396
                title = StringTable.GetResourceString(889648)
                count = 450
                ' VB's ReDim takes the upper bound, so count 450 yields 451 elements, indices 0 to
                ' 450. Without Preserve, the caller's old contents are discarded. The highest slot
                ' written is items(450), the edit box, so count must stay at least 450, or that
                ' assignment throws IndexOutOfRangeException.
                ReDim items(count)

                panel.AddPanel(243, 270, -5, True)

                part1 = StringTable.GetResourceString(1013774)
                part2 = StringTable.GetResourceString(1013821)
                part3 = StringTable.GetResourceString(1013870)
                ' Joins three lookups with the separator from resource 39637, giving part1, sep,
                ' part2, sep, part3: two separators for three parts. Every composite in this
                ' method uses that same separator lookup.
                sheetSpec = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3

                ' sheetSpec is reassigned three more times below, so this summary must be built
                ' before the next composite overwrites it.
                items(1) = panel.BuildSummary(0, 2376, panel.FormatList(sheetSpec, ""))

                items(40) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(41) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(303) = panel.AddCaption(StringTable.GetResourceString(177716))

                items(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1013915), StringTable.GetResourceString(878214), 110)

                items(38) = panel.AddCaption(StringTable.GetResourceString(247586))
                items(292) = panel.AddCaption(StringTable.GetResourceString(841678))
                ' Label resources 841709 and 841731 reappear later as the second argument of combo
                ' boxes in both combo blocks.
                items(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddCaption(StringTable.GetResourceString(301357))


                part1 = StringTable.GetResourceString(878261)
                part2 = StringTable.GetResourceString(878310)
                part3 = StringTable.GetResourceString(878349)
                part4 = StringTable.GetResourceString(878390)
                ' Four parts joined by three separators. sheetSpec now replaces the first
                ' composite, which has already been consumed by the summary.
                sheetSpec = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4


                ' The composite is prefixed with resource 841932. The third composite, for slot
                ' 401, gets the same prefix.
                items(400) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sheetSpec, 325)

                ' These three NGroup inputs share label 2701 and 1794 and differ only in their
                ' first text and last argument (3282, 1064, 3284).
                items(406) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(417) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(397) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Slot 422 repeats these arguments except the last (3283 here, 3285 there). Slots
                ' 430 and 428 pair up the same way (3289, 3287).
                items(398) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(429) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(430) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)


                part1 = StringTable.GetResourceString(878514)
                part2 = StringTable.GetResourceString(878533)
                part3 = StringTable.GetResourceString(878542)
                ' Third composite: three parts and two separators, the same shape as the first
                ' one.
                sheetSpec = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3

                items(401) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(872426), StringTable.GetResourceString(841932) & sheetSpec, 325)

                items(422) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(428) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(294) = panel.AddCaption(StringTable.GetResourceString(824698))

                items(142) = panel.BuildToolButton(Pass2023.Enums._ToolButton.Survival, 583)
                ' An InputSpreadsheet button with identical arguments is built again later for
                ' slot 344.
                items(337) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)

                part2 = StringTable.GetResourceString(1013938)
                part3 = StringTable.GetResourceString(1014019)
                part4 = StringTable.GetResourceString(1014110)
                part5 = StringTable.GetResourceString(1014211)
                ' This is a leave-one-out join over part2..part5; part1 still holds its earlier
                ' value but is not used here. Writing B, C, D, E for part2..part5 and S for the
                ' separator, the result is CDE S BDE S BCE S BCD. Each group omits one part in
                ' turn, and the suffix from resource 1014332 is appended with no separator before
                ' it.
                sheetSpec = part3 & part4 & part5 & StringTable.GetResourceString(39637) & part2 & part4 & part5 & StringTable.GetResourceString(39637) & part2 & part3 & part5 & StringTable.GetResourceString(39637) & part2 & part3 & part4 & StringTable.GetResourceString(1014332)

                items(31) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2374, 611, sheetSpec, 160)

                items(200) = panel.BuildVertSpacer(10)

                ' From here on, four groups (slots 2/115/3/304/35, 170 to 174, 180 to 184, 190 to
                ' 194) share one shape: combo, list, combo, then a fourth combo set apart by
                ' EndUpdate and BeginUpdate, then a closing list.
                items(2) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(1014351), StringTable.GetResourceString(872909))

                items(115) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1014376), StringTable.GetResourceString(1014399))

                items(3) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(1014468), StringTable.GetResourceString(873093))
                ' Every EndUpdate in this method is followed by a BeginUpdate before the next
                ' EndUpdate, eleven pairs in all. Only the builds between a pair fall outside the
                ' bracket, and moving a build across either line changes which side it lands on.
                panel.EndUpdate()
                ' Slot 183 is later built with exactly these arguments.
                items(304) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(1014495), StringTable.GetResourceString(873195))
                panel.BeginUpdate()
                ' The closing list controls of the first, second and third groups all use label
                ' resource 1014524.
                items(35) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1014524), StringTable.GetResourceString(873195), 110)

                items(170) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(1014545), StringTable.GetResourceString(1014570))
                items(171) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1014643), StringTable.GetResourceString(1014666))
                items(172) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Times, StringTable.GetResourceString(1014739), StringTable.GetResourceString(1014766))
                panel.EndUpdate()
                items(173) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(1014843), StringTable.GetResourceString(873569))
                panel.BeginUpdate()
                items(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1014524), StringTable.GetResourceString(1014872), 110)
                items(180) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1014925), StringTable.GetResourceString(1014952))
                items(181) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1015025), StringTable.GetResourceString(1015048))
                items(182) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1015121), StringTable.GetResourceString(1015148))
                panel.EndUpdate()
                items(183) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.HR, StringTable.GetResourceString(1014495), StringTable.GetResourceString(873195))
                panel.BeginUpdate()
                items(184) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1014524), StringTable.GetResourceString(1015225), 110)

                ' Slots 185 and 195 are ComboBox2 controls sharing second argument 1015279, and
                ' both follow a group's closing list.
                items(185) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1015262), StringTable.GetResourceString(1015279), 110)
                items(190) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1015318), StringTable.GetResourceString(1015343))
                items(191) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1015394), StringTable.GetResourceString(1015417))
                items(192) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1015490), StringTable.GetResourceString(1015517))
                panel.EndUpdate()
                items(193) = panel.BuildVarSelectCombo(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1015572), StringTable.GetResourceString(1015599))
                panel.BeginUpdate()
                ' Resource 1015599 serves as the second argument of both slot 193 and slot 194.
                items(194) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1015626), StringTable.GetResourceString(1015599), 110)
                items(195) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1015647), StringTable.GetResourceString(1015279), 110)
                items(302) = panel.AddCaption(StringTable.GetResourceString(878639))

                items(344) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, 0, 2909)

                items(4) = panel.AddRangeInput(Pass2023.Enums._RangeType.GE0_Accrual_Int, StringTable.GetResourceString(877034), StringTable.GetResourceString(21503), 339, 2765)

                items(44) = panel.BuildLinkedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(877093), 0, 2151, 2856, StringTable.GetResourceString(889938), 230)

                items(5) = panel.BuildComboControl(Pass2023.Enums._ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(877159), StringTable.GetResourceString(877212), 2152, 2857)
                items(112) = panel.AddRangeInput(Pass2023.Enums._RangeType.Times_Total_Int, StringTable.GetResourceString(877219), StringTable.GetResourceString(9731), 339, 2766)
                items(145) = panel.AddCaption(StringTable.GetResourceString(889947))

                items(10) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(890074), StringTable.GetResourceString(874753))
                ' Slots 10 and 118 share label 890074 and differ only in their second resource.
                items(118) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(890074), StringTable.GetResourceString(874805))

                items(123) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(1015664), StringTable.GetResourceString(1015689))
                items(128) = panel.BuildSingleVarSelectCombo(Pass2023.Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(1015750), StringTable.GetResourceString(1015775))

                ' The dimensions of the next AddPanel, 90 and 60, are reused by a later SetSize
                ' call.
                panel.AddPanel(255, 100)
                items(295) = panel.AddCaption(StringTable.GetResourceString(890308))

                items(144) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890327), StringTable.GetResourceString(890356))

                panel.AddPanel(90, 60)
                items(296) = panel.AddCaption(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(890439), 1, 1032)
                items(335) = panel.AddCheckBox(StringTable.GetResourceString(890506), 1, 1032)
                ' The three check boxes share 1032 and differ in their text and second argument
                ' (1, 1, 0).
                items(334) = panel.AddCheckBox(StringTable.GetResourceString(890563), 0, 1032)

                ' The argument 46 equals the slot that AddOptionSelector fills next. That selector
                ' is the only build inside the following EndUpdate/BeginUpdate pair.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()

                items(46) = panel.AddOptionSelector()
                panel.BeginUpdate()

                items(161) = panel.AddFirstCheckBox()

                items(90) = panel.AddThirdCheckBox()

                items(450) = panel.AddEditBox()

                items(47) = panel.AddSecondCheckBox()

                items(300) = panel.AddGridParameters()

                ' The three list items share 3361 and 2331. The list option for slot 21 further
                ' down uses 3361 with 2332.
                items(20) = panel.AddListItem(StringTable.GetResourceString(890618), 5, 3361, 2331, 0, 0, 0)

                items(336) = panel.AddListItem(StringTable.GetResourceString(890641), 5, 3361, 2331, 0, 0, 0)
                items(341) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                items(338) = panel.AddCaption(StringTable.GetResourceString(1015836))

                items(305) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1015875), StringTable.GetResourceString(1015904), 120, 0, 140)


                items(301) = panel.AddCaption(StringTable.GetResourceString(846160))

                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                writer.CaptionId32 = 86
                writer.CaptionId31 = 14
                ' The writer's two fields are set only here, just before the call that receives
                ' it. AddLargeButtons is called on PanelBuilder itself, not on the panel, and gets
                ' items and panel too. It must follow slot 13 and precede the next AddPanel to
                ' keep this order.
                PanelBuilder.AddLargeButtons(2375, writer, items, panel, 200)


                ' 110 and 160 match the later SetSize(110, 160) calls, which switch back to these
                ' dimensions after the temporary 90 by 60 size below.
                panel.AddPanel(110, 160, -2)

                items(18) = panel.AddTickBox()

                ' Switches to the 90 by 60 dimensions used for the earlier AddPanel(90, 60), for
                ' the list option and caption only.
                panel.SetSize(90, 60)

                items(21) = panel.AddListOption(StringTable.GetResourceString(890664), 5, 3361, 2332, 0, 0, 0)

                items(290) = panel.AddCaption(StringTable.GetResourceString(890689))

                ' Records the current point, after caption 290. RestoreCursor returns to it before
                ' the first column of paired combos.
                panel.SaveCursor()


                panel.SetSize(110, 160)

                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890738), StringTable.GetResourceString(846552))
                items(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1015945), StringTable.GetResourceString(890808))
                ' Inside this combo block, the brackets set slots 201, 211, 221 and 202, 212, 222
                ' apart; these slot numbers step by 10.
                panel.EndUpdate()
                items(201) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1015970), StringTable.GetResourceString(1015995))
                items(211) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016022), StringTable.GetResourceString(1016047))
                items(221) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016076), StringTable.GetResourceString(1016101))
                panel.BeginUpdate()
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016126), StringTable.GetResourceString(1016151))
                panel.EndUpdate()
                items(202) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016180), StringTable.GetResourceString(1016205))
                items(212) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016232), StringTable.GetResourceString(1016257))
                items(222) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016286), StringTable.GetResourceString(1016311))
                panel.BeginUpdate()

                ' The second arguments of slots 153 to 159 are repeated in the same order by slots
                ' 317 to 323 in the next block.
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890883), StringTable.GetResourceString(881967))

                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890908), StringTable.GetResourceString(890931))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890954), StringTable.GetResourceString(14668))
                items(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(890977), StringTable.GetResourceString(877581))
                items(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891004), StringTable.GetResourceString(841731))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891025), StringTable.GetResourceString(841709))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891050), StringTable.GetResourceString(877093))
                ' PushState(True) and the matching PopState(True) below enclose the cursor
                ' restore, the SetPosition(325, 100, 160) call and slots 306 to 314.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(325, 100, 160)
                ' Slots 306 to 314 mirror 324 to 332 in the next block, which reuse several of the
                ' same second arguments (891098, 881919, 1016513, 881258, 891367).
                items(306) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016336), StringTable.GetResourceString(891098))
                items(307) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016361), StringTable.GetResourceString(1016386))
                items(308) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016417), StringTable.GetResourceString(1016442))
                items(309) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891225), StringTable.GetResourceString(891250))
                items(310) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016463), StringTable.GetResourceString(881919))
                panel.EndUpdate()
                items(330) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016488), StringTable.GetResourceString(1016513))
                panel.BeginUpdate()
                items(311) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016546), StringTable.GetResourceString(1016571))
                items(312) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016592), StringTable.GetResourceString(1016617))


                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891319), StringTable.GetResourceString(881258))
                items(314) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891344), StringTable.GetResourceString(891367))

                ' Closes the PushState above; the caption for slot 333 is added after it.
                panel.PopState(True)

                items(333) = panel.AddCaption(StringTable.GetResourceString(891384))

                ' Records the point after caption 333 for the second RestoreCursor. SetSize then
                ' returns to 110 by 160 for the mirror block.
                panel.SaveCursor()
                panel.SetSize(110, 160)

                ' Slot 315 pairs with slot 150 (shared 890808), and slot 316 with slot 152 (shared
                ' 1016151).
                items(315) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016638), StringTable.GetResourceString(890808))
                panel.EndUpdate()

                ' Slots 345, 355 and 365 take the bracketed positions that slots 201, 211 and 221
                ' held in the first block.
                items(345) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016701), StringTable.GetResourceString(877659))
                items(355) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016762), StringTable.GetResourceString(877691))
                items(365) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016819), StringTable.GetResourceString(877723))
                panel.BeginUpdate()
                items(316) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016878), StringTable.GetResourceString(1016151))
                panel.EndUpdate()
                items(346) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1016945), StringTable.GetResourceString(877787))
                items(356) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017004), StringTable.GetResourceString(877819))
                items(366) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017065), StringTable.GetResourceString(877851))
                panel.BeginUpdate()
                items(317) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891600), StringTable.GetResourceString(881967))
                items(318) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891645), StringTable.GetResourceString(890931))
                items(319) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891686), StringTable.GetResourceString(14668))
                items(320) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891721), StringTable.GetResourceString(877581))
                items(321) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891748), StringTable.GetResourceString(841731))
                items(322) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891777), StringTable.GetResourceString(841709))
                ' Unlike the first block, there is no PushState or PopState here. The restore
                ' comes after slot 322, so slot 323 is the first control built at SetPosition(325,
                ' 130, 160).
                panel.RestoreCursor()
                panel.SetPosition(325, 130, 160)
                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(891806), StringTable.GetResourceString(877093))


                items(324) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017128), StringTable.GetResourceString(891098))
                items(325) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017187), StringTable.GetResourceString(1017242))
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017279), StringTable.GetResourceString(1017324))
                items(327) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892055), StringTable.GetResourceString(892104))
                items(328) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017351), StringTable.GetResourceString(881919))
                ' This is the last of the eleven pairs; the method ends right after its
                ' BeginUpdate, with no build after slot 332.
                panel.EndUpdate()
                items(329) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1017396), StringTable.GetResourceString(1016513))
                panel.BeginUpdate()
                items(331) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892245), StringTable.GetResourceString(881258))
                items(332) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892290), StringTable.GetResourceString(891367))

        End Select

    End Sub

End Module
