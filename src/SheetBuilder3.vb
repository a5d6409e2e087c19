Imports Pass2023

Friend Module SheetBuilder3

    ''' <summary>
    ''' Builds the layout for the procedure chosen by CC. Title, Count and List are returned to the
    ''' caller, and d receives panels and controls in the order they are added, so moving a call
    ''' moves its control. A CC other than 445, 448, 472 or 475 matches no case. Title, Count and
    ''' List then come back as passed, and nothing is added to d.
    ''' </summary>
    Public Sub BuildLayout(ByRef CC As Integer,
                           ByRef Title As String,
                           ByRef Count As Integer,
                           ByRef List As String(),
                           ByRef d As PanelBuilder.PanelContext)
        Dim a As Integer
        ' posX and posY start at 0 as Integer locals. Every case assigns both before the
        ' LayoutBuilder5 calls read them, and no case changes them after that, so those helpers
        ' always receive 614 and 95.
        Dim posX As Integer
        Dim posY As Integer
        ' s3 holds the one formatted list each case passes to BuildSummary for slot 186. s4 is
        ' reused for several list buttons in turn, so its value at any AddButton call depends on
        ' the FormatList call just before it.
        Dim s3 As String
        Dim s4 As String
        ' Y1, Y2 and Y3 are locals, so no value carries over between calls. Each case sets all
        ' three before BeginGrid, and only case 472 changes one of them again afterwards.
        Dim Y1 As Integer
        Dim Y2 As Integer
        Dim Y3 As Integer
        ' No case assigns CC or d, so although both are ByRef the caller's variables keep their
        ' values; only Title, Count and List are replaced. Every case follows the same skeleton:
        ' the first panel, the two LayoutBuilder5 helpers, a second panel with check boxes and a
        ' two-column grid, then a third panel with list options and report combo boxes.
        Select Case CC

            ' This case adds three panels, as every case does. The controls added between one
            ' AddPanel call and the next come after that panel in d's order, so moving a line
            ' across an AddPanel call moves its control to a different place in the sequence.
            Case 445
                ' All four cases use the same Title resource. The procedures differ only in the
                ' controls and arguments that follow.
                Title = StringTable.GetResourceString(878039)
                ' Count is used as the upper bound of List, not as its length. ReDim List(210)
                ' gives 211 slots, 0 to 210, and AddExtraCheckBox writes slot 210 further down.
                ' Any smaller Count makes that assignment throw IndexOutOfRangeException.
                Count = 210
                ' ReDim without Preserve drops whatever List held before. Any slot this case does
                ' not assign stays Nothing.
                ReDim List(Count)
                ' The first two arguments, 250 and 270, and the final True are the same in every
                ' case. Only the third argument varies, and case 475 omits it.
                d.AddPanel(250, 270, -4, True)

                a = 551

                ' Every FormatList call in this file passes "" as its second argument. Only the
                ' resource text changes from one call to the next.
                s3 = d.FormatList(StringTable.GetResourceString(1075611), "")
                ' The shared controls keep the same slot in every case: 31 is the power range, 32
                ' the alpha range, and 139 and 165 are the same static texts. Some slots hold
                ' different controls by case, though. Slot 58 is a label here and a multi-line
                ' text box in 472 and 475, and 172 is a heading here and a combo box in 472 and
                ' 475. The slot number alone does not say which control it holds.
                List(186) = d.BuildSummary(1, 2717, s3, 150)
                ' The two labels pass the same 550, 0 and 1 and differ only in text and in the
                ' third argument, -3 against 17, a difference of 20. Cases 472 and 475 leave slot
                ' 59 unset, and they put a text box in slot 58.
                List(58) = d.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                List(59) = d.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                List(4) = d.AddStaticText(StringTable.GetResourceString(177716))
                ' This list button passes "" as its list and 1 as its third argument, where every
                ' other list button in this case passes 0 and a formatted list or resource text.
                List(5) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110)
                a = 95 + 40
                List(139) = d.AddStaticText(StringTable.GetResourceString(841678))
                List(165) = d.AddStaticText(StringTable.GetResourceString(247586))
                ' The Power and Alpha labels 841709 and 841731 are reused as the first two grid
                ' items, list options and report combo boxes in every case. Slots 31 and 32 are
                ' built with identical arguments in all four cases.
                List(31) = d.AddRange(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                List(32) = d.AddRange(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                ' posY = 89 + 6 = 95. In this case it is read only by the two LayoutBuilder5
                ' calls, so its value at that point is what matters.
                posY = 89 + 6
                ' Slots 30 and 34 are static texts in every case. Cases 472 and 475 pass the
                ' resources 1076713 and 1076778 instead of the ones used here.
                List(30) = d.AddStaticText(StringTable.GetResourceString(1075670))
                List(34) = d.AddStaticText(StringTable.GetResourceString(1075761))
                ' Both ranges pass 1897 as their fourth argument. In cases 472 and 475 the
                ' NGroup_GT1 type appears in slots 40 and 49 instead, with the same 1897.
                List(9) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                List(69) = d.AddRange(Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)
                ' posX has to be set before BuildToolButton reads it two lines below; 550 + 64 =
                ' 614.
                posX = 550 + 64
                List(35) = d.AddStaticText(StringTable.GetResourceString(1075871))
                ' BuildToolButton gets posX = 614 here. The tool buttons placed beside headings in
                ' 472 and 475 pass posX - 11 instead.
                List(111) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                s4 = d.FormatList(StringTable.GetResourceString(1075924), "")
                ' Slot 2 takes the s4 formatted just above, with 0 and 280. From slot 35 through
                ' slot 160 this group repeats in every case. Only the resource for slot 74 and the
                ' label for slot 114 change in 472 and 475.
                List(2) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, s4, 280)
                ' This AddRange call passes the trailing "", 0, 0, 0 that the shorter AddRange
                ' calls leave out. Slot 74 is the only IntegerRange2To100 range in the file.
                List(74) = d.AddRange(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1078214), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                List(6) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                ' Slot 114 is a multi-line text box in every case. Cases 472 and 475 give it the
                ' label resource 1077451.
                List(114) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1078269), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                List(160) = d.AddStaticText(StringTable.GetResourceString(824698))
                ' Heading 173 is set only in this case and in 475. In 475 it opens a group with a
                ' tool button, a list button, a range, a combo box and a text box.
                List(173) = d.AddHeading(StringTable.GetResourceString(1079828))
                ' Unlike the list buttons before it, slot 98 passes resource text 1078480
                ' directly, with no FormatList call, as its list. Case 475 reuses slot 98 for its
                ' own list button and feeds it unformatted text too.
                List(98) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079893), 0, 2725, 3944, StringTable.GetResourceString(1078480), 220)
                ' Slot 38 is a GT0 range here. Slot 99 below passes the same 336 and 3945 with a
                ' different label. Cases 472 and 475 put a combo box in slot 38.
                List(38) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1079948), StringTable.GetResourceString(21503), 336, 3945)
                ' This EndUpdate/BeginUpdate pair encloses only the two labels in slots 176 and
                ' 177. Keep both calls, in this order, so the controls after them are added in the
                ' same update state as those before.
                d.EndUpdate()
                ' These two labels use the one-argument AddLabel overload. The earlier labels 58
                ' and 59 pass a position and flags as well.
                List(176) = d.AddLabel(StringTable.GetResourceString(1079973))
                List(177) = d.AddLabel(StringTable.GetResourceString(1079986))
                d.BeginUpdate()
                List(99) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080019), StringTable.GetResourceString(21503), 336, 3945)
                s4 = d.FormatList(StringTable.GetResourceString(1080032), "")
                List(172) = d.AddHeading(StringTable.GetResourceString(1080067))
                ' s4 is reassigned before each list button. Here it still holds the list formatted
                ' before heading 172, so that FormatList call has to stay ahead of this line.
                List(40) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1080130), 0, 2726, 3946, s4, 190)
                ' Ranges 41, 42 and 43 share the second text 89543. Their types GT0, Ratio_NE0 and
                ' Ratio_NE1 pass 336, 493 and 444, and case 448 uses the same three pairings with
                ' other resources.
                List(41) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080165), StringTable.GetResourceString(89543), 336, 3947)
                List(42) = d.AddRange(Enums._RangeType.Ratio_NE0, StringTable.GetResourceString(1080178), StringTable.GetResourceString(89543), 493, 3948)
                List(43) = d.AddRange(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1080233), StringTable.GetResourceString(89543), 444, 3949)
                ' Slot 39 takes the same GT0 type and 336 as slot 41, with the second text 21503
                ' and 3950. In 472 and 475 slot 39 is a list button instead.
                List(39) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080278), StringTable.GetResourceString(21503), 336, 3950)
                ' Both helpers get the List sized above and posX = 614, posY = 95. They run after
                ' this panel's own slots are filled and before the next AddPanel call.
                LayoutBuilder5.BuildSummaryControls(List, d, posX, posY)
                ' Every case calls PopulateMainButtons directly after BuildSummaryControls, with
                ' the same List, d, posX and posY. Both calls come after the first panel's own
                ' slots and before AddPanel(150, 285).
                LayoutBuilder5.PopulateMainButtons(List, d, posX, posY)
                ' The second panel is AddPanel(150, 285) in all four cases. From here through slot
                ' 181 the calls and arguments are the same in every case.
                d.AddPanel(150, 285)
                List(185) = d.AddStaticText(StringTable.GetResourceString(845779))
                ' Check boxes 182 and 183 differ only in text and in the second argument, 1
                ' against 0. Both pass 226.
                List(182) = d.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                List(183) = d.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                ' The fourth argument is formatted inline rather than through s3 or s4, so this
                ' line does not disturb the s4 value that the list buttons rely on.
                List(28) = d.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, d.FormatList(StringTable.GetResourceString(1052032), ""))
                ' The same bracketing, here around combo box 175 only. Removing either call leaves
                ' the rest of the case in a different update state.
                d.EndUpdate()
                ' Slot 175 is the only combo box here built with an empty first text. It passes
                ' 60, 205 and 1 after the "" list.
                List(175) = d.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                d.BeginUpdate()
                ' The four no-argument helpers run in the order First, Third, Extra, Second and
                ' fill slots 180, 90, 210 and 181 in that order. Every case uses this same order.
                List(180) = d.AddFirstCheckBox()
                List(90) = d.AddThirdCheckBox()
                ' Slot 210 is the highest index in List, equal to Count, so this line is where a
                ' smaller Count would fail.
                List(210) = d.AddExtraCheckBox()
                List(181) = d.AddSecondCheckBox()
                ' Y1 = 65 is the last argument for the left grid column and Y2 = 90 for the right
                ' one. Y3 = 60 is passed to every grid item and list option. Y2 changes by case:
                ' 90 here, 55 in 448, and 75 in 472 and 475.
                Y1 = 50 + 15
                Y2 = 50 + 40
                Y3 = 60
                ' BeginGrid stores its result in slot 140 in every case. The grid items for both
                ' columns follow it.
                List(140) = d.BeginGrid()
                ' SaveCursor marks where the left column starts. RestoreCursor below returns to
                ' that point so the right column begins level with the left, and SetPosition then
                ' moves it across.
                d.SaveCursor()
                ' The height is 65 + 75 = 140, the same 140 passed as the third argument of
                ' SetPosition for the right column.
                d.SetSize(75, 65 + 75)
                ' Each grid item passes 5, 3361, 2331 and Y3 = 60, then 0 and a column value: Y1 =
                ' 65 in the left column and Y2 in the right. This case puts six items in each
                ' column.
                List(11) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, Y3, 0, Y1)
                List(13) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, Y3, 0, Y1)
                List(18) = d.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, Y3, 0, Y1)
                List(16) = d.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, Y3, 0, Y1)
                List(10) = d.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, Y3, 0, Y1)
                List(14) = d.AddListItem(StringTable.GetResourceString(1080165), 5, 3361, 2331, Y3, 0, Y1)
                ' PushState(True) is matched by PopState(True) after the right column. Add or
                ' remove them only as a pair.
                d.PushState(True)
                d.RestoreCursor()
                ' The third argument, 140, matches the height set with SetSize. The first
                ' argument, 210, is the same shift that cases 472 and 475 give this column through
                ' SetSecondaryBase(210).
                d.SetPosition(210, 75, 140)
                ' Slot 19 starts the right column here, and case 448 leaves it out. Its label
                ' 1080291 is reused for list option 20 and report combo 148.
                List(19) = d.AddListItem(StringTable.GetResourceString(1080291), 5, 3361, 2331, Y3, 0, Y2)
                List(45) = d.AddListItem(StringTable.GetResourceString(1080278), 5, 3361, 2331, Y3, 0, Y2)
                List(47) = d.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, Y3, 0, Y2)
                List(48) = d.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, Y3, 0, Y2)
                List(1) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, Y3, 0, Y2)
                List(3) = d.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, Y3, 0, Y2)
                d.PopState(True)
                ' This case sets no nonzero secondary base before this line. The call leaves the
                ' base at 0 for the static text and text box that follow.
                d.SetSecondaryBase(0)
                List(147) = d.AddStaticText(StringTable.GetResourceString(846160))
                ' Slot 163 is a TextBox2 with an empty second text, 1034, 510, 0 and 80. Slots 147
                ' and 163 are identical in all four cases.
                List(163) = d.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument differs per procedure: 2727 here, then 2742, 2807 and 2817 in
                ' the later cases.
                PanelBuilder.AddSmallButtons(2727, List, d, 170)
                ' The third panel is AddPanel(100, 150) here and in 448, and AddPanel(100, 140) in
                ' 472 and 475. The list group, the list options and the report combo boxes all
                ' follow it.
                d.AddPanel(100, 150)
                ' Slot 89 holds the list group in every case. The SaveCursor after it marks where
                ' the left option column starts.
                List(89) = d.AddListGroup()
                d.SaveCursor()
                ' The 140 here matches the third argument of SetPosition for the right option
                ' column.
                d.SetSize(100, 140)
                ' List options pass 2332 where the grid items above pass 2331. Their last argument
                ' is 0 here rather than Y1 or Y2.
                List(8) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, Y3, 0, 0)
                ' The left column holds options 8, 21, 84, 86 and 20, and the right holds 65, 66,
                ' 67, 85 and 77. In 472 and 475 slots 65, 66 and 67 hold a list button, a combo
                ' box and a text box instead.
                List(21) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, Y3, 0, 0)
                List(84) = d.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, Y3, 0, 0)
                List(86) = d.AddListOption(StringTable.GetResourceString(1080165), 5, 3361, 2332, Y3, 0, 0)
                List(20) = d.AddListOption(StringTable.GetResourceString(1080291), 5, 3361, 2332, Y3, 0, 0)
                d.PushState(True)
                d.RestoreCursor()
                ' The options shift by 250 here, where the grid column shifted by 210. Case 448
                ' uses 210 for its option column.
                d.SetPosition(250, 55, 140)
                List(65) = d.AddListOption(StringTable.GetResourceString(1080278), 5, 3361, 2332, Y3, 0, 0)
                List(66) = d.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, Y3, 0, 0)
                List(67) = d.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, Y3, 0, 0)
                List(85) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, Y3, 0, 0)
                List(77) = d.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, Y3, 0, 0)
                d.PopState(True)
                ' Static text 109 is the same in every case. It comes right before the report
                ' combo boxes.
                List(109) = d.AddStaticText(StringTable.GetResourceString(1045667))
                ' A new SaveCursor after the options. The later RestoreCursor returns to the first
                ' report combo, not to the list group saved earlier.
                d.SaveCursor()
                d.SetSize(100, 140)
                ' This is the left column of report combo boxes. After RestoreCursor the right
                ' column starts level with this first one and is shifted by SetPosition(330, 110,
                ' 140).
                List(154) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' Every report combo box passes 1132 as its fifth argument. Here the left column
                ' holds ten of them, from slot 154 down to slot 149.
                List(162) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                List(155) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                List(170) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132)
                List(156) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                List(167) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                List(157) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1080165), StringTable.GetResourceString(1080318), 2728, 1132)
                List(158) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1080278), StringTable.GetResourceString(1080329), 2729, 1132)

                ' Combos 153 and 149 reuse the label resources of label 176 and range 99, so each
                ' report combo pairs with an input control's label.
                List(153) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079973), StringTable.GetResourceString(1080340), 2730, 1132)

                List(149) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1080019), StringTable.GetResourceString(1080351), 2731, 1132)

                d.PushState(True)
                d.RestoreCursor()
                d.SetPosition(330, 110, 140)
                ' The right column holds nine combos. Slot 148 reuses label 1080291, the same text
                ' as grid item 19 and list option 20.
                List(148) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1080291), StringTable.GetResourceString(1080362), 2732, 1132)

                List(150) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2733, 1132)

                List(151) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2734, 1132)

                List(159) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)

                ' Slots 169 and 161 share both the second text 330301 and 2706. This pair appears
                ' with the same arguments in all four cases.
                List(169) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)

                List(161) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)

                List(168) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)

                List(171) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)

                ' This reuses resource 277655 and the value 397, both also passed for the power
                ' combo in slot 154.
                List(166) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                ' This PopState closes the PushState opened for the right combo column. Visual
                ' Basic cases do not fall through, so control leaves the Select here.
                d.PopState(True)

            Case 448
                ' The Title, Count and ReDim are the same as in case 445, so List again runs from
                ' 0 to 210 and slot 210 is valid.
                Title = StringTable.GetResourceString(878039)
                Count = 210
                ReDim List(Count)
                ' The third argument is -2 here, where cases 445 and 472 pass -4. Case 475 calls
                ' the overload without it.
                d.AddPanel(250, 270, -2, True)

                a = 551

                ' From here through slot 160 the calls and arguments match case 445 exactly.
                ' Editing one case without the other makes the two layouts differ.
                s3 = d.FormatList(StringTable.GetResourceString(1075611), "")
                List(186) = d.BuildSummary(1, 2717, s3, 150)
                List(58) = d.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                List(59) = d.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                List(4) = d.AddStaticText(StringTable.GetResourceString(177716))
                List(5) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110)
                a = 95 + 40
                List(139) = d.AddStaticText(StringTable.GetResourceString(841678))
                List(165) = d.AddStaticText(StringTable.GetResourceString(247586))
                List(31) = d.AddRange(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                List(32) = d.AddRange(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                posY = 89 + 6
                List(30) = d.AddStaticText(StringTable.GetResourceString(1075670))
                List(34) = d.AddStaticText(StringTable.GetResourceString(1075761))
                List(9) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                List(69) = d.AddRange(Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)
                posX = 550 + 64
                List(35) = d.AddStaticText(StringTable.GetResourceString(1075871))
                List(111) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                s4 = d.FormatList(StringTable.GetResourceString(1075924), "")
                List(2) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, s4, 280)
                List(74) = d.AddRange(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1078214), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                List(6) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                List(114) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1078269), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                List(160) = d.AddStaticText(StringTable.GetResourceString(824698))

                ' This case sets no slots 98, 99, 172, 173, 176 or 177, so those stay Nothing
                ' after the ReDim.
                s4 = d.FormatList(StringTable.GetResourceString(1080032), "")
                ' Slot 40 is a list button again, but with 1080377, 2741, 3959 and 175 in place of
                ' 445's values. No heading comes before it in this case.
                List(40) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 2741, 3959, s4, 175)
                ' The ranges keep 445's types and their 336, 493 and 444, but use other resources
                ' and the consecutive values 3960 to 3963.
                List(41) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080406), StringTable.GetResourceString(867905), 336, 3960)
                List(42) = d.AddRange(Enums._RangeType.Ratio_NE0, StringTable.GetResourceString(1080455), StringTable.GetResourceString(841744), 493, 3961)
                List(43) = d.AddRange(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1080498), StringTable.GetResourceString(871232), 444, 3962)
                List(39) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080531), StringTable.GetResourceString(21503), 336, 3963)
                LayoutBuilder5.BuildSummaryControls(List, d, posX, posY)
                LayoutBuilder5.PopulateMainButtons(List, d, posX, posY)
                ' The second panel and its check boxes through slot 181 are identical to case 445.
                d.AddPanel(150, 285)
                List(185) = d.AddStaticText(StringTable.GetResourceString(845779))
                List(182) = d.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                List(183) = d.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                List(28) = d.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, d.FormatList(StringTable.GetResourceString(1052032), ""))
                d.EndUpdate()
                List(175) = d.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                d.BeginUpdate()
                List(180) = d.AddFirstCheckBox()
                List(90) = d.AddThirdCheckBox()
                List(210) = d.AddExtraCheckBox()
                List(181) = d.AddSecondCheckBox()
                Y1 = 50 + 15
                ' Y2 = 50 + 5 = 55. The right grid column here starts with slot 45 and has no slot
                ' 19.
                Y2 = 50 + 5
                Y3 = 60
                List(140) = d.BeginGrid()
                d.SaveCursor()
                ' SetSize(75, 140) matches the 140 passed to the right column's SetPosition below.
                d.SetSize(75, 65 + 75)
                List(11) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, Y3, 0, Y1)
                List(13) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, Y3, 0, Y1)
                List(18) = d.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, Y3, 0, Y1)
                List(16) = d.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, Y3, 0, Y1)
                List(10) = d.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, Y3, 0, Y1)
                ' Slot 14 takes resource 921225 here and 1080165 in 445. The same 921225 appears
                ' again for list option 86 and report combo 157.
                List(14) = d.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, Y3, 0, Y1)
                d.PushState(True)
                d.RestoreCursor()
                ' The offset is 35 here, against 75 in case 445, for the same right-hand grid
                ' column.
                d.SetPosition(210, 35, 140)
                ' The right column holds five items, 45, 47, 48, 1 and 3. Items 45 and 47 use
                ' labels that case 445 gives to grid items 45 and 47 under other resources.
                List(45) = d.AddListItem(StringTable.GetResourceString(910529), 5, 3361, 2331, Y3, 0, Y2)
                List(47) = d.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, Y3, 0, Y2)
                List(48) = d.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, Y3, 0, Y2)
                List(1) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, Y3, 0, Y2)
                List(3) = d.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, Y3, 0, Y2)
                d.PopState(True)
                ' This case sets no secondary base above, so the base stays 0 for slots 147 and
                ' 163.
                d.SetSecondaryBase(0)
                List(147) = d.AddStaticText(StringTable.GetResourceString(846160))
                List(163) = d.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' This case passes 2742 to AddSmallButtons. The other arguments match every other
                ' case.
                PanelBuilder.AddSmallButtons(2742, List, d, 170)
                ' AddPanel(100, 150) matches case 445, not the 100, 140 used by 472 and 475.
                d.AddPanel(100, 150)
                List(89) = d.AddListGroup()
                d.SaveCursor()
                ' The left list-option column is 65 wide here and 100 in case 445.
                d.SetSize(65, 140)
                ' The left option column holds four options: 8, 21, 84 and 86. Case 445 adds slot
                ' 20 as a fifth.
                List(8) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, Y3, 0, 0)
                List(21) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, Y3, 0, 0)
                List(84) = d.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, Y3, 0, 0)
                List(86) = d.AddListOption(StringTable.GetResourceString(921225), 5, 3361, 2332, Y3, 0, 0)

                ' This returns to the cursor saved for the list group. The second option column in
                ' this case has no PushState/PopState around it.
                d.RestoreCursor()
                ' SetPosition(210, 55, 140) shifts this option column by 210 where case 445 uses
                ' 250. The 55 here is the same as 445's.
                d.SetPosition(210, 55, 140)
                ' The right option column holds the same five slots as in case 445, with 910529
                ' for slot 65 in place of 1080278.
                List(65) = d.AddListOption(StringTable.GetResourceString(910529), 5, 3361, 2332, Y3, 0, 0)
                List(66) = d.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, Y3, 0, 0)
                List(67) = d.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, Y3, 0, 0)
                List(85) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, Y3, 0, 0)
                List(77) = d.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, Y3, 0, 0)
                List(109) = d.AddStaticText(StringTable.GetResourceString(1045667))
                ' A fresh SaveCursor before the report combos, as in case 445. The RestoreCursor
                ' below returns here.
                d.SaveCursor()
                d.SetSize(100, 140)
                List(154) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                List(162) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                List(155) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                List(170) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132)
                List(156) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                List(167) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                ' Combos 157 and 158 reuse labels 921225 and 910529, the texts of grid items 14
                ' and 45, and pass 2743 and 2744.
                List(157) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(921232), 2743, 1132)
                List(158) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910529), StringTable.GetResourceString(1075122), 2744, 1132)
                ' Slot 150 sits in the left combo column here and in the right column in case 445.
                List(150) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2745, 1132)
                d.PushState(True)
                d.RestoreCursor()
                d.SetPosition(330, 110, 140)
                ' The right combo column holds seven combos. This case sets no slots 148, 149 or
                ' 153.
                List(151) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2746, 1132)
                List(159) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                List(169) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                List(161) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                List(168) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                List(171) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                List(166) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                ' This PopState ends case 448. Nothing after it runs for this case.
                d.PopState(True)
            Case 472
                ' Title, Count and the 0 to 210 bounds of List are the same as in the first two
                ' cases.
                Title = StringTable.GetResourceString(878039)
                Count = 210
                ReDim List(Count)
                ' This case has no slots 4, 5, 9, 59 or 69 from cases 445 and 448. Its input
                ' section is built from slots 38 to 58 and 115 to 116 instead.
                d.AddPanel(250, 270, -4, True)

                a = 551

                ' The summary list comes from 1076668 in 472 and 475 and from 1075611 in 445 and
                ' 448.
                s3 = d.FormatList(StringTable.GetResourceString(1076668), "")
                List(186) = d.BuildSummary(1, 2717, s3, 150)

                a = 135
                ' Slots 139, 165, 31 and 32 are built exactly as in cases 445 and 448.
                List(139) = d.AddStaticText(StringTable.GetResourceString(841678))
                List(165) = d.AddStaticText(StringTable.GetResourceString(247586))
                List(31) = d.AddRange(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                List(32) = d.AddRange(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                ' posX = 614 and posY = 95 are both set before the first BuildToolButton. They
                ' keep these values through the LayoutBuilder5 calls.
                posX = 550 + 64
                posY = 95
                ' Slots 30 and 34 keep their positions in the sequence but use texts of their own
                ' in 472 and 475.
                List(30) = d.AddStaticText(StringTable.GetResourceString(1076713))
                List(34) = d.AddStaticText(StringTable.GetResourceString(1076778))

                ' Slots 115 and 116 are built with the same arguments as each other and as slot
                ' 111 below. Only the slot they occupy and their place in the order tell them
                ' apart.
                List(115) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                List(116) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                ' Slot 38 is a combo box here, built with a sixth argument of 100, where case 445
                ' makes it a range. Case 475 passes 3965 where this line passes 3964.
                List(38) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                s4 = d.FormatList(StringTable.GetResourceString(1076811), "")
                ' Slot 39 takes the s4 formatted just above, with 2802, 3966 and 220.
                List(39) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2802, 3966, s4, 220)
                ' Combos 41 and 42 both pass 2747 and 270 and differ in their texts and in 3977
                ' against 3968.
                List(41) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076981), StringTable.GetResourceString(315979), 2747, 3977, "", 270, 0, 0)
                List(42) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3968, "", 270, 0, 0)
                ' Ranges 40 and 49 use the NGroup_GT1 type and the 1897 that slot 9 uses in cases
                ' 445 and 448.
                List(40) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077101), StringTable.GetResourceString(9737), 1897, 3967)
                List(49) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077154), StringTable.GetResourceString(9737), 1897, 3969)
                List(43) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077217), StringTable.GetResourceString(322374), 3970, 0, 0, 0)
                ' s4 is reassigned here, so list button 56 gets this list and not the one given to
                ' slot 39.
                s4 = d.FormatList(StringTable.GetResourceString(1077250), "")
                List(56) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2803, 3971, s4, 250)
                List(57) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3972, "", 270, 0, 0)
                List(58) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3973, 0, 0, 0)

                ' From slot 35 through slot 160 this group repeats cases 445 and 448, except for
                ' the resource of slot 74 and the label of slot 114.
                List(35) = d.AddStaticText(StringTable.GetResourceString(1075871))
                List(111) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                s4 = d.FormatList(StringTable.GetResourceString(1075924), "")
                List(2) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, s4, 280)
                List(74) = d.AddRange(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                List(6) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                List(114) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077451), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                List(160) = d.AddStaticText(StringTable.GetResourceString(824698))

                ' Heading 112 opens a group of a tool button, a list button, a combo box and a
                ' multi-line text box. Heading 174 below repeats the same pattern.
                List(112) = d.AddHeading(StringTable.GetResourceString(1080580))
                ' posX - 11 = 603, so the tool buttons next to the headings get 603 where the
                ' others get 614.
                List(47) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX - 11, 3353)
                s4 = d.FormatList(StringTable.GetResourceString(1077656), "")
                ' This list button passes resource text 1077696 directly, with trailing 0 and 0.
                List(45) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1077663), 0, 2700, 3974, StringTable.GetResourceString(1077696), 220, 0, 0)
                List(46) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077711), StringTable.GetResourceString(1080699), 2747, 3981, "", 270, 0, 0)
                List(48) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077744), StringTable.GetResourceString(322374), 3982, 0, 0, 0)

                ' Heading 174 and its group use the same resources in 475, but 475 passes 3993 to
                ' 3995 in place of 3983 to 3985.
                List(174) = d.AddHeading(StringTable.GetResourceString(1079559))
                List(68) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX - 11, 3353)
                s4 = d.FormatList(StringTable.GetResourceString(1079576), "")
                List(65) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079665), 0, 2811, 3983, s4, 250, 0, 0)
                List(66) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1080710), 2812, 3984, "", 270, 0, 0)
                List(67) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079706), StringTable.GetResourceString(322374), 3985, 0, 0, 0)

                ' By this point both tool-button positions, 614 and 603, have been used, but posX
                ' itself still holds 614 for these helpers.
                LayoutBuilder5.BuildSummaryControls(List, d, posX, posY)
                LayoutBuilder5.PopulateMainButtons(List, d, posX, posY)
                ' The second panel and its check boxes through slot 181 repeat the other cases
                ' exactly.
                d.AddPanel(150, 285)
                List(185) = d.AddStaticText(StringTable.GetResourceString(845779))
                List(182) = d.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                List(183) = d.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                List(28) = d.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, d.FormatList(StringTable.GetResourceString(1052032), ""))
                d.EndUpdate()
                List(175) = d.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                d.BeginUpdate()
                List(180) = d.AddFirstCheckBox()
                List(90) = d.AddThirdCheckBox()
                List(210) = d.AddExtraCheckBox()
                List(181) = d.AddSecondCheckBox()
                Y1 = 50 + 15
                ' Y2 = 50 + 15 + 10 = 75.
                Y2 = 50 + 15 + 10
                Y3 = 60
                List(140) = d.BeginGrid()
                ' No SetSize follows this SaveCursor, unlike cases 445 and 448. The right column
                ' is offset through SetSecondaryBase instead.
                d.SaveCursor()
                ' The left column holds five items. Slot 16 takes resource 1077816, and slot 14
                ' moves to the right column.
                List(11) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, Y3, 0, Y1)
                List(13) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, Y3, 0, Y1)
                List(18) = d.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, Y3, 0, Y1)
                List(16) = d.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, Y3, 0, Y1)
                List(10) = d.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, Y3, 0, Y1)
                d.PushState(True)
                d.RestoreCursor()
                ' Here the right grid column is offset with SetSecondaryBase(210) rather than
                ' SetPosition. The base is set back to 0 after PopState so later controls are not
                ' offset.
                d.SetSecondaryBase(210)
                ' The right column holds four items: 14, 19, 1 and 3. Slot 14 is in the left
                ' column in cases 445 and 448.
                List(14) = d.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331, Y3, 0, Y2)
                List(19) = d.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, Y3, 0, Y2)
                List(1) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, Y3, 0, Y2)
                List(3) = d.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, Y3, 0, Y2)
                ' This closes the PushState opened before RestoreCursor, and the secondary base is
                ' then set back to 0.
                d.PopState(True)
                d.SetSecondaryBase(0)
                d.SetSecondaryBase(0)
                List(147) = d.AddStaticText(StringTable.GetResourceString(846160))
                List(163) = d.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' This case passes 2807 to AddSmallButtons.
                PanelBuilder.AddSmallButtons(2807, List, d, 170)
                ' The third panel is 100 by 140 here, against 100 by 150 in the first two cases.
                d.AddPanel(100, 140)
                ' No SaveCursor follows the list group here, and the options below form one column
                ' with no RestoreCursor or SetPosition.
                List(89) = d.AddListGroup()
                ' Y1 is 80 from here on, so the four list options get 80 where the grid items
                ' above got 65.
                Y1 = 80
                ' Four options, 8, 21, 85 and 77, all pass Y1 = 80 as their last argument, where
                ' cases 445 and 448 pass 0.
                List(8) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, Y3, 0, Y1)
                List(21) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, Y3, 0, Y1)
                List(85) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, Y3, 0, Y1)
                List(77) = d.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, Y3, 0, Y1)
                List(109) = d.AddStaticText(StringTable.GetResourceString(1045667))
                ' The left combo column is 80 wide; after RestoreCursor the right column switches
                ' to 110.
                d.SetWidth(80)
                ' SaveCursor comes after SetWidth(80), so the saved point belongs to the first
                ' combo of the 80-wide column.
                d.SaveCursor()
                ' The left combo column holds eight combos: 154, 162, 155, 172, 170, 156, 167 and
                ' 157.
                List(154) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                List(162) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                List(155) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078171), StringTable.GetResourceString(1077830), 2804, 1132)
                ' Slot 172 holds a combo box here, while case 445 uses it for a heading.
                List(172) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2814, 1132)
                List(170) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 2806, 1132)
                List(156) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                List(167) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                List(157) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077856), StringTable.GetResourceString(1077861), 2805, 1132)
                d.PushState(True)
                d.RestoreCursor()
                ' A base of 300 offsets the right combo column. SetSecondaryBase(0) after PopState
                ' clears it before the case ends.
                d.SetSecondaryBase(300)
                ' SetWidth(110) follows the base change. The seven right-hand combos, from 158
                ' through 166, use this width.
                d.SetWidth(110)
                ' Slot 158 reuses label 1079776, the text of grid item 19.
                List(158) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1079813), 2813, 1132)
                List(159) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                List(169) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                List(161) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                List(168) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                List(171) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                List(166) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                d.PopState(True)
                d.SetSecondaryBase(0)
            Case 475
                ' Title, Count and the List bounds match the other three cases.
                Title = StringTable.GetResourceString(878039)
                Count = 210
                ReDim List(Count)
                ' This uses the AddPanel overload without the third argument that the other cases
                ' pass.
                d.AddPanel(250, 270, True)

                a = 551

                ' s3 takes the same resource as in case 472, so slot 186 gets the same summary
                ' list in both.
                s3 = d.FormatList(StringTable.GetResourceString(1076668), "")
                List(186) = d.BuildSummary(1, 2717, s3, 150)

                a = 135
                ' From here through slot 160 the calls match case 472, except that slot 38 passes
                ' 3965 in place of 3964.
                List(139) = d.AddStaticText(StringTable.GetResourceString(841678))
                List(165) = d.AddStaticText(StringTable.GetResourceString(247586))
                List(31) = d.AddRange(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                List(32) = d.AddRange(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                posX = 550 + 64
                posY = 95
                List(30) = d.AddStaticText(StringTable.GetResourceString(1076713))
                List(34) = d.AddStaticText(StringTable.GetResourceString(1076778))

                List(115) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                List(116) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                List(38) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3965, 100)
                s4 = d.FormatList(StringTable.GetResourceString(1076811), "")
                List(39) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2802, 3966, s4, 220)
                List(41) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076981), StringTable.GetResourceString(315979), 2747, 3977, "", 270, 0, 0)
                List(42) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3968, "", 270, 0, 0)
                List(40) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077101), StringTable.GetResourceString(9737), 1897, 3967)
                List(49) = d.AddRange(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077154), StringTable.GetResourceString(9737), 1897, 3969)
                List(43) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077217), StringTable.GetResourceString(322374), 3970, 0, 0, 0)
                s4 = d.FormatList(StringTable.GetResourceString(1077250), "")
                List(56) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2803, 3971, s4, 250)
                List(57) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3972, "", 270, 0, 0)
                List(58) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3973, 0, 0, 0)

                List(35) = d.AddStaticText(StringTable.GetResourceString(1075871))
                List(111) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX, 3909)
                s4 = d.FormatList(StringTable.GetResourceString(1075924), "")
                List(2) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, s4, 280)
                List(74) = d.AddRange(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                List(6) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                List(114) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077451), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                List(160) = d.AddStaticText(StringTable.GetResourceString(824698))

                ' Case 475 has three heading groups: 173, 112 and 174. Case 472 has only 112 and
                ' 174. The 173 group fills slots 105, 98, 44, 99 and 104.
                List(173) = d.AddHeading(StringTable.GetResourceString(1080719))
                List(105) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX - 11, 3353)
                ' L1 goes to AddButton as the raw resource text, not through FormatList as L2 does
                ' below.
                Dim L1 As String = StringTable.GetResourceString(1080802)
                List(98) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1080873), 0, 2815, 3989, L1, 250)
                ' Slot 44 is assigned only in this case.
                List(44) = d.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1080912), StringTable.GetResourceString(21503), 336, 3992)
                ' Slot 99 is a combo box here with 2667 and 270, where case 445 makes it a GT0
                ' range.
                List(99) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1080967), StringTable.GetResourceString(21503), 2667, 3990, "", 270, 0, 0)
                ' Slot 104 is a multi-line text box, built like the text boxes closing the other
                ' heading groups, which also pass 322374.
                List(104) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1081018), StringTable.GetResourceString(322374), 3991, 0, 0, 0)

                ' The 112 group here uses other resources and 3986 to 3988, and its list button
                ' passes raw text 1079407 with 250.
                List(112) = d.AddHeading(StringTable.GetResourceString(1081089))
                List(47) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX - 11, 3353)
                List(45) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1081170), 0, 2816, 3986, StringTable.GetResourceString(1079407), 250, 0, 0)
                List(46) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1081209), StringTable.GetResourceString(1080699), 2747, 3987, "", 270, 0, 0)
                List(48) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1081260), StringTable.GetResourceString(322374), 3988, 0, 0, 0)

                ' The 174 group matches case 472 in its texts, but passes 3993, 3994 and 3995.
                List(174) = d.AddHeading(StringTable.GetResourceString(1079559))
                List(68) = d.BuildToolButton(Enums._ToolButton.InputSpreadsheet, posX - 11, 3353)
                ' L2 is declared inside this Case block, so it is visible only here. It holds the
                ' same formatted list that 472 puts in s4 for slot 65.
                Dim L2 As String = d.FormatList(StringTable.GetResourceString(1079576), "")
                List(65) = d.AddButton(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079665), 0, 2811, 3993, L2, 250, 0, 0)
                List(66) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1080710), 2812, 3994, "", 270, 0, 0)
                List(67) = d.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079706), StringTable.GetResourceString(322374), 3995, 0, 0, 0)


                ' posX and posY are still 614 and 95 here, the same values every case passes to
                ' these helpers.
                LayoutBuilder5.BuildSummaryControls(List, d, posX, posY)
                LayoutBuilder5.PopulateMainButtons(List, d, posX, posY)
                ' The second panel and its check boxes through slot 181 repeat the other cases.
                d.AddPanel(150, 285)
                List(185) = d.AddStaticText(StringTable.GetResourceString(845779))
                List(182) = d.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                List(183) = d.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                List(28) = d.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, d.FormatList(StringTable.GetResourceString(1052032), ""))
                d.EndUpdate()
                List(175) = d.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                d.BeginUpdate()
                List(180) = d.AddFirstCheckBox()
                List(90) = d.AddThirdCheckBox()
                List(210) = d.AddExtraCheckBox()
                List(181) = d.AddSecondCheckBox()
                Y1 = 50 + 15
                ' Y2 = 50 + 25 = 75, the same value case 472 reaches as 50 + 15 + 10.
                Y2 = 50 + 25
                Y3 = 60
                List(140) = d.BeginGrid()
                ' As in case 472, no SetSize follows this SaveCursor. The right column is offset
                ' through SetSecondaryBase(210).
                d.SaveCursor()
                ' The five left grid items match case 472 slot for slot and resource for resource.
                List(11) = d.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, Y3, 0, Y1)
                List(13) = d.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, Y3, 0, Y1)
                List(18) = d.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, Y3, 0, Y1)
                List(16) = d.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, Y3, 0, Y1)
                List(10) = d.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, Y3, 0, Y1)
                d.PushState(True)
                d.RestoreCursor()
                ' The base of 210 moves the four right-hand items, 14, 19, 1 and 3, across. It is
                ' set back to 0 after PopState.
                d.SetSecondaryBase(210)
                List(14) = d.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331, Y3, 0, Y2)
                List(19) = d.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, Y3, 0, Y2)
                List(1) = d.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, Y3, 0, Y2)
                List(3) = d.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, Y3, 0, Y2)
                d.PopState(True)
                d.SetSecondaryBase(0)
                d.SetSecondaryBase(0)
                List(147) = d.AddStaticText(StringTable.GetResourceString(846160))
                List(163) = d.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' This case passes 2817 to AddSmallButtons.
                PanelBuilder.AddSmallButtons(2817, List, d, 170)
                ' The third panel is 100 by 140, the same as in case 472.
                d.AddPanel(100, 140)
                List(89) = d.AddListGroup()
                ' Unlike case 472, this case saves the cursor after the list group. The SaveCursor
                ' before the combos below marks a new point.
                d.SaveCursor()
                ' Y1 is still 65 here, because this case does not reset it to 80 before its list
                ' options as 472 does.
                List(8) = d.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, Y3, 0, Y1)
                List(21) = d.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, Y3, 0, Y1)
                List(85) = d.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, Y3, 0, Y1)
                List(77) = d.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, Y3, 0, Y1)
                List(109) = d.AddStaticText(StringTable.GetResourceString(1045667))
                ' No SetWidth(80) comes before this SaveCursor, unlike 472, so the left combo
                ' column uses whatever width d currently holds.
                d.SaveCursor()
                ' The left combo column holds the same eight slots as in case 472. Slot 167 takes
                ' 1081331 as its second text in place of 1076422.
                List(154) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                List(162) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)


                List(155) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078171), StringTable.GetResourceString(1077830), 2804, 1132)
                List(172) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2814, 1132)
                List(170) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 2806, 1132)
                List(156) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                List(167) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1081331), 2705, 1132)
                ' The same resource is passed for both text arguments, as it is for slot 153
                ' below.
                List(157) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1081350), StringTable.GetResourceString(1081350), 2818, 1132)

                d.PushState(True)
                d.RestoreCursor()
                ' The right combo column uses a base of 330 here, against 300 in case 472.
                d.SetSecondaryBase(330)
                ' SetWidth(110) for the right column matches case 472. SetSecondaryBase is called
                ' with 330 just before it.
                d.SetWidth(110)

                ' The right column holds eight combos. Slot 153 is added ahead of the seven that
                ' case 472 places here.
                List(153) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1081369), StringTable.GetResourceString(1081369), 2819, 1132)
                List(158) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1081388), 2813, 1132)


                List(159) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                List(169) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                List(161) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                List(168) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                List(171) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                List(166) = d.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                ' This PopState closes the PushState opened before RestoreCursor for the right
                ' combo column.
                d.PopState(True)
                ' This clears the secondary base, so the case ends with it at 0 as the other cases
                ' using it do.
                d.SetSecondaryBase(0)
        End Select
    End Sub
End Module
