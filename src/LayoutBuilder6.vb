''' <summary>
''' Builds the input screen for one of six procedure ids, 400 to 403, 405 and 406, through a single
''' method that switches on the id. Each case sets the title and the highest slot index, reallocates
''' the caller's items array to that size, and then calls PanelContext methods in a fixed order. The
''' results of the control-adding calls are kept in numbered slots of items. Partway through,
''' PanelBuilder helpers receive the partly filled items array and the panel. Cases 400 to 403 and
''' 406 share one skeleton: a summary, a range section, an options panel with check boxes and report
''' rows, plot options and a combo column. Case 405 lays out its own grid of labels, combos and
''' check boxes under a separate slot numbering.
''' </summary>
Friend Module LayoutBuilder6
    ''' <summary>
    ''' Fills the input screen for one procedure variant. procedureId picks the case. title,
    ''' lastIndex and items are written back to the caller, and panel receives the controls in call
    ''' order. A procedureId with no matching case leaves all four outputs exactly as they were
    ''' passed in, items included. Slot numbers belong to each case: in 400 to 403 slot 90 holds the
    ''' third check box, while in 406 it holds a list item.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' These are plain locals, so nothing carries over from one call to the next. Cases 400 to
        ' 403 set choiceA, D, E and F before joining them. Only 402 assigns choiceB and choiceC,
        ' and 405 and 406 use none of these variables.
        Dim choices As String, choiceA As String, choiceB As String, choiceC As String, choiceD As String, choiceE As String, choiceF As String
        ' Only case 405 fills this and passes it on.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        ' Only 400, 401, 402, 403, 405 and 406 have cases. 404 takes the no-match path like any
        ' other value, and with no Case Else an unknown id raises no error here.
        Select Case procedureId
            Case 400
                ' Resource 878039 is the title in 400 to 403 and 406. Only 405 uses a different
                ' one, 957412.
                title = StringTable.GetResourceString(878039)
                ' ReDim items(342) gives 343 elements, indexes 0 to 342. No direct assignment in
                ' any case writes slot 0.
                lastIndex = 342
                ' Because items is ByRef, this ReDim replaces the caller's array. Earlier contents
                ' are dropped and every slot starts as Nothing, so any slot this case never writes
                ' stays Nothing. lastIndex must be at least the highest slot written below, here
                ' 342 from the first list item. Writing a higher slot would throw
                ' IndexOutOfRangeException. The ReDim also has to come before ParseFieldValues and
                ' AddSmallButtons, which receive items.
                ReDim items(lastIndex)
                ' Opens the first panel. 401 and 403 pass the same 150, 270, True. 402 passes 155,
                ' 406 passes 205, and 405 uses a four-argument form starting with 75.
                panel.AddPanel(150, 270, True)
                ' Only four of the six choice variables are set in this case. choiceB and choiceC
                ' stay Nothing and are never read here.
                choiceA = StringTable.GetResourceString(1066003)
                choiceD = StringTable.GetResourceString(1066022)
                choiceE = StringTable.GetResourceString(1066049)
                choiceF = StringTable.GetResourceString(1066076)
                ' The list is joined with resource 39637 as separator, in the order E, F, A, D.
                ' The variable letters do not give the display order.
                choices = choiceE & StringTable.GetResourceString(39637) & choiceF & StringTable.GetResourceString(39637) & choiceA & StringTable.GetResourceString(39637) & choiceD
                ' FormatList receives the joined text with an empty second argument, and
                ' BuildSummary gets its result with 1, 2570 and 120. 406 passes 2582 and 150
                ' instead. 405 calls a longer BuildSummary overload with no FormatList step.
                items(1) = panel.BuildSummary(1, 2570, panel.FormatList(choices, ""), 120)
                items(302) = panel.AddSectionHeader(StringTable.GetResourceString(977105))
                ' Slot 7 is a ListBox2 with code 3670 in 400, 401 and 403, and with 3675 in 402.
                ' In 406 slot 7 holds a different kind of control, an N_GE3 range.
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3670, "", 110)
                ' Headers 303 and 304 are added back to back with no control between them. 406
                ' adds the same two resources to slots 38 and 39 in the reverse order, and it has
                ' no 977105 header.
                items(303) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(304) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                ' Slot 9 (Power) and slot 8 (Alpha) get identical arguments in 400 to 403 and 406.
                ' Their label resources, 841709 and 841731, come back below as report rows, plot
                ' options and combo defaults.
                items(9) = panel.AddRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                ' In 400, 401 and 403 the sample-size block is this one NGroup range. 402 keeps
                ' slot 6 with another label and code and adds more ranges after it. 405 uses an
                ' NGroup_GT0 range in slot 25 instead.
                items(6) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3427)
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                ' Label resource 1063558 appears twice more in this case: as the second text of
                ' slot 325 and as the default of combo slot 160. Changing the label here does not
                ' change those two.
                items(5) = panel.AddRangeControl(Pass2023.Enums._RangeType.CohenD, StringTable.GetResourceString(1063558), StringTable.GetResourceString(317646), 1793, 3672)
                ' Each EndUpdate in this method is followed by a BeginUpdate one or two calls
                ' later. The calls in that gap run outside the update bracket, and everything else
                ' runs inside it. A call added in the gap joins the outside group. Removing the
                ' BeginUpdate would leave the rest of the case outside.
                panel.EndUpdate()
                ' Added outside the update bracket, between EndUpdate and BeginUpdate.
                items(325) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1063563), StringTable.GetResourceString(1063558), 110)
                panel.BeginUpdate()
                ' Slot 32 is the only label in this section, and its resource differs in each of
                ' 400 to 403: 1066111, 1063584, 1066154 and 1066311.
                items(32) = panel.AddLabel(StringTable.GetResourceString(1066111))
                ' Opens the second panel. 401 to 403 pass the same 185, 60. 405 passes 85, 60 and
                ' 406 passes 95, 60.
                panel.AddPanel(185, 60)
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                ' Slot 11 gets this same check box, resource 847154 with 1 and 1032, in every case
                ' except 405. The check boxes in 405 take a fourth text argument instead.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' In every case the number passed here equals the slot that receives
                ' AddOptionCheckBox right after it: 144 here, 31 in 405 and 112 in 406. Keep the
                ' two in step when renumbering.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                ' When this call runs, items holds every slot written above, including the option
                ' box in slot 144. None of the five check boxes below is set yet, because they are
                ' assigned only after the call returns.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                ' In every case the five check boxes are added in the order First, Third, Fourth,
                ' Second, Fifth. Each result goes to a fixed slot that differs from case to case.
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                ' This comes before the report rows. 401 and 403 pass the same 100, 60 and 402
                ' passes 120, 60. 405 makes no SetSize call at all.
                panel.SetSize(100, 60)
                ' Each report row here has a twin among the plot options below with the same
                ' resource: 20 pairs with 21, 308 with 310 and 22 with 311. The rows use code 2331
                ' and the options use 2332. Slot 342 has no twin.
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                ' In 400 to 403, slot 13 is a TextBox2 built through AddTextControl with code
                ' 1034. 406 fills slot 13 with BuildControl instead, and 405 puts its text box in
                ' slot 30.
                items(13) = panel.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The helper receives items right after the text box, with code 2573 in 400, 401
                ' and 403. 406 passes 2584, and 405 calls no button helper.
                PanelBuilder.AddSmallButtons(2573, items, panel, 150)
                ' Opens the third panel. 401 to 403 repeat 170, 150, True. 406 passes 170, 150
                ' without True, and 405 opens no third panel.
                panel.AddPanel(170, 150, True)
                ' Plot options go to slot 290 in 400 to 403. 406 keeps them in slot 18.
                items(290) = panel.AddPlotOptions()
                ' This size comes before the plot options. 402 passes 120, 60 here and 406 passes
                ' 60, 60.
                panel.SetSize(85, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(903597), 5, 3361, 2332, 0, 0, 0)
                ' Slot 19 holds this header in every case except 405, where slot 19 holds the
                ' summary.
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                ' The position is saved before the combo column. Only case 402 later returns to it
                ' with RestoreCursor.
                panel.SaveCursor()
                ' This is the combo column size. 402 passes 70, 140 for its first column and 406
                ' passes 130, 140.
                panel.SetSize(60, 140)
                ' Three combos in this column default to a range label from above: 155 to the
                ' Alpha label 841731 of slot 8, 159 to the Power label 841709 of slot 9, and 160
                ' to the effect-size label of slot 5. No range uses 14668, the default of slot
                ' 336.
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1063629), StringTable.GetResourceString(1063558))
            ' Same as 400 except for three things: code 3673 on the effect-size range in slot 5,
            ' AddListControl instead of BuildControl for slot 325, and resource 1063584 for the
            ' label in slot 32.
            Case 401
                title = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim items(lastIndex)
                ' Apart from the three lines named above, every call from here to the combo column
                ' matches 400 one for one. A change to the shared layout therefore has to be made
                ' in 400, 401 and 403 together.
                panel.AddPanel(150, 270, True)
                choiceA = StringTable.GetResourceString(1066003)
                choiceD = StringTable.GetResourceString(1066022)
                choiceE = StringTable.GetResourceString(1066049)
                choiceF = StringTable.GetResourceString(1066076)
                choices = choiceE & StringTable.GetResourceString(39637) & choiceF & StringTable.GetResourceString(39637) & choiceA & StringTable.GetResourceString(39637) & choiceD
                items(1) = panel.BuildSummary(1, 2570, panel.FormatList(choices, ""), 120)
                items(302) = panel.AddSectionHeader(StringTable.GetResourceString(977105))
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3670, "", 110)
                items(303) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(304) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                items(6) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3427)
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                ' 3673 is the only argument on this line that differs from slot 5 in 400.
                items(5) = panel.AddRangeControl(Pass2023.Enums._RangeType.CohenD, StringTable.GetResourceString(1063558), StringTable.GetResourceString(317646), 1793, 3673)
                panel.EndUpdate()
                ' 401 passes codes 1789 and 571 here. 402 and 403 pass 1789 and 603 to the same
                ' call.
                items(325) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1063558), 1, 1789, 571, "", 110)
                panel.BeginUpdate()
                items(32) = panel.AddLabel(StringTable.GetResourceString(1063584))
                panel.AddPanel(185, 60)
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(100, 60)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2573, items, panel, 150)
                panel.AddPanel(170, 150, True)
                items(290) = panel.AddPlotOptions()
                panel.SetSize(85, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(903597), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(60, 140)
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1063629), StringTable.GetResourceString(1063558))
            ' Two-group variant. It uses a wider first panel (155), its own summary choices and a
            ' group-size block in slots 313 to 330. It also has a CohenH effect size, extra report
            ' rows 145 and 331 with plot options 339 and 340, and a second combo column.
            Case 402
                title = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim items(lastIndex)
                ' This first panel is 155, against 150 in 400, 401 and 403.
                panel.AddPanel(155, 270, True)
                ' Four summary choices, resources 1063430 to 1063527, are joined in the same E, F,
                ' A, D order as in 400.
                choiceA = StringTable.GetResourceString(1063430)
                choiceD = StringTable.GetResourceString(1063457)
                choiceE = StringTable.GetResourceString(1063492)
                choiceF = StringTable.GetResourceString(1063527)
                choices = choiceE & StringTable.GetResourceString(39637) & choiceF & StringTable.GetResourceString(39637) & choiceA & StringTable.GetResourceString(39637) & choiceD
                items(1) = panel.BuildSummary(1, 2570, panel.FormatList(choices, ""), 120)
                items(302) = panel.AddSectionHeader(StringTable.GetResourceString(977105))
                ' Slot 7 takes code 3675 here, where 400, 401 and 403 pass 3670.
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3675, "", 110)
                items(303) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(304) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                ' choiceA to choiceD are reused here. The values set above for the summary are
                ' overwritten, so this list carries none of the summary entries.
                choiceA = StringTable.GetResourceString(919854)
                choiceB = StringTable.GetResourceString(933600)
                choiceC = StringTable.GetResourceString(933635)
                choiceD = StringTable.GetResourceString(933672)
                choices = choiceA & StringTable.GetResourceString(39637) & choiceB & StringTable.GetResourceString(39637) & choiceC & StringTable.GetResourceString(39637) & choiceD
                ' Slot 7 receives an empty entry string, but this list control receives the joined
                ' choices. Its four entries therefore come from resources 919854 to 933672, in
                ' letter order.
                items(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, choices, 325)
                ' Slot 6 keeps the NGroup type but takes label 841969 and code 3282, where 400
                ' uses 202540 and 3427.
                items(6) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slots 317, 117 and 118 use codes 1064, 3284 and 3283. After them, 329 adds an
                ' N_GE3 range with 3288 and 330 adds a Percent range with 3289.
                items(317) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc appears only at slots 118 and 322, and both use unit 89550 and 1795.
                items(118) = panel.AddRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' choiceE is also reassigned, so this list has five entries: A to E in letter
                ' order.
                choiceA = StringTable.GetResourceString(920022)
                choiceB = StringTable.GetResourceString(920061)
                choiceC = StringTable.GetResourceString(920090)
                choiceD = StringTable.GetResourceString(920119)
                choiceE = StringTable.GetResourceString(920148)
                choices = choiceA & StringTable.GetResourceString(39637) & choiceB & StringTable.GetResourceString(39637) & choiceC & StringTable.GetResourceString(39637) & choiceD & StringTable.GetResourceString(39637) & choiceE
                ' Resource 841932 is joined directly in front of choiceA with no separator between
                ' them. The later entries are separated by resource 39637 as usual.
                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & choices, 325)
                ' Slots 320, 321, 322 and 328 repeat the labels and range types of slots 317, 117,
                ' 118 and 330 in separate slots. 320 and 321 share their twins' codes (1064,
                ' 3284), while 322 and 328 use 3285 and 3287 instead of 3283 and 3289.
                items(320) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                ' CohenH takes the place of CohenD here, with label 1051011. The same label is
                ' reused for slot 325 and as the default of combo 160.
                items(5) = panel.AddRangeControl(Pass2023.Enums._RangeType.CohenH, StringTable.GetResourceString(1051011), StringTable.GetResourceString(317646), 1793, 3674)
                panel.EndUpdate()
                items(325) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1051011), 1, 1789, 603, "", 110)
                panel.BeginUpdate()
                items(32) = panel.AddLabel(StringTable.GetResourceString(1066154))
                panel.AddPanel(185, 60)
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                ' This is the only case that passes TwoGroupN. Cases 400, 401, 403 and 406 pass
                ' OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(120, 60)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                ' The two extra rows pair with options 339 and 340 through the shared resources
                ' 846370 and 846405, following the same twin pattern as 20 with 21.
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Case 402 uses AddPlainButtons with code 2575 and section kind Code1. The other
                ' cases call AddSmallButtons.
                PanelBuilder.AddPlainButtons(2575, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                items(290) = panel.AddPlotOptions()
                panel.SetSize(120, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(903597), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                ' 70, 140 sizes only this first combo column. The second column below gets its
                ' numbers through SetPosition.
                panel.SetSize(70, 140)
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' Combos 157, 158 and 337 default to the labels of range slots 317, 117 and 118
                ' (842014, 842021, 842028). Slot 338 defaults to 846694, which no range uses.
                items(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                ' Goes back to the position saved before slot 336, then SetPosition starts slots
                ' 155, 159 and 160 at 300. Without the restore they would start below slot 338.
                panel.RestoreCursor()
                ' The last two numbers equal the 60, 140 that 400, 401 and 403 pass to SetSize for
                ' these same three combos.
                panel.SetPosition(300, 60, 140)
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' Slot 160 uses label 1066288 and default 1051011, the same pair as in 403.
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066288), StringTable.GetResourceString(1051011))
            ' Same as 400 except for three things. The effect-size range in slot 5 uses resource
            ' 1051011 and code 3676. Slot 325 is built with AddListControl from 1051011. The label
            ' in slot 32 and the combo in slot 160 use 1066311 and 1066288.
            Case 403
                title = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim items(lastIndex)
                ' 403 shares the 150, 270, True first panel and the 1066003 to 1066076 summary
                ' choices with 400 and 401.
                panel.AddPanel(150, 270, True)
                choiceA = StringTable.GetResourceString(1066003)
                choiceD = StringTable.GetResourceString(1066022)
                choiceE = StringTable.GetResourceString(1066049)
                choiceF = StringTable.GetResourceString(1066076)
                choices = choiceE & StringTable.GetResourceString(39637) & choiceF & StringTable.GetResourceString(39637) & choiceA & StringTable.GetResourceString(39637) & choiceD
                items(1) = panel.BuildSummary(1, 2570, panel.FormatList(choices, ""), 120)
                items(302) = panel.AddSectionHeader(StringTable.GetResourceString(977105))
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3670, "", 110)
                items(303) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(304) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                items(6) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3427)
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                ' The CohenD type matches 400, but the label is 1051011, the effect-size label of
                ' 402.
                items(5) = panel.AddRangeControl(Pass2023.Enums._RangeType.CohenD, StringTable.GetResourceString(1051011), StringTable.GetResourceString(317646), 1793, 3676)
                panel.EndUpdate()
                ' This is the same call with the same codes, 1789 and 603, as slot 325 in 402.
                items(325) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1051011), 1, 1789, 603, "", 110)
                panel.BeginUpdate()
                items(32) = panel.AddLabel(StringTable.GetResourceString(1066311))
                panel.AddPanel(185, 60)
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(100, 60)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2573, items, panel, 150)
                panel.AddPanel(170, 150, True)
                items(290) = panel.AddPlotOptions()
                panel.SetSize(85, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(903597), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(60, 140)
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066288), StringTable.GetResourceString(1051011))
            Case 405
                ' 957412 is the only title in the method that is not 878039.
                title = StringTable.GetResourceString(957412)
                lastIndex = 79
                ' Case 405 uses its own slot numbering. 79 is the highest slot it writes, from the
                ' last list item.
                ReDim items(lastIndex)
                ' This form passes an extra 0 before True, unlike the three-argument first
                ' AddPanel calls of the other cases.
                panel.AddPanel(75, 270, 0, True)
                ' Worked layout: secondLeft = 70 + 45 + 5 = 120, and comboLeft and checkLeft are
                ' both 120. A narrow combo placed at firstLeft spans 70 to 115, leaving a 5 gap
                ' before the second column. itemList is filled further down, once its parts exist.
                Dim wideWidth As Integer = 110, narrowWidth As Integer = 45, rangeWidth As Integer = 270, firstLeft As Integer = 70, secondLeft As Integer = firstLeft + narrowWidth + 5, comboLeft As Integer = secondLeft, checkLeft As Integer = secondLeft, labelWidth As Integer = 135, summaryText As String = StringTable.GetResourceString(995711), itemList As String
                ' Slot 19 holds the summary here. It is built by a seven-argument BuildSummary
                ' from summaryText with codes 1819 and 3371, and with no FormatList step.
                items(19) = panel.BuildSummary(1, 1819, 3371, summaryText, 120, 0, 0)
                ' The label in slot 27 and the list in slot 21 are placed from this saved
                ' position. RestoreCursor then returns to it, so the headers below do not start
                ' after slot 21.
                panel.SaveCursor()
                ' This is the only AddLabel call in the method with five arguments. The others
                ' pass one argument, or two with 0 as in slots 1 to 3.
                items(27) = panel.AddLabel(StringTable.GetResourceString(1066445), 257, 7, 0, 230)
                ' Slot 21 uses the long form of AddListControl with an empty entry string. In
                ' every other case slot 21 is a plot option.
                items(21) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1066474), 0, 1902, 3359, "", 70, 365, 1, 0, 6, 0)
                panel.RestoreCursor()
                ' Headers 50 and 56 start from the restored position, one after the other.
                items(50) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(56) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                ' In this case Power and Alpha are combos rather than ranges. Slot 48 uses
                ' AddComboControl with 1286 and 3318, and slot 18 uses AddAlphaCombo with 908 and
                ' 3319. Both end with labelWidth, 135.
                items(48) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(961862), StringTable.GetResourceString(841722), 1286, 3318, "", 100, 0, labelWidth)
                items(18) = panel.AddAlphaCombo(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(961891), StringTable.GetResourceString(841744), 908, 3319, "", 100, 0, labelWidth)
                items(41) = panel.AddSectionHeader(StringTable.GetResourceString(961932))
                ' extendedText is baseText followed by resource 1066612, so the first list entry
                ' starts with the text of the second. The order is extended, base, then last.
                Dim baseText As String = StringTable.GetResourceString(1066515), extendedText As String = baseText & StringTable.GetResourceString(1066612), lastText As String = StringTable.GetResourceString(2675)
                itemList = extendedText & StringTable.GetResourceString(39637) & baseText & StringTable.GetResourceString(39637) & lastText
                ' Slot 55 is the only list control in 405 that receives entries. Slot 21 above
                ' gets an empty string.
                items(55) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(962059), 1, 1901, 3365, itemList, 60, 0, labelWidth)
                items(42) = panel.AddSubHeader(StringTable.GetResourceString(996024))
                ' Slots 46 and 47 sit at firstLeft 70 and secondLeft 120, the same left values as
                ' the two combo columns in the three rows below.
                items(46) = panel.AddTitleLabel(StringTable.GetResourceString(924204), firstLeft)
                panel.EndUpdate()
                items(47) = panel.AddTitleLabel(StringTable.GetResourceString(1066695), secondLeft)
                panel.BeginUpdate()
                ' Three rows follow. Label slots 1 to 3 are added inside the update bracket. Their
                ' combos, 8 to 10 at firstLeft and 61 to 63 at comboLeft, are added outside it.
                items(1) = panel.AddLabel(StringTable.GetResourceString(3505), 0)
                panel.EndUpdate()
                ' Narrow combos 8 to 10 all share codes 366 and 1110, default 9731 and 3 as last
                ' argument.
                items(8) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(996049), StringTable.GetResourceString(9731), 366, 1110, "", narrowWidth, firstLeft, 3)
                ' This wide combo is 110 wide from comboLeft 120, so it spans 120 to 230. Slots 61
                ' to 63 share codes 2581 and 3681 and default 957853. Slots 62 and 63 also share
                ' label 1066759.
                items(61) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066700), StringTable.GetResourceString(957853), 2581, 3681, "", wideWidth, comboLeft, 3)
                panel.BeginUpdate()
                items(2) = panel.AddLabel(StringTable.GetResourceString(3485), 0)
                panel.EndUpdate()
                items(9) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(996276), StringTable.GetResourceString(9731), 366, 1110, "", narrowWidth, firstLeft, 3)
                items(62) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066759), StringTable.GetResourceString(957853), 2581, 3681, "", wideWidth, comboLeft, 3)
                panel.BeginUpdate()
                items(3) = panel.AddLabel(StringTable.GetResourceString(3465), 0)
                panel.EndUpdate()
                items(10) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(996503), StringTable.GetResourceString(9731), 366, 1110, "", narrowWidth, firstLeft, 3)
                items(63) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066759), StringTable.GetResourceString(957853), 2581, 3681, "", wideWidth, comboLeft, 3)
                panel.BeginUpdate()
                ' This heading starts the second block. Its title in slot 49 reuses resource
                ' 1066695 from slot 47 at the same secondLeft, and this block has no title at
                ' firstLeft.
                items(43) = panel.AddSubHeader(StringTable.GetResourceString(926947))
                items(49) = panel.AddTitleLabel(StringTable.GetResourceString(1066695), secondLeft)
                ' Four rows follow. Check box slots 4 to 7 are each followed by a combo in slots
                ' 14 to 17 at checkLeft, and all four combos use code 3682.
                items(4) = panel.AddCheckBox(StringTable.GetResourceString(996747), 1, 3367, StringTable.GetResourceString(1066818))
                panel.EndUpdate()
                ' checkLeft equals comboLeft, so combos 14 to 17 line up with 61 to 63 and also
                ' span 120 to 230.
                items(14) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066835), StringTable.GetResourceString(957853), 2581, 3682, "", wideWidth, checkLeft, 3)
                panel.BeginUpdate()
                items(5) = panel.AddCheckBox(StringTable.GetResourceString(997142), 1, 3367, StringTable.GetResourceString(1066908))
                panel.EndUpdate()
                items(15) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1066925), StringTable.GetResourceString(957853), 2581, 3682, "", wideWidth, checkLeft, 3)
                panel.BeginUpdate()
                items(6) = panel.AddCheckBox(StringTable.GetResourceString(997537), 1, 3367, StringTable.GetResourceString(1066998))
                panel.EndUpdate()
                items(16) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067015), StringTable.GetResourceString(957853), 2581, 3682, "", wideWidth, checkLeft, 3)
                panel.BeginUpdate()
                items(7) = panel.AddCheckBox(StringTable.GetResourceString(997932), 1, 3367, StringTable.GetResourceString(1067088))
                panel.EndUpdate()
                items(17) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067099), StringTable.GetResourceString(957853), 2581, 3682, "", wideWidth, checkLeft, 3)
                panel.BeginUpdate()
                items(40) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                ' Slot 25 is the only range in 405: NGroup_GT0 with codes 368 and 3364, rangeWidth
                ' 270 and labelWidth 135.
                items(25) = panel.AddRangeControl(Pass2023.Enums._RangeType.NGroup_GT0, StringTable.GetResourceString(962542), StringTable.GetResourceString(998394), 368, 3364, "", rangeWidth, 0, labelWidth)
                ' Opens the second and last panel of 405. This case adds no plot options and no
                ' combo column.
                panel.AddPanel(85, 60)
                items(37) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(52) = panel.AddNumberedCheckBox(31)
                panel.EndUpdate()
                items(31) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                ' Only FirstCode, ThirdCode and SixthCode are set, to 34, 45 and 51. This is the
                ' only case that passes fieldIndexes to ParseFieldValues. This case itself writes
                ' none of slots 34, 45 or 51.
                fieldIndexes.FirstCode = 34
                fieldIndexes.ThirdCode = 45
                fieldIndexes.SixthCode = 51
                ' GroupSetN appears only on this call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, items, panel)
                items(36) = panel.AddFirstCheckBox()
                items(70) = panel.AddThirdCheckBox()
                items(78) = panel.AddFourthCheckBox()
                items(35) = panel.AddSecondCheckBox()
                items(38) = panel.AddFifthCheckBox()
                ' There are seven report rows, all with code 2331, and none has a plot-option
                ' twin. Slot 28 here is a report row, while in the other cases it holds the
                ' numbered check box.
                items(28) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(23) = panel.AddListItem(StringTable.GetResourceString(882175), 5, 3361, 2331, 0, 0, 0)
                items(24) = panel.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, 0, 0, 0)
                items(32) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                ' Slot 79, the highest index 405 writes, is assigned here, one row before slot 29.
                items(79) = panel.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                items(29) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                ' The text box goes to slot 30 through BuildControl with 846181 and 846192, and
                ' the case ends here with no button helper.
                items(30) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            Case 406
                title = StringTable.GetResourceString(878039)
                ' 303 is the highest slot this case writes, from the fourth check box.
                lastIndex = 303
                ReDim items(lastIndex)
                ' 205 is the widest first panel in the method.
                panel.AddPanel(205, 270, True)
                ' The summary comes from a single resource, with no separator join as in cases 400
                ' to 403.
                items(10) = panel.BuildSummary(1, 2582, panel.FormatList(StringTable.GetResourceString(1067176), ""), 150)
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                ' Slot 7 is an N_GE3 range with codes 309 and 1705 and unit 322057. It carries the
                ' 202540 label that slot 6 has in 400, 401 and 403.
                items(7) = panel.AddRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)
                ' Slot 5 is a section header in this case, while in 400 to 403 it holds the
                ' effect-size range.
                items(5) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                items(166) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1067251), 0, 2590, 3688, "", 220, 0, 0)
                ' Slot 294 is a sub-header here but a section header in 400 to 403.
                items(294) = panel.AddSubHeader(StringTable.GetResourceString(1067296))
                ' Combos 3 and 1 each follow a sub-header and pass 120 as last argument. The
                ' combos in the column at the end pass no such argument.
                items(3) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067379), StringTable.GetResourceString(1067400), 120)
                items(6) = panel.AddSubHeader(StringTable.GetResourceString(1067463))
                items(1) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067538), StringTable.GetResourceString(1067559), 120)
                ' The CohenF2 label 1067612 returns as report row 22, plot option 97 and the
                ' default of combo 154.
                items(2) = panel.AddRangeControl(Pass2023.Enums._RangeType.CohenF2, StringTable.GetResourceString(1067612), StringTable.GetResourceString(318019), 2582, 3683)
                panel.AddPanel(95, 60)
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddOptionCheckBox()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                items(161) = panel.AddFirstCheckBox()
                ' The third check box goes to slot 94 here because slot 90 holds the alpha list
                ' item below.
                items(94) = panel.AddThirdCheckBox()
                items(303) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                ' Report row 20 uses 1013433, while its option twin 21 uses 841709, so the label
                ' pairing of 400 breaks here. Slot 90 still pairs with 95 and slot 22 with 97.
                items(20) = panel.AddListItem(StringTable.GetResourceString(1013433), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1067612), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(2584, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddPlotOptions()
                panel.SetSize(60, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(95) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(97) = panel.AddListOption(StringTable.GetResourceString(1067612), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                ' 130, 140 is the largest combo size in the method. 400, 401 and 403 use 60 and
                ' 402 uses 70.
                panel.SetSize(130, 140)
                ' The six combos fill slots 150 to 158 out of slot order. Combos 152, 153, 155 and
                ' 154 default to the labels of slot 7, Alpha slot 8, Power slot 9 and slot 2.
                ' Slots 158 and 150 default to 1067654 and 1067722.
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067619), StringTable.GetResourceString(1067654))
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067691), StringTable.GetResourceString(1067722))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1067757), StringTable.GetResourceString(1067612))
        End Select
    End Sub
End Module
