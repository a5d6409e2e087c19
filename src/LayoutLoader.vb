' Builds one options layout, picked by the number in iRtn, through a fixed series of calls on the
' PanelBuilder.PanelContext passed in. Each returned string is stored in a numbered slot of sMenu.
' Each recognised case (128, 141, 140, 139, 324) first sets sTitle and iHelp, then resizes sMenu
' to iHelp + 1 slots, so iHelp is also the highest index that case writes. After that the calls
' run strictly top to bottom: AddPanel, SetSize, SetPosition and the EndUpdate/BeginUpdate and
' SaveCursor/RestoreCursor pairs sit between groups of controls. PanelBuilder helpers get the same
' sMenu and context partway through, so they see only the slots already filled above them.
Imports Pass2023

Module LayoutLoader


    ''' <summary>
    ''' iRtn selects the layout, and sTitle, iHelp and sMenu are filled for the caller. sMenu must
    ''' be ByRef because ReDim below replaces the array object, and only a ByRef parameter hands the
    ''' new array back to the caller's variable. The Select has no Case Else, so for any other iRtn
    ''' nothing is assigned, sMenu keeps whatever the caller passed, and no call is made on O.
    ''' </summary>
    Public Sub LoadLayout(ByRef iRtn As Integer, ByRef sTitle As String, ByRef iHelp As Integer, ByRef sMenu() As String, ByRef O As PanelBuilder.PanelContext)
        ' These scratch strings are shared by all cases, but only cases 140 and 139 fill them.
        ' Each list is rebuilt from fresh resource lookups right before it is used, so no text
        ' carries over from one list into the next except where noted.
        Dim sItems As String
        Dim sFirst As String
        Dim sSecond As String
        Dim sThird As String
        Dim sFourth As String
        Dim sFifth As String
        ' Each Case is a full, independent script. The same slot number can hold quite different
        ' controls in different cases, so a slot's meaning must be checked per case and not
        ' carried across. For example, slot 303 is an extra check box in case 128 but a group
        ' marker in case 141.
        Select Case iRtn

            Case 128

                ' Case 128 uses the same title resource as case 324. Cases 141, 140 and 139 share
                ' a different one.
                sTitle = StringTable.GetResourceString(878039)
                ' With iHelp = 303, the ReDim below gives slots 0..303, that is 304 elements. The
                ' highest index this case writes is sMenu(303) from AddExtraCheckBox, so raising
                ' any slot above 303 here also needs iHelp raised.
                iHelp = 303
                ' ReDim without Preserve throws away whatever the array held before. Slots this
                ' case never assigns stay Nothing, and that includes slot 0, which no case writes.
                ReDim sMenu(iHelp)
                ' The first AddPanel of every case ends with True, and no later AddPanel call
                ' passes it. Cases 141, 140 and 139 also insert an extra third argument (-1, -3,
                ' -2) that 128 and 324 leave out.
                O.AddPanel(218, 270, True)
                ' Slot 1 holds the BuildSummary result in every case. Here FormatList gets a
                ' single resource string and an empty second argument. In cases 140 and 139 it
                ' gets the joined multi-item list instead.
                sMenu(1) = O.BuildSummary(3, 2041, O.FormatList(StringTable.GetResourceString(1000246), ""), 215)

                ' Slots 38, 39 and 292 get these same three group markers, with the same
                ' resources, in every case.
                sMenu(38) = O.AddGroupMarker(StringTable.GetResourceString(247586))
                sMenu(39) = O.AddGroupMarker(StringTable.GetResourceString(277655))
                sMenu(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
                ' The Power and Alpha fields are built with identical arguments in every case.
                ' Only their slots move: 3 and 2 here and in case 324, but 9 and 8 in cases 141,
                ' 140 and 139. Slot 3 is assigned before slot 2, so the build order follows the
                ' call order, not the slot numbers.
                sMenu(3) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sMenu(2) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)


                ' Marker slot 293 uses the same resource in all five cases. The two range fields
                ' after it are the only CountAtLeast1Range and Int_1to100 fields in this module.
                sMenu(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))
                sMenu(6) = O.AddRangeField(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(937245), StringTable.GetResourceString(1000345), 309, 1027)
                sMenu(7) = O.AddRangeField(Enums._RangeType.Int_1to100, StringTable.GetResourceString(1000378), StringTable.GetResourceString(1000437), 2037, 3393)


                ' Marker slot 294 appears with this resource in every case except 324.
                sMenu(294) = O.AddGroupMarker(StringTable.GetResourceString(824698))
                ' These two Corr_GE0 fields share the range type and the 494 argument and differ
                ' only in the last number (1323 and 1324). Keep those last numbers distinct when
                ' copying the pair.
                sMenu(4) = O.AddRangeField(Enums._RangeType.Corr_GE0, StringTable.GetResourceString(1000460), StringTable.GetResourceString(89536), 494, 1323)
                sMenu(5) = O.AddRangeField(Enums._RangeType.Corr_GE0, StringTable.GetResourceString(1000521), StringTable.GetResourceString(937544), 494, 1324)


                ' This second panel takes only a size; only each case's first panel is passed the
                ' True flag.
                O.AddPanel(90, 60)

                ' The 847154 check box, built with arguments 1 and 1032, appears in every case. It
                ' sits in slot 11 here and in case 324, and in slot 180 in cases 141, 140 and 139.
                sMenu(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
                sMenu(11) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 matches the slot that AddIndentedCheckBox fills two lines down.
                ' Cases 141, 140 and 139 keep the same pairing with 179. If one of these numbers
                ' is renumbered, the other must change with it.
                sMenu(28) = O.AddNumberedCheckBox(46)
                ' AddIndentedCheckBox is the only call between this EndUpdate and the BeginUpdate
                ' after it. Across the whole module, every EndUpdate comes first and is closed by
                ' a BeginUpdate in the same case, and the pairs never nest. Keep that shape when
                ' moving controls in or out of such a pair.
                O.EndUpdate()
                sMenu(46) = O.AddIndentedCheckBox()
                O.BeginUpdate()

                ' ParseFieldValues runs only in cases 128 and 324, both with SingleGroup. It is
                ' handed the same sMenu array, so at this point only the slots assigned above (1
                ' to 7, 11, 28, 46 and the markers) hold strings. Moving it lower changes which
                ' slots are filled when it runs.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, sMenu, O)
                ' AddFirstCheckBox, AddThirdCheckBox, AddExtraCheckBox and AddSecondCheckBox are
                ' called in this same order in every case. Their slots differ per case; only slot
                ' 90 for AddThirdCheckBox is shared by all five.
                sMenu(164) = O.AddFirstCheckBox()
                sMenu(90) = O.AddThirdCheckBox()

                ' Slot 303 is the top index allowed by iHelp = 303, so this is the last slot the
                ' ReDim leaves room for.
                sMenu(303) = O.AddExtraCheckBox()
                sMenu(47) = O.AddSecondCheckBox()
                ' Slot 300 gets the section break in every case. The list items that follow all
                ' pass 5, 3361, 2331 and three zeros, so only the text resource and the slot
                ' change from row to row.
                sMenu(300) = O.AddSectionBreak()
                ' Resource 877397 reappears at slot 21 as a list option, built with 2332 instead
                ' of 2331 as its third number.
                sMenu(20) = O.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                sMenu(22) = O.AddListItem(StringTable.GetResourceString(994361), 5, 3361, 2331, 0, 0, 0)

                ' Marker slot 301 and the TextBox2 control built with 846181, 846192, 510, 0 and
                ' 80 come as a pair in cases 128, 141, 140 and 139. The control sits in slot 13
                ' here and in slot 22 in the other three. Case 324 uses BuildLabeledControl at
                ' this position instead.
                sMenu(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
                sMenu(13) = O.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Top area:
                PanelBuilder.AddSmallButtons(2042, sMenu, O, 160)


                ' The AddSmallButtons call above gets sMenu after every slot up to 62 is set, and
                ' it passes 2042, one more than the 2041 given to BuildSummary. Cases 141 and 324
                ' show the same plus-one step (579 to 580, 2096 to 2097). This AddPanel then
                ' starts the column area.
                O.AddPanel(170, 160)
                ' Slot 18 holds the column header in every case, and slot 19 holds the 846438
                ' marker right after the list options.
                sMenu(18) = O.AddColumnHeader()

                ' spec A column:
                O.SetSize(90, 60)
                ' List options differ from the list items above only in the third number, 2332
                ' instead of 2331.
                sMenu(21) = O.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                sMenu(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))

                ' SaveCursor and the RestoreCursor below bracket the first run of combo boxes.
                ' After RestoreCursor, SetPosition starts the second run, so controls must stay on
                ' the correct side of this pair to land in the intended run.
                O.SaveCursor()


                ' The resize applies to the controls built after it. It comes after SaveCursor, so
                ' the size set here is in force for this first run of combo boxes.
                O.SetSize(115, 140)

                ' Plain BuildControl calls and BuildLinkedControl calls are mixed in this run. The
                ' linked form takes two more numbers, and its last number is 1132 on every call in
                ' the module.
                sMenu(150) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000592), StringTable.GetResourceString(846552))
                sMenu(153) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000623), StringTable.GetResourceString(74384), 1506, 1132)
                sMenu(154) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000650), StringTable.GetResourceString(276833), 2032, 1132)
                ' The 846711 label paired with the Alpha text 841731, and the 846740 label paired
                ' with the Power text 841709, appear in cases 128, 141, 140 and 139. Their slots
                ' vary: 155 and 157 here, 153 and 156 in case 141, 153 and 157 in case 140, and
                ' 155 and 159 in case 139.
                sMenu(155) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                ' This restores the state saved at SaveCursor. SetPosition follows at once, so the
                ' second run starts from the given position rather than wherever the first run
                ' ended.
                O.RestoreCursor()

                ' Case 141 uses 325, 80, 140 here, and cases 140 and 139 use 300, 80, 140.
                O.SetPosition(325, 110, 140)

                sMenu(157) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                sMenu(151) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000683), StringTable.GetResourceString(883252), 1951, 1132)
                sMenu(152) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000716), StringTable.GetResourceString(883264), 1950, 1132)

            Case 141

                ' Cases 141, 140 and 139 share this title resource.
                sTitle = StringTable.GetResourceString(1000749)
                ' With iHelp = 310, the slots run 0..310; the highest one written is sMenu(310), a
                ' group marker.
                iHelp = 310
                ReDim sMenu(iHelp)
                ' The -1 is the extra third argument that only cases 141, 140 and 139 pass to
                ' their first panel.
                O.AddPanel(179, 270, -1, True)
                ' BuildSummary gets 6 and 579 here, and the AddLargeButtons call later in this
                ' case passes 580.
                sMenu(1) = O.BuildSummary(6, 579, O.FormatList(StringTable.GetResourceString(1000876), ""), 150)

                ' Only this case builds AddLabel rows. The two share 550 and the trailing 0 and 1,
                ' and differ only in the third argument (-3 and 17).
                sMenu(42) = O.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                sMenu(43) = O.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                ' Marker slot 295 and the slot-7 ListBox2 built with 1000999, 878214 and 100
                ' repeat unchanged in cases 140 and 139.
                sMenu(295) = O.AddGroupMarker(StringTable.GetResourceString(177716))
                sMenu(7) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1000999), StringTable.GetResourceString(878214), 100)
                sMenu(10) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1001020), StringTable.GetResourceString(1001041), 155)
                sMenu(38) = O.AddGroupMarker(StringTable.GetResourceString(247586))

                sMenu(39) = O.AddGroupMarker(StringTable.GetResourceString(277655))
                sMenu(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
                ' Power and Alpha sit in slots 9 and 8 here, as they do in cases 140 and 139.
                sMenu(9) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sMenu(8) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)


                sMenu(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))
                sMenu(4) = O.AddRangeField(Enums._RangeType.N_GE4, StringTable.GetResourceString(900310), StringTable.GetResourceString(1001092), 309, 1440)

                sMenu(294) = O.AddGroupMarker(StringTable.GetResourceString(824698))
                ' A tool button follows the 294 marker in cases 141, 140 and 139: Survival in slot
                ' 173 here, OddsRatio in slot 173 in case 140, and StdDev in slot 13 in case 139.
                sMenu(173) = O.BuildToolButton(Enums._ToolButton.Survival)

                ' The two Prop01 fields share 346 and differ only in the last number (1374 and
                ' 1375).
                sMenu(2) = O.AddRangeField(Enums._RangeType.Prop01, StringTable.GetResourceString(1001127), StringTable.GetResourceString(89543), 346, 1374)
                sMenu(3) = O.AddRangeField(Enums._RangeType.Prop01, StringTable.GetResourceString(1001184), StringTable.GetResourceString(867734), 346, 1375)
                ' From this 310 marker down to the slot-165 combo box, the calls are the same in
                ' cases 141, 140 and 139. A change to this block usually has to be made in all
                ' three places.
                sMenu(310) = O.AddGroupMarker(StringTable.GetResourceString(1001241))

                sMenu(162) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001266), StringTable.GetResourceString(844444), 100)

                ' Slot 163's value text is one resource joined directly to a FormatList result,
                ' with no separator added between them.
                sMenu(163) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1001287), StringTable.GetResourceString(1001308) & O.FormatList(StringTable.GetResourceString(1001347), ""), 155)


                sMenu(169) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001430), StringTable.GetResourceString(1001457), 100)


                sMenu(168) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001498), StringTable.GetResourceString(1001519), 100)


                sMenu(170) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001538), StringTable.GetResourceString(877458))


                sMenu(171) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001585), StringTable.GetResourceString(1001604))


                sMenu(178) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001631), StringTable.GetResourceString(1001650))


                sMenu(177) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001685), StringTable.GetResourceString(1001704))

                ' This AddPanel ends the first area. The following marker, combo box and second
                ' box (slots 302, 172, 303, 161, 164, 165) match cases 140 and 139.
                O.AddPanel(275, 100)

                sMenu(302) = O.AddGroupMarker(StringTable.GetResourceString(1001739))

                sMenu(172) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001776), StringTable.GetResourceString(1001801))
                sMenu(303) = O.AddGroupMarker(StringTable.GetResourceString(1001886))

                ' second box:
                O.SetSize(142, 200)

                ' These three combo boxes are built after SetSize(142, 200), so they use that size
                ' rather than the one in force before the "second box" comment.
                sMenu(161) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001905), StringTable.GetResourceString(1001950))


                sMenu(164) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001995), StringTable.GetResourceString(1002032))


                sMenu(165) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002065), StringTable.GetResourceString(1002096))

                ' This case's check-box panel is 90 wide; case 140 uses 120 and case 139 uses 130.
                O.AddPanel(90, 60)

                sMenu(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
                sMenu(180) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' Cases 141, 140 and 139 add this 883846 check box (1, 1449) in slot 181, right
                ' after the one shared by all five cases.
                sMenu(181) = O.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                ' The argument 179 matches the slot that AddIndentedCheckBox fills two lines down;
                ' keep the two numbers equal.
                sMenu(28) = O.AddNumberedCheckBox(179)
                O.EndUpdate()
                sMenu(179) = O.AddIndentedCheckBox()
                O.BeginUpdate()

                sMenu(196) = O.AddFirstCheckBox()
                sMenu(90) = O.AddThirdCheckBox()

                sMenu(309) = O.AddExtraCheckBox()
                sMenu(20) = O.AddSecondCheckBox()
                sMenu(300) = O.AddSectionBreak()
                ' Of the list items in this module, only the slot-187 item below passes 1 rather
                ' than 5 as its second argument.
                sMenu(46) = O.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                sMenu(166) = O.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                sMenu(174) = O.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
                sMenu(175) = O.AddListItem(StringTable.GetResourceString(1001604), 5, 3361, 2331, 0, 0, 0)
                sMenu(176) = O.AddListItem(StringTable.GetResourceString(1002129), 5, 3361, 2331, 0, 0, 0)
                sMenu(187) = O.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)

                sMenu(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
                ' The TextBox2 control sits in slot 22 here, while case 128 puts it in slot 13.
                sMenu(22) = O.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Only these three caption ids are set before Writer1 is handed to
                ' AddLargeButtons. Cases 140 and 139 use a different writer that sets only
                ' CaptionId15 and CaptionId16.
                Dim Writer1 As PanelBuilder.PassSectionWriter
                Writer1.CaptionId14 = 21
                Writer1.CaptionId15 = 13
                Writer1.CaptionId16 = 14

                ' AddLargeButtons gets sMenu after every slot above is set. Its first number, 580,
                ' is one more than the 579 passed to BuildSummary.
                Call PanelBuilder.AddLargeButtons(580, Writer1, sMenu, O, 170)


                ' The 298 marker, the 195 check box, the slot-50 scatter-plot button and the
                ' slot-51 check box form a group. It repeats unchanged in cases 140 and 139.
                O.AddPanel(170, 160)

                sMenu(298) = O.AddGroupMarker(StringTable.GetResourceString(846215))
                sMenu(195) = O.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)

                sMenu(50) = O.BuildScatterPlotGSButton()
                O.EndUpdate()
                ' The slot-51 check boxes are the only ones in the module built with 0 as the
                ' second argument. Like the other single controls, this one sits alone between
                ' EndUpdate and BeginUpdate.
                sMenu(51) = O.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                O.BeginUpdate()

                ' A second AddPanel of the same 170 by 160 size follows straight away, so the
                ' column header starts in its own panel.
                O.AddPanel(170, 160)
                sMenu(18) = O.AddColumnHeader()

                ' spec A column:
                O.SetSize(90, 60)
                ' Slot 47 is a list option here, while in case 128 it holds AddSecondCheckBox.
                sMenu(47) = O.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                sMenu(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))

                ' SaveCursor and RestoreCursor split the combo boxes into two runs, as in case
                ' 128; all the controls here use plain BuildControl.
                O.SaveCursor()


                O.SetSize(115, 140)

                sMenu(155) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002152), StringTable.GetResourceString(202540))
                sMenu(157) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882073), StringTable.GetResourceString(881258))

                sMenu(153) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                sMenu(156) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))


                O.RestoreCursor()

                ' The second run starts at 325 with 80 as the middle value, compared with 110 in
                ' case 128.
                O.SetPosition(325, 80, 140)

                sMenu(150) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002173), StringTable.GetResourceString(846552))

                sMenu(151) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(993619), StringTable.GetResourceString(1002210))

                sMenu(152) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(993677), StringTable.GetResourceString(1002233))

            Case 140

                ' The title resource is the same as in cases 141 and 139.
                sTitle = StringTable.GetResourceString(1000749)
                ' With iHelp = 343, the slots run 0..343; the highest one written is sMenu(343), a
                ' list option further down.
                iHelp = 343
                ReDim sMenu(iHelp)
                ' -3 is this case's extra third argument to the first panel.
                O.AddPanel(190, 270, -3, True)
                sFirst = StringTable.GetResourceString(948323)
                sSecond = StringTable.GetResourceString(948354)
                sThird = StringTable.GetResourceString(948385)
                sFourth = StringTable.GetResourceString(948426)
                sFifth = StringTable.GetResourceString(965688)
                ' The five parts are joined with the resource-39637 separator between each
                ' neighbour: first, sep, second, sep, third, sep, fourth, sep, fifth. That gives
                ' four separators and none at either end. Case 139 builds the identical string.
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth & StringTable.GetResourceString(39637) & sFifth
                ' sItems is used here before it is rebuilt for the next list box, so this line
                ' must stay above the second assignment to sItems.
                sMenu(1) = O.BuildSummary(4, 2000, O.FormatList(sItems, ""), 150)

                sMenu(295) = O.AddGroupMarker(StringTable.GetResourceString(177716))
                sMenu(7) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1000999), StringTable.GetResourceString(878214), 100)


                ' Only case 140 brackets a check box at this point, with the 1124 and 350
                ' arguments, between EndUpdate and BeginUpdate.
                O.EndUpdate()
                sMenu(10) = O.AddCheckBox(StringTable.GetResourceString(1002256), 1, 1124, 350)
                O.BeginUpdate()

                sMenu(38) = O.AddGroupMarker(StringTable.GetResourceString(247586))

                sMenu(39) = O.AddGroupMarker(StringTable.GetResourceString(277655))
                sMenu(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
                sMenu(9) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sMenu(8) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)


                sMenu(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))

                ' Only four parts are rebuilt here. sFifth keeps its earlier value, but the join
                ' below does not include it.
                sFirst = StringTable.GetResourceString(919854)
                sSecond = StringTable.GetResourceString(933600)
                sThird = StringTable.GetResourceString(933635)
                sFourth = StringTable.GetResourceString(933672)
                ' The join uses three separators, for example first, sep, second, sep, third, sep,
                ' fourth. The call below then puts resource 841932 directly in front of it with no
                ' separator.
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth
                sMenu(313) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sItems, 325)

                ' The fourth argument follows the range type in this block and the next one: 1794
                ' for NGroup and N_GE3, 1795 for Ratio_Alloc, and 1877 for Percent.
                sMenu(6) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                sMenu(317) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                sMenu(117) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                sMenu(118) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                sMenu(329) = O.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                sMenu(330) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' ====================== Left Groups Box =============================
                sFirst = StringTable.GetResourceString(920022)
                ' The second group list joins all five refreshed parts, with four separators,
                ' behind the same 841932 prefix.
                sSecond = StringTable.GetResourceString(920061)
                sThird = StringTable.GetResourceString(920090)
                sFourth = StringTable.GetResourceString(920119)
                sFifth = StringTable.GetResourceString(920148)
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth & StringTable.GetResourceString(39637) & sFifth
                sMenu(323) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & sItems, 325)


                ' Slots 320 and 321 repeat the calls of slots 317 and 117 exactly. Slots 322 and
                ' 328 match 118 and 330 except for their last numbers (3285 against 3283, and 3287
                ' against 3289). This second group has no counterpart to the N_GE3 field in slot
                ' 329.
                sMenu(320) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                sMenu(321) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                sMenu(322) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                sMenu(328) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                sMenu(294) = O.AddGroupMarker(StringTable.GetResourceString(824698))
                ' Case 140 builds the OddsRatio tool button in slot 173, the same slot case 141
                ' uses for Survival.
                sMenu(173) = O.BuildToolButton(Enums._ToolButton.OddsRatio)
                sMenu(2) = O.AddRangeField(Enums._RangeType.Prop01, StringTable.GetResourceString(1002299), StringTable.GetResourceString(89543), 336, 1068)
                ' Each Prop01 field here is followed by a ListBox2 built outside the update pair.
                ' Its value text, 1002299 for slot 326 and 1002377 for slot 327, repeats the label
                ' of the field just above.
                O.EndUpdate()
                sMenu(326) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1002354), StringTable.GetResourceString(1002299), 135)

                O.BeginUpdate()
                sMenu(3) = O.AddRangeField(Enums._RangeType.Prop01, StringTable.GetResourceString(1002377), StringTable.GetResourceString(892473), 336, 1068)
                O.EndUpdate()
                sMenu(327) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1002432), StringTable.GetResourceString(1002377), 135)


                O.BeginUpdate()
                ' From here down to slot 165 the calls match case 141's block exactly.
                sMenu(310) = O.AddGroupMarker(StringTable.GetResourceString(1001241))

                sMenu(162) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001266), StringTable.GetResourceString(844444), 100)

                sMenu(163) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1001287), StringTable.GetResourceString(1001308) & O.FormatList(StringTable.GetResourceString(1001347), ""), 155)


                sMenu(169) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001430), StringTable.GetResourceString(1001457), 100)


                sMenu(168) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001498), StringTable.GetResourceString(1001519), 100)


                sMenu(170) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001538), StringTable.GetResourceString(877458))


                sMenu(171) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001585), StringTable.GetResourceString(1001604))


                sMenu(178) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001631), StringTable.GetResourceString(1001650))


                sMenu(177) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001685), StringTable.GetResourceString(1001704))

                O.AddPanel(275, 100)

                sMenu(302) = O.AddGroupMarker(StringTable.GetResourceString(1001739))

                sMenu(172) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001776), StringTable.GetResourceString(1001801))
                sMenu(303) = O.AddGroupMarker(StringTable.GetResourceString(1001886))

                ' second box:
                O.SetSize(142, 200)

                sMenu(161) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001905), StringTable.GetResourceString(1001950))


                sMenu(164) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001995), StringTable.GetResourceString(1002032))


                sMenu(165) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002065), StringTable.GetResourceString(1002096))

                ' This case's check-box panel is 120 wide.
                O.AddPanel(120, 60)

                sMenu(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
                sMenu(180) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sMenu(181) = O.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                sMenu(28) = O.AddNumberedCheckBox(179)
                O.EndUpdate()
                sMenu(179) = O.AddIndentedCheckBox()
                O.BeginUpdate()

                sMenu(196) = O.AddFirstCheckBox()
                sMenu(90) = O.AddThirdCheckBox()

                sMenu(341) = O.AddExtraCheckBox()
                sMenu(20) = O.AddSecondCheckBox()
                sMenu(300) = O.AddSectionBreak()
                ' The first two list items reuse the Power (841709) and Alpha (841731) label
                ' resources.
                sMenu(46) = O.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMenu(308) = O.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)

                sMenu(166) = O.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)

                sMenu(174) = O.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
                sMenu(175) = O.AddListItem(StringTable.GetResourceString(1001604), 5, 3361, 2331, 0, 0, 0)
                sMenu(176) = O.AddListItem(StringTable.GetResourceString(1002129), 5, 3361, 2331, 0, 0, 0)
                sMenu(145) = O.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                sMenu(331) = O.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                sMenu(342) = O.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                sMenu(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
                sMenu(22) = O.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Only CaptionId15 and CaptionId16 are set (56 and 57). Case 139 sets the same two
                ' values on its own writer.
                Dim Writer2 As PanelBuilder.PassSectionWriter
                Writer2.CaptionId15 = 56
                Writer2.CaptionId16 = 57

                ' AddPlainButtons gets 578 and the Header kind, with 160 as the last number. Case
                ' 139 passes 1858 with the same 160 and Header.
                Call PanelBuilder.AddPlainButtons(578, Writer2, sMenu, O, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Header)


                O.AddPanel(170, 160)

                sMenu(298) = O.AddGroupMarker(StringTable.GetResourceString(846215))
                sMenu(195) = O.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)

                sMenu(50) = O.BuildScatterPlotGSButton()
                O.EndUpdate()
                sMenu(51) = O.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                O.BeginUpdate()

                ' spec A column:
                O.AddPanel(115, 60)
                ' Four of these options (841709, 841731, 900033 and 846370) reuse list-item text
                ' from above, and 846405 appears only here.
                sMenu(18) = O.AddColumnHeader()
                sMenu(47) = O.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sMenu(343) = O.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMenu(311) = O.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)

                sMenu(339) = O.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                sMenu(340) = O.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                sMenu(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))
                ' The state saved here is restored before SetPosition, which starts the second run
                ' of combo boxes.
                O.SaveCursor()


                ' At 70, this case's first-run combo boxes are narrower than the 115 used in cases
                ' 128 and 141.
                O.SetSize(70, 140)

                sMenu(336) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' The value texts of slots 155, 156 and 337 (842014, 842021 and 842028) are the
                ' label resources of the NGroup and Ratio_Alloc range fields above.
                sMenu(155) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))

                sMenu(156) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                sMenu(337) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))


                sMenu(338) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))


                O.RestoreCursor()

                ' The second run starts at 300, the same position case 139 uses.
                O.SetPosition(300, 80, 140)

                sMenu(153) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                sMenu(157) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                sMenu(150) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002455), StringTable.GetResourceString(846552))

                ' Slots 151 and 152 take their value texts from resources 127781 and 127788, which
                ' are not used anywhere else in the module.
                sMenu(151) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))

                sMenu(152) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))

            Case 139

                ' Case 139 repeats much of case 140. It differs in the tool button, the SD-related
                ' fields and some slot numbers, so compare the two case by case before copying
                ' changes between them.
                sTitle = StringTable.GetResourceString(1000749)
                ' With iHelp = 343, the highest slots written are 342 and 343, the same limit as
                ' case 140.
                iHelp = 343
                ReDim sMenu(iHelp)
                ' -2 is this case's extra third argument to the first panel.
                O.AddPanel(150, 270, -2, True)
                sFirst = StringTable.GetResourceString(948323)
                sSecond = StringTable.GetResourceString(948354)
                sThird = StringTable.GetResourceString(948385)
                sFourth = StringTable.GetResourceString(948426)
                sFifth = StringTable.GetResourceString(965688)
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth & StringTable.GetResourceString(39637) & sFifth
                ' This is the only BuildSummary call without a fourth argument.
                sMenu(1) = O.BuildSummary(4, 1852, O.FormatList(sItems, ""))

                sMenu(295) = O.AddGroupMarker(StringTable.GetResourceString(177716))
                sMenu(7) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1000999), StringTable.GetResourceString(878214), 100)

                sMenu(38) = O.AddGroupMarker(StringTable.GetResourceString(247586))

                sMenu(39) = O.AddGroupMarker(StringTable.GetResourceString(277655))
                sMenu(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
                sMenu(9) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sMenu(8) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)


                sMenu(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))

                sFirst = StringTable.GetResourceString(919854)
                sSecond = StringTable.GetResourceString(933600)
                sThird = StringTable.GetResourceString(933635)
                sFourth = StringTable.GetResourceString(933672)
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth
                sMenu(313) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sItems, 325)

                sMenu(6) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                sMenu(317) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                sMenu(117) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                sMenu(118) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                sMenu(329) = O.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                sMenu(330) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                sFirst = StringTable.GetResourceString(920022)
                sSecond = StringTable.GetResourceString(920061)
                sThird = StringTable.GetResourceString(920090)
                sFourth = StringTable.GetResourceString(920119)
                sFifth = StringTable.GetResourceString(920148)
                ' The second list is joined here before the "Left Groups Box" comment, unlike case
                ' 140. The join and the value are identical, with five parts and four separators.
                sItems = sFirst & StringTable.GetResourceString(39637) & sSecond & StringTable.GetResourceString(39637) & sThird & StringTable.GetResourceString(39637) & sFourth & StringTable.GetResourceString(39637) & sFifth

                ' ====================== Left Groups Box =============================

                sMenu(323) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & sItems, 325)


                sMenu(320) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                sMenu(321) = O.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                sMenu(322) = O.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                sMenu(328) = O.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                sMenu(294) = O.AddGroupMarker(StringTable.GetResourceString(824698))
                ' Case 139 builds the StdDev tool button in slot 13, not in slot 173 as cases 141
                ' and 140 do.
                sMenu(13) = O.BuildToolButton(Enums._ToolButton.StdDev)


                ' The two Unbounded fields (307 and 308, both ending in 1061) each get a companion
                ' ListBox2 outside the update pair. Its value text, 847475 or 847513, repeats the
                ' field's label.
                sMenu(2) = O.AddRangeField(Enums._RangeType.Unbounded, StringTable.GetResourceString(847475), StringTable.GetResourceString(89543), 307, 1061)

                O.EndUpdate()
                sMenu(326) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1002492), StringTable.GetResourceString(847475), 135)

                O.BeginUpdate()

                sMenu(3) = O.AddRangeField(Enums._RangeType.Unbounded, StringTable.GetResourceString(847513), StringTable.GetResourceString(27325), 308, 1061)

                O.EndUpdate()
                sMenu(327) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1002515), StringTable.GetResourceString(847513), 135)

                O.BeginUpdate()
                ' Slots 10 and 11 hold the StdDevRange and SD_S1 fields here. Case 140 uses slot
                ' 10 for a check box instead.
                sMenu(10) = O.AddRangeField(Enums._RangeType.StdDevRange, StringTable.GetResourceString(877691), StringTable.GetResourceString(21503), 308, 1062)
                sMenu(11) = O.AddRangeField(Enums._RangeType.SD_S1, StringTable.GetResourceString(877819), StringTable.GetResourceString(317404), 575, 15)

                sMenu(310) = O.AddGroupMarker(StringTable.GetResourceString(1001241))

                sMenu(162) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001266), StringTable.GetResourceString(844444), 100)

                sMenu(163) = O.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1001287), StringTable.GetResourceString(1001308) & O.FormatList(StringTable.GetResourceString(1001347), ""), 155)


                sMenu(169) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001430), StringTable.GetResourceString(1001457), 100)


                sMenu(168) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001498), StringTable.GetResourceString(1001519), 100)


                sMenu(170) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001538), StringTable.GetResourceString(877458))


                sMenu(171) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001585), StringTable.GetResourceString(1001604))


                sMenu(178) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001631), StringTable.GetResourceString(1001650))


                sMenu(177) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001685), StringTable.GetResourceString(1001704))

                O.AddPanel(275, 100)

                sMenu(302) = O.AddGroupMarker(StringTable.GetResourceString(1001739))

                sMenu(172) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001776), StringTable.GetResourceString(1001801))
                sMenu(303) = O.AddGroupMarker(StringTable.GetResourceString(1001886))

                ' second box:
                O.SetSize(142, 200)

                sMenu(161) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001905), StringTable.GetResourceString(1001950))


                sMenu(164) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1001995), StringTable.GetResourceString(1002032))


                sMenu(165) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002065), StringTable.GetResourceString(1002096))

                ' This case's check-box panel is 130 wide.
                O.AddPanel(130, 60)

                sMenu(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
                sMenu(180) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sMenu(181) = O.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                sMenu(28) = O.AddNumberedCheckBox(179)
                O.EndUpdate()
                sMenu(179) = O.AddIndentedCheckBox()
                O.BeginUpdate()

                sMenu(196) = O.AddFirstCheckBox()
                sMenu(90) = O.AddThirdCheckBox()

                sMenu(341) = O.AddExtraCheckBox()
                sMenu(20) = O.AddSecondCheckBox()
                sMenu(300) = O.AddSectionBreak()
                sMenu(46) = O.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMenu(308) = O.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)

                ' Slots 166 and 309 use 847269 and 202501 here, whereas case 140 has 900033 in
                ' slot 166 and nothing in slot 309.
                sMenu(166) = O.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                sMenu(309) = O.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)

                sMenu(174) = O.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
                sMenu(175) = O.AddListItem(StringTable.GetResourceString(1001604), 5, 3361, 2331, 0, 0, 0)
                sMenu(176) = O.AddListItem(StringTable.GetResourceString(1002129), 5, 3361, 2331, 0, 0, 0)
                sMenu(145) = O.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                sMenu(331) = O.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                sMenu(342) = O.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)


                sMenu(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
                sMenu(22) = O.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                Dim Writer3 As PanelBuilder.PassSectionWriter
                Writer3.CaptionId15 = 56
                Writer3.CaptionId16 = 57

                ' The number passed here, 1858, is the only part of this call that differs from
                ' case 140's.
                Call PanelBuilder.AddPlainButtons(1858, Writer3, sMenu, O, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Header)


                O.AddPanel(170, 160)

                sMenu(298) = O.AddGroupMarker(StringTable.GetResourceString(846215))
                sMenu(195) = O.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)

                sMenu(50) = O.BuildScatterPlotGSButton()
                O.EndUpdate()
                sMenu(51) = O.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                O.BeginUpdate()

                ' spec A column:
                O.AddPanel(130, 60)
                ' This list-option column sits in its own 130 by 60 panel, which was added just
                ' above.
                sMenu(18) = O.AddColumnHeader()
                sMenu(47) = O.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sMenu(343) = O.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sMenu(311) = O.AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
                sMenu(312) = O.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                sMenu(339) = O.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                sMenu(340) = O.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                sMenu(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))
                O.SaveCursor()


                ' The first run uses width 70, as in case 140, but its slots are numbered
                ' differently (157 and 158 instead of 155 and 156).
                O.SetSize(70, 140)

                sMenu(336) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                sMenu(157) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))

                sMenu(158) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                sMenu(337) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))


                sMenu(338) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))


                sMenu(155) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                O.RestoreCursor()

                ' The second run starts at 300, 80, 140, as in case 140.
                O.SetPosition(300, 80, 140)

                sMenu(159) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                sMenu(150) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002538), StringTable.GetResourceString(846552))

                ' Slots 151 and 152 reuse the two Unbounded field labels (847475 and 847513) as
                ' their value texts.
                sMenu(151) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002575), StringTable.GetResourceString(847475))

                sMenu(152) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002598), StringTable.GetResourceString(847513))

                sMenu(153) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002621), StringTable.GetResourceString(1002644))

                sMenu(154) = O.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1002655), StringTable.GetResourceString(1002678))


            Case 324

                ' The title resource is the same as in case 128.
                sTitle = StringTable.GetResourceString(878039)
                ' With iHelp = 308, the slots run 0..308; the highest one written is sMenu(308),
                ' the 1002893 marker.
                iHelp = 308
                ReDim sMenu(iHelp)
                O.AddPanel(210, 270, True)
                ' BuildSummary gets 1 and 2096, and the AddSmallButtons call later in this case
                ' passes 2097.
                sMenu(1) = O.BuildSummary(1, 2096, O.FormatList(StringTable.GetResourceString(1002689), ""), 130)

                sMenu(38) = O.AddGroupMarker(StringTable.GetResourceString(247586))

                sMenu(39) = O.AddGroupMarker(StringTable.GetResourceString(277655))
                sMenu(292) = O.AddGroupMarker(StringTable.GetResourceString(841678))
                sMenu(3) = O.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sMenu(2) = O.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)


                sMenu(293) = O.AddGroupMarker(StringTable.GetResourceString(301357))
                ' The last numbers of the fields in slots 9, 5, 7 and 6 run 2141, 2142, 2143 and
                ' 2144 in build order.
                sMenu(9) = O.AddRangeField(Enums._RangeType.N_GE4, StringTable.GetResourceString(1002758), StringTable.GetResourceString(1002817), 2098, 2141)

                sMenu(306) = O.AddGroupMarker(StringTable.GetResourceString(918653))

                sMenu(5) = O.AddRangeField(Enums._RangeType.GT0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(315606), 511, 2142)

                sMenu(308) = O.AddGroupMarker(StringTable.GetResourceString(1002893))
                ' Only this case uses BuildButtonSpec for the StdDev button, with four zero
                ' arguments, in place of BuildToolButton.
                sMenu(10) = O.BuildButtonSpec(Enums._ToolButton.StdDev, 0, 0, 0, 0)
                sMenu(7) = O.AddRangeField(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1002984), StringTable.GetResourceString(89550), 512, 2143)

                sMenu(6) = O.AddRangeField(Enums._RangeType.Corr_GE0, StringTable.GetResourceString(1003049), StringTable.GetResourceString(906933), 510, 2144)

                O.AddPanel(90, 60)

                sMenu(296) = O.AddGroupMarker(StringTable.GetResourceString(845779))
                sMenu(11) = O.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 matches the slot filled by AddIndentedCheckBox two lines down,
                ' as in case 128.
                sMenu(28) = O.AddNumberedCheckBox(46)
                O.EndUpdate()
                sMenu(46) = O.AddIndentedCheckBox()
                O.BeginUpdate()

                ' As in case 128, ParseFieldValues sees only the slots assigned above this line.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, sMenu, O)
                sMenu(164) = O.AddFirstCheckBox()
                sMenu(90) = O.AddThirdCheckBox()

                sMenu(307) = O.AddExtraCheckBox()
                sMenu(47) = O.AddSecondCheckBox()
                sMenu(300) = O.AddSectionBreak()
                ' Each of these five list items reappears below as a list option with the same
                ' text resource, in slots 21, 32, 33, 34 and 35.
                sMenu(20) = O.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sMenu(29) = O.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)

                sMenu(22) = O.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                sMenu(30) = O.AddListItem(StringTable.GetResourceString(1003114), 5, 3361, 2331, 0, 0, 0)
                sMenu(31) = O.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)

                sMenu(301) = O.AddGroupMarker(StringTable.GetResourceString(846160))
                ' Unlike the TextBox2 controls in the other cases, this one takes a literal label
                ' and the extra number 1034. It keeps the same trailing 510, 0 and 80.
                sMenu(13) = O.BuildLabeledControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), ("Label1"), 1034, 510, 0, 80)


                ' Top area:
                PanelBuilder.AddSmallButtons(2097, sMenu, O, 150)


                ' AddSmallButtons above passed 2097 and 150. This panel, 66 by 60, holds the
                ' column header and the five list options.
                O.AddPanel(66, 60)
                sMenu(18) = O.AddColumnHeader()

                ' spec A column:
                sMenu(21) = O.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sMenu(33) = O.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                sMenu(34) = O.AddListOption(StringTable.GetResourceString(1003114), 5, 3361, 2332, 0, 0, 0)
                sMenu(35) = O.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)

                sMenu(32) = O.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                ' This case has no SaveCursor, RestoreCursor or SetPosition, so all seven linked
                ' combo boxes after this SetSize form one run. It is also the only SetSize in the
                ' module with 0 as its first argument.
                O.SetSize(0, 120)

                sMenu(19) = O.AddGroupMarker(StringTable.GetResourceString(846438))

                ' Every linked combo box ends with 1132, and each has its own third number (509,
                ' 508, 397, 504, 505, 506, 395). Slots 152 to 156 take their first text from the
                ' list-option resources above.
                sMenu(150) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003131), StringTable.GetResourceString(1003146), 509, 1132)
                sMenu(151) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 508, 1132)
                ' The value text 277655 is the resource of the slot-39 marker. Slot 156 below
                ' likewise uses 247586, the slot-38 marker's resource.
                sMenu(152) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sMenu(153) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 504, 1132)
                sMenu(154) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1003159), 505, 1132)
                sMenu(155) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 506, 1132)
                sMenu(156) = O.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)


        End Select
    End Sub

End Module
