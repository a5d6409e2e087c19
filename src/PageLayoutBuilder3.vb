''' <summary>
''' Builds the controls for one settings page, chosen by a numeric layout id, and hands back the
''' page title, the slot count and an array of strings filled at fixed slot numbers, one per
''' control. BuildPage picks the layout in a single Select Case and resizes the caller's array. It
''' then drives the shared PanelContext through a fixed sequence: a main settings panel; a second
''' panel of check boxes, report list items and a text box; and a third panel of list options and
''' combo boxes. For layouts 630 and 631, the repeated rows of combo boxes come from
''' AddMethodRowWithExtra and AddMethodRow, which derive their slot numbers from the row index, so
''' rows land in their own ranges (121–135, 163–222, 231–245, 271–285) away from the slots BuildPage
''' assigns directly. Call order on the context matters: AddPanel precedes the controls listed after
''' it, and EndUpdate is always followed by a matching BeginUpdate.
''' </summary>
Module PageLayoutBuilder3


    ''' <summary>
    ''' Every parameter is ByRef, so title, itemCount and the resized items array all reach the
    ''' caller through the arguments. The same ctx instance is threaded into both row helpers and
    ''' into PanelBuilder.AddSmallButtons. Each control's return value is stored at a hard-coded
    ''' slot, and that slot number, not the build order, is what identifies the control afterwards.
    ''' For example, items(9) is built before items(3) in case 630.
    ''' </summary>
    Sub BuildPage(ByRef layoutId As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef items() As String, ByRef ctx As PanelBuilder.PanelContext)

        ' Only 630, 631, 632, 633, 634, 635 and 639 are handled. Any other layoutId matches no
        ' case, so title, itemCount and items keep whatever the caller passed in, and ctx receives
        ' no calls at all.
        Select Case layoutId

            ' Layout 630 is the largest page: 325 slots, two title-label rows, fifteen method rows
            ' built with the six-combo helper, then a reports panel and an output panel whose
            ' combo boxes sit in slots 150 to 155.
            Case Is = 630

                Dim c As Integer

                Dim tt1 As String
                ' All seven cases set the title from the same resource 878039, so only the
                ' controls distinguish one layout from another.
                title = StringTable.GetResourceString(878039)
                itemCount = 325
                ' ReDim without Preserve discards the caller's previous array and creates indices
                ' 0 to itemCount, here 0 to 325, which is 326 elements. Any slot assigned below
                ' must stay at or below itemCount, or the assignment throws
                ' IndexOutOfRangeException.
                ReDim items(itemCount)
                ' The first panel is opened before any control is added, so every control up to
                ' the AddPanel call at the reports section is grouped under it. Case 631 passes an
                ' extra -3 here, and case 632 widens the first argument to 265.
                ctx.AddPanel((190), (270), True)
                ' BuildSummary gets the FormatList of one resource string with an empty second
                ' argument. The leading 3 and the trailing 150 differ per layout: 631 uses 3 and
                ' 160, 632 uses 3 and 250, and 633 to 639 use 1.
                items(1) = ctx.BuildSummary(3, 3403, ctx.FormatList(StringTable.GetResourceString(1122428), ""), 150)

                ' The two labels share the second argument 540 and differ only in the third, -3
                ' versus 17, a step of 20. Cases 631 and later repeat the pair with 550 instead of
                ' 540.
                items(100) = ctx.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                items(101) = ctx.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                items(295) = ctx.AddHeader(StringTable.GetResourceString(177716))
                ' The ListBox2 button takes the number 2 before its two ids and a trailing 180.
                ' Cases 631 and 632 keep 2 but change the ids to 3409 and 3856, and case 632 also
                ' changes the width-like last argument to 175.
                items(2) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 3095, 3847, "", 180)
                items(38) = ctx.AddHeader(StringTable.GetResourceString(247586))
                items(39) = ctx.AddHeader(StringTable.GetResourceString(277655))
                items(292) = ctx.AddHeader(StringTable.GetResourceString(841678))
                ' The Power and Alpha range boxes reuse the ids 1286/2747 and 311/1029 in cases
                ' 630 to 633. Cases 634, 635 and 639 change only Alpha's last id, to 3907 or 4430.
                items(5) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(6) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = ctx.AddHeader(StringTable.GetResourceString(301357))
                ' The CountFrom4To1000 range type is passed as-is; the bounds it implies come from
                ' the enum name, not from anything computed here.
                items(7) = ctx.AddRangeBox(Pass2023.Enums._RangeType.CountFrom4To1000, StringTable.GetResourceString(202540), StringTable.GetResourceString(1122501), 309, 3851)
                items(294) = ctx.AddHeader(StringTable.GetResourceString(824698))
                ' In 630 slot 9 holds an OddsRatio tool button, but case 631 puts a StdDev tool
                ' button there and case 632 puts a list button there. The slot alone does not fix
                ' the kind of control.
                items(9) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' Slot 3 is built after slot 9, which shows again that slot numbers are
                ' identifiers rather than positions in build order.
                items(3) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1122526), StringTable.GetResourceString(867905), 444, 3848)

                items(14) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(974092), 3401, 3846)
                items(303) = ctx.AddHeader(StringTable.GetResourceString(977621))

                ' The two resource strings are joined with + before a single FormatList call. This
                ' differs from the standardization tooltip further down, where each string is
                ' formatted separately and the results are then joined with &.
                Dim tta, tta1 As String
                tta = StringTable.GetResourceString(1122573)
                tta1 = StringTable.GetResourceString(1122711)
                tt1 = ctx.FormatList(tta + tta1, "")
                ' This call passes three trailing numbers (180, 0, 180), where the earlier list
                ' button passed one. The tooltip built just above is the only non-empty tooltip on
                ' this button.
                items(40) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1122847), 0, 3402, 3850, tt1, 180, 0, 180)
                Dim x_min, x_sp, x_max, y_min, y_sp, y_max, y_end As Integer


                x_min = 0
                x_sp = 40
                ' The column positions build on one another: x_max = 0 + 40 + 40 = 80. Changing
                ' x_sp shifts every later position by the same amount.
                x_max = x_min + x_sp + 40
                ' Worked values: y_min = 80 + 118 - 25 = 173, y_sp = 173 + 118 = 291, y_max = 409,
                ' y_end = 527, so the last four columns are 118 apart. These same five numbers
                ' position both title rows and every method row.
                y_min = x_max + 118 - 25
                y_sp = y_min + 118
                y_max = y_sp + 118
                y_end = y_max + 118

                ' The first title label of the row is added before EndUpdate, and the remaining
                ' labels follow inside the EndUpdate/BeginUpdate pair. The method-row helpers use
                ' the same layout: their label goes before EndUpdate and their combo boxes go
                ' inside the pair.
                items(286) = ctx.AddTitleLabel(StringTable.GetResourceString(71756), x_min)
                ctx.EndUpdate()
                items(287) = ctx.AddTitleLabel(StringTable.GetResourceString(301338), x_max)
                ' Each title label takes one of the computed column positions, so it lines up with
                ' the combo box that the row helpers create with the same value.
                items(288) = ctx.AddTitleLabel(StringTable.GetResourceString(1122906), y_min)
                items(289) = ctx.AddTitleLabel(StringTable.GetResourceString(1122937), y_sp)
                items(290) = ctx.AddTitleLabel(StringTable.GetResourceString(1122974), y_max)
                items(297) = ctx.AddTitleLabel(StringTable.GetResourceString(819895), y_max)
                ' Only layout 630 adds a title at y_end (slot 309, and slot 308 in the next row),
                ' matching the sixth combo column that AddMethodRowWithExtra creates at pos5.
                items(309) = ctx.AddTitleLabel(StringTable.GetResourceString(1123013), y_end)
                ' BeginUpdate closes the pair opened at EndUpdate above. Every EndUpdate in this
                ' module is followed by a BeginUpdate before the next section starts.
                ctx.BeginUpdate()


                ' The second title row repeats the same column positions with a different set of
                ' resource strings and fills slots 302 to 308 and 298.
                items(302) = ctx.AddTitleLabel(StringTable.GetResourceString(977679), x_min)
                ctx.EndUpdate()
                items(304) = ctx.AddTitleLabel(StringTable.GetResourceString(977688), x_max)
                items(305) = ctx.AddTitleLabel(StringTable.GetResourceString(1123050), y_min)
                items(306) = ctx.AddTitleLabel(StringTable.GetResourceString(1123077), y_sp)
                items(307) = ctx.AddTitleLabel(StringTable.GetResourceString(1123090), y_max)
                items(298) = ctx.AddTitleLabel(StringTable.GetResourceString(1123090), y_max)
                items(308) = ctx.AddTitleLabel(StringTable.GetResourceString(1123125), y_end)
                ctx.BeginUpdate()

                ' Rows 1 to 5 are built before the standardization check box and rows 6 to 15
                ' after it, so the check box falls between the two groups in build order. Row 1
                ' fills slots 163 to 166, 231, 121 and, for its label, 271.
                For c = 1 To 5

                    ' The column positions are passed by value, so the helper cannot alter x_max
                    ' or the y values for later rows.
                    AddMethodRowWithExtra(c, items, x_max, y_min, y_sp, y_max, y_end, ctx)

                Next c

                'Build 10 standardization methods--6-15

                Dim tt_1, tt_2 As String
                ' Each part is run through FormatList on its own before the two results are
                ' concatenated into the check box tooltip.
                tt_1 = ctx.FormatList(StringTable.GetResourceString(979170), "")
                tt_2 = ctx.FormatList(StringTable.GetResourceString(979251), "")
                tt1 = tt_1 & tt_2
                ' Slot 312 is the only check box in this group that takes a tooltip, and its 0
                ' argument differs from the 1 used by the report check boxes later on.
                items(312) = ctx.AddCheckBox(StringTable.GetResourceString(979334), 0, 3849, tt1)
                ' Rows 6 to 15 continue the same slot arithmetic. Row 15 takes slots 219 to 222
                ' for its first four combos, 245 for the sixth combo, 135 for the fifth, and 285
                ' for its label, all below itemCount of 325.
                For c = 6 To 15

                    AddMethodRowWithExtra(c, items, x_max, y_min, y_sp, y_max, y_end, ctx)

                Next c


                ' The second panel is opened here. The calls that follow, up to the next AddPanel,
                ' form the report and check-box section.
                ctx.AddPanel((125), 60)

                items(296) = ctx.AddHeader(StringTable.GetResourceString(845779))
                ' The two check boxes pass 1 and the ids 1032 and 1449. Layouts 632 to 633 keep
                ' the 1032 box but have no 1449 box.
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(143) = ctx.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                ' AddNumberedCheckBox receives 112, the same number as the slot that the following
                ' AddExtraCheckBox result is stored in. Every layout that calls it keeps that
                ' pairing.
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                ' AddExtraCheckBox is the only call placed between this EndUpdate and BeginUpdate.
                items(112) = ctx.AddExtraCheckBox()
                ctx.BeginUpdate()
                ' The four numbered check boxes are built in the order First, Third, Fourth,
                ' Second and land in slots 299, 90, 325 and 47. Slot 325 equals itemCount, the
                ' highest index the ReDim allows.
                items(299) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(325) = ctx.AddFourthCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(300) = ctx.AddReportsHeader()
                ' SetSize is called before the list items. Its first argument is 96 here, 70 in
                ' case 631 and 80 in case 632, while the second stays at 60.
                ctx.SetSize(96, 60)

                ' SaveCursor marks the point that RestoreCursor returns to further down, so the
                ' second column of report list items is built from the same starting point as the
                ' first.
                ctx.SaveCursor()
                ' Report list items all pass 3361 and 2331 with three trailing zeros. Only the
                ' second argument varies: 0 for slot 10, 1 for slot 31 and 5 elsewhere. The output
                ' list options in the third panel use 2332 instead of 2331.
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = ctx.AddListItem(StringTable.GetResourceString(14668), 0, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(1123164), 1, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, 0, 0, 0)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                ' PushState(True) opens the second column and PopState(True) closes it. Any item
                ' added to that column belongs between the two calls.
                ctx.PushState(True)
                ctx.RestoreCursor()
                ' SetPosition(240, 145, 60) places the second column. Case 632 uses 220 and 80 for
                ' the first two values, keeping 60.
                ctx.SetPosition((240), (145), (60))

                items(22) = ctx.AddListItem(StringTable.GetResourceString(1098686), 5, 3361, 2331, 0, 0, 0)
                items(37) = ctx.AddListItem(StringTable.GetResourceString(1041384), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(1123191), 5, 3361, 2331, 0, 0, 0)

                items(42) = ctx.AddListItem(StringTable.GetResourceString(1123234), 5, 3361, 2331, 0, 0, 0)
                items(43) = ctx.AddListItem(StringTable.GetResourceString(1123275), 5, 3361, 2331, 0, 0, 0)
                ' PopState(True) balances the PushState above. Calls made after it are no longer
                ' part of the second report column.
                ctx.PopState(True)

                items(301) = ctx.AddHeader(StringTable.GetResourceString(846160))
                ' The text box is built with BuildControl in layouts 630 to 632 and with
                ' AddTextControl in 633 and later, which take different argument lists.
                items(13) = ctx.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The shared helper receives the same items array and context. Its first argument,
                ' 3404 here, changes per layout. From 633 on, it matches the resource id used by
                ' the preceding text control.
                PanelBuilder.AddSmallButtons((3404), items, ctx, (150))


                ' The third panel holds the output list options and their combo boxes.
                ctx.AddPanel(60, 60)
                items(18) = ctx.AddSeparator()
                ' Each list option repeats the label resource of a report list item above, for
                ' example 841709 and 841731 as the first two, but is stored in a separate slot
                ' (21, 32 and so on).
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(33) = ctx.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, 0, 0, 0)
                items(34) = ctx.AddListOption(StringTable.GetResourceString(14668), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeader(StringTable.GetResourceString(846438))
                ' Between the list options and the combo boxes the second SetSize argument rises
                ' from 60 to 140. Cases 631 to 633 keep that step.
                ctx.SetSize(60, 140)
                ' Every combo box in this output group passes 1132 as its last argument. Only the
                ' label, default resource and id change, e.g. 3407, 397, 395, 987, 3405 and 3406
                ' here.
                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1123316), 3407, 1132)
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(152) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 987, 1132)
                items(151) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 3405, 1132)
                items(150) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906145), StringTable.GetResourceString(388532), 3406, 1132)


            ' Layout 631 follows 630 closely but uses the five-combo AddMethodRow, adds slots 68
            ' and 69, uses a StdDev tool button with range boxes in slots 3 and 4, and has no
            ' title labels at y_end.
            Case Is = 631

                Dim c As Integer

                Dim tta1 As String

                title = StringTable.GetResourceString(878039)
                itemCount = 325
                ReDim items(itemCount)
                ' AddPanel takes four arguments here, with -3 before True, whereas the other
                ' layouts pass three.
                ctx.AddPanel((190), (270), -3, True)
                items(1) = ctx.BuildSummary(3, 3400, ctx.FormatList(StringTable.GetResourceString(1123331), ""), 160)


                items(100) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = ctx.AddHeader(StringTable.GetResourceString(177716))

                items(2) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 3409, 3856, "", 180)
                items(38) = ctx.AddHeader(StringTable.GetResourceString(247586))
                items(39) = ctx.AddHeader(StringTable.GetResourceString(277655))
                items(292) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(5) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(6) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = ctx.AddHeader(StringTable.GetResourceString(301357))
                items(7) = ctx.AddRangeBox(Pass2023.Enums._RangeType.CountFrom4To1000, StringTable.GetResourceString(202540), StringTable.GetResourceString(1122501), 309, 3857)

                Dim tt As String
                ' The tooltip here is the raw resource string, not a FormatList result as in most
                ' other tooltips.
                tt = StringTable.GetResourceString(1123396)

                items(68) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3408, 3858, tt, 250)


                ' Slot 69 uses the Pcnt_GT0_LT100_Middle range type and shares the id 3401 with
                ' the correlation range box in slot 14.
                items(69) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1123407), StringTable.GetResourceString(2696), 3401, 3859)


                items(294) = ctx.AddHeader(StringTable.GetResourceString(824698))
                items(9) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                ' Slot 3 is an Unbounded_Not0 range box here, while layout 630 used a Ratio_GT0
                ' box in the same slot.
                items(3) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 3852)
                items(4) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 3853)
                items(14) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(974092), 3401, 3855)
                items(303) = ctx.AddHeader(StringTable.GetResourceString(977621))

                Dim tta_1, tta_2 As String
                tta_1 = StringTable.GetResourceString(1122573)
                tta_2 = StringTable.GetResourceString(1122711)
                tta1 = ctx.FormatList(tta_1 + tta_2, "")

                items(40) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1122847), 0, 3402, 3850, tta1, 180, 0, 180)

                Dim x_min, x_sp, x_max, y_min, y_sp, y_max, y_end As Integer

                x_min = 0
                x_sp = 40
                x_max = x_min + x_sp + 40
                ' The same arithmetic as layout 630 gives x_max 80, y_min 173, y_sp 291, y_max 409
                ' and y_end 527. y_end is still passed to AddMethodRow.
                y_min = x_max + 118 - 25
                y_sp = y_min + 118
                y_max = y_sp + 118
                y_end = y_max + 118


                ' As in layout 630, the first title label precedes EndUpdate. This row stops at
                ' y_max, matching the five columns AddMethodRow creates.
                items(286) = ctx.AddTitleLabel(StringTable.GetResourceString(71756), x_min)
                ctx.EndUpdate()
                items(287) = ctx.AddTitleLabel(StringTable.GetResourceString(301338), x_max)
                items(288) = ctx.AddTitleLabel(StringTable.GetResourceString(1122906), y_min)
                items(289) = ctx.AddTitleLabel(StringTable.GetResourceString(1122937), y_sp)
                items(290) = ctx.AddTitleLabel(StringTable.GetResourceString(1122974), y_max)
                items(297) = ctx.AddTitleLabel(StringTable.GetResourceString(819895), y_max)

                ctx.BeginUpdate()

                Dim tt_1 As String
                tt_1 = StringTable.GetResourceString(1123460)

                items(302) = ctx.AddTitleLabel(StringTable.GetResourceString(977679), x_min)
                ctx.EndUpdate()
                items(304) = ctx.AddTitleLabel(StringTable.GetResourceString(977688), x_max)
                items(305) = ctx.AddTitleLabel(StringTable.GetResourceString(1123050), y_min)
                items(306) = ctx.AddTitleLabel(StringTable.GetResourceString(1123077), y_sp)
                items(307) = ctx.AddTitleLabel(StringTable.GetResourceString(1123090), y_max)
                items(298) = ctx.AddTitleLabel(StringTable.GetResourceString(1123090), y_max)


                ctx.BeginUpdate()

                ' AddMethodRow creates five combo boxes per row instead of six, so slots 231 to
                ' 245 stay empty in this layout.
                For c = 1 To 5

                    AddMethodRow(c, items, x_max, y_min, y_sp, y_max, y_end, ctx)

                Next c

                'Build 10 standardization methods--6-15
                Dim tt_11, tt_12 As String
                tt_11 = ctx.FormatList(StringTable.GetResourceString(979170), "")
                tt_12 = ctx.FormatList(StringTable.GetResourceString(979251), "")
                ' tta1 is reassigned here, replacing the list-button tooltip built earlier with
                ' the standardization check box tooltip.
                tta1 = tt_11 & tt_12
                items(312) = ctx.AddCheckBox(StringTable.GetResourceString(979334), 0, 3849, tta1)

                For c = 6 To 15

                    AddMethodRow(c, items, x_max, y_min, y_sp, y_max, y_end, ctx)

                Next c


                ctx.AddPanel((125), 60)
                items(296) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(143) = ctx.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddExtraCheckBox()
                ctx.BeginUpdate()
                items(299) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(325) = ctx.AddFourthCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(300) = ctx.AddReportsHeader()
                ctx.SetSize(70, 60)

                ctx.SaveCursor()
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = ctx.AddListItem(StringTable.GetResourceString(14668), 0, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(974826), 1, 3361, 2331, 0, 0, 0)

                ' This layout adds report item slot 45 and moves slot 46 to a different resource
                ' than in 630.
                items(45) = ctx.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                ctx.PushState(True)
                ctx.RestoreCursor()

                ctx.SetPosition((240), (145), (60))

                items(22) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                items(37) = ctx.AddListItem(StringTable.GetResourceString(1123485), 5, 3361, 2331, 0, 0, 0)

                items(41) = ctx.AddListItem(StringTable.GetResourceString(1123191), 5, 3361, 2331, 0, 0, 0)
                items(42) = ctx.AddListItem(StringTable.GetResourceString(1123234), 5, 3361, 2331, 0, 0, 0)
                items(43) = ctx.AddListItem(StringTable.GetResourceString(1123275), 5, 3361, 2331, 0, 0, 0)
                ctx.PopState(True)

                items(301) = ctx.AddHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons((3410), items, ctx, (150))


                ' The third panel uses 115 and 150. SetSize(60, 60) is applied after the separator
                ' and before the list options.
                ctx.AddPanel(115, 150)


                items(18) = ctx.AddSeparator()
                ctx.SetSize(60, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = ctx.AddListOption(StringTable.GetResourceString(14668), 5, 3361, 2332, 0, 0, 0)
                items(33) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(49) = ctx.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeader(StringTable.GetResourceString(846438))
                ctx.SetSize(60, 140)
                ' The output group here has eight combo boxes, adding slots 156 and 157, with ids
                ' running from 3411 to 3414 beside the shared 397, 395, 987 and 3406.
                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1123504), 3414, 1132)
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(152) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 987, 1132)
                items(151) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3411, 1132)
                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 3412, 1132)
                items(150) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906145), StringTable.GetResourceString(388532), 3406, 1132)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 3413, 1132)

            ' Layout 632 has no method rows. Its first panel is built from range boxes in two
            ' subheaded groups, a list button in slot 9, and three StdDev or Unbounded range
            ' boxes.
            Case Is = 632

                title = StringTable.GetResourceString(878039)
                itemCount = 325
                ReDim items(itemCount)
                ctx.AddPanel((265), (270), True)
                items(1) = ctx.BuildSummary(3, 3417, ctx.FormatList(StringTable.GetResourceString(1123521), ""), 250)


                items(100) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = ctx.AddHeader(StringTable.GetResourceString(177716))
                items(2) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 3409, 3856, "", 175)
                items(38) = ctx.AddHeader(StringTable.GetResourceString(247586))
                items(39) = ctx.AddHeader(StringTable.GetResourceString(277655))
                items(292) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(5) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(6) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = ctx.AddHeader(StringTable.GetResourceString(1047298))
                items(73) = ctx.AddSubHeader(StringTable.GetResourceString(312429))
                items(114) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(1048057), 309, 3867)
                ' The keyed range box takes the usual type, two resource strings and two ids, plus
                ' an extra resource 276833 and a trailing 0. Layouts 633 and 634 repeat this call
                ' shape.
                items(7) = ctx.AddKeyedRangeBox(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = ctx.AddSubHeader(StringTable.GetResourceString(1123610))

                ' Slots 8 and 16 both use id 938, as do slots 3, 29 and 4 below. Only the second
                ' id (3860 to 3866) tells them apart.
                items(8) = ctx.AddRangeBox(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = ctx.AddRangeBox(Pass2023.Enums._RangeType.CoverageRange, StringTable.GetResourceString(1123696), StringTable.GetResourceString(89543), 938, 3862)
                items(294) = ctx.AddHeader(StringTable.GetResourceString(824698))
                items(9) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1123781), 0, 3416, 3863, StringTable.GetResourceString(1123810), 200)
                items(3) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1123823), StringTable.GetResourceString(9731), 938, 3864)
                items(29) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(1123866), StringTable.GetResourceString(21503), 938, 3866)
                items(4) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1123917), StringTable.GetResourceString(21503), 938, 3865)

                items(14) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(974092), 3401, 3855)
                ' Unlike 630 and 631, this reports panel has no check box for id 1449, so slot 143
                ' stays unassigned.
                ctx.AddPanel((125), 60)

                items(296) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddExtraCheckBox()
                ctx.BeginUpdate()
                items(299) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(325) = ctx.AddFourthCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(300) = ctx.AddReportsHeader()
                ctx.SetSize(80, 60)


                ctx.SaveCursor()
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = ctx.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = ctx.AddListItem(StringTable.GetResourceString(1123960), 5, 3361, 2331, 0, 0, 0)

                items(45) = ctx.AddListItem(StringTable.GetResourceString(1123981), 5, 3361, 2331, 0, 0, 0)

                ctx.PushState(True)

                ctx.RestoreCursor()

                ' SetPosition uses 220 and 80 here, narrower than the 240 and 145 of the previous
                ' two layouts.
                ctx.SetPosition((220), (80), (60))

                items(41) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = ctx.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                items(46) = ctx.AddListItem(StringTable.GetResourceString(1124001), 5, 3361, 2331, 0, 0, 0)
                items(35) = ctx.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                ctx.PopState(True)

                items(301) = ctx.AddHeader(StringTable.GetResourceString(846160))
                items(13) = ctx.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons((3418), items, ctx, (150))


                ' The output panel is sized 80 by 150. Both SetSize calls below keep the first
                ' value at 80.
                ctx.AddPanel(80, 150)
                items(18) = ctx.AddSeparator()
                ctx.SetSize(80, 60)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = ctx.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = ctx.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                items(33) = ctx.AddListOption(StringTable.GetResourceString(1124001), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                items(19) = ctx.AddHeader(StringTable.GetResourceString(846438))
                ctx.SetSize(80, 140)
                ' The eleven combo boxes fill slots 150 to 160 exactly once each, in a build order
                ' unrelated to slot order.
                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3414, 1132)
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                items(160) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 3425, 1132)
                items(158) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                items(151) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 3411, 1132)
                items(150) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906145), StringTable.GetResourceString(921222), 3406, 1132)


            ' Layout 633 uses only 200 slots and its own slot numbering: labels at 88/89, Power
            ' and Alpha at 9 and 8, headers in the 130s, and combo boxes at 150 to 164.
            Case Is = 633

                title = StringTable.GetResourceString(878039)
                itemCount = 200
                ' With itemCount 200, slot 200 (the Fourth check box below) is the highest valid
                ' index.
                ReDim items(itemCount)


                ctx.AddPanel((240), (270), True)
                ' BuildSummary is called with 1 instead of 3 from this layout onward.
                items(1) = ctx.BuildSummary(1, 2825, ctx.FormatList(StringTable.GetResourceString(1081395), ""), 250)

                items(88) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                items(38) = ctx.AddHeader(StringTable.GetResourceString(247586))

                items(132) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(9) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                items(133) = ctx.AddHeader(StringTable.GetResourceString(1081490))

                items(135) = ctx.AddSubHeader(StringTable.GetResourceString(312429))
                ' Both integer-range boxes in this group use IntegerRange2To500. The keyed one
                ' adds resource 276833 and a trailing 0.
                items(117) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081581), StringTable.GetResourceString(1048057), 513, 4002)
                items(163) = ctx.AddKeyedRangeBox(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1081646), StringTable.GetResourceString(317154), 880, 4004, StringTable.GetResourceString(276833), 0)

                items(136) = ctx.AddSubHeader(StringTable.GetResourceString(1081711))
                items(4) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081772), StringTable.GetResourceString(912019), 514, 4003)

                items(137) = ctx.AddHeader(StringTable.GetResourceString(824698))
                items(180) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                items(118) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)

                ' Slot 119 uses the same label resource as the range box in slot 118, with 1
                ' before its ids and a trailing 105.
                items(119) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)


                items(2) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 3501)
                items(6) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 510, 3502)
                ' The reports panel here lists its eight report items in one run, with no
                ' SaveCursor, PushState or PopState around them.
                ctx.AddPanel((80), (60))
                items(144) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(11) = ctx.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate()
                items(112) = ctx.AddExtraCheckBox()
                ctx.BeginUpdate()
                items(179) = ctx.AddFirstCheckBox()
                items(94) = ctx.AddThirdCheckBox()
                items(200) = ctx.AddFourthCheckBox()
                items(47) = ctx.AddSecondCheckBox()
                items(143) = ctx.AddReportsHeader()
                items(20) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(40) = ctx.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                items(41) = ctx.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(90) = ctx.AddListItem(StringTable.GetResourceString(981876), 5, 3361, 2331, 0, 0, 0)
                items(92) = ctx.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(93) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)

                items(42) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)

                items(142) = ctx.AddHeader(StringTable.GetResourceString(846160))
                ' AddTextControl passes resource 2837 as its third argument, the same number given
                ' to AddSmallButtons next.
                items(13) = ctx.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), StringTable.GetResourceString(2837), 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons((2837), items, ctx, (150))


                ctx.AddPanel((170), (150))
                items(18) = ctx.AddSeparator()
                ' SaveCursor is called once here and again before the combo boxes, and
                ' RestoreCursor once, before the second column of combo boxes.
                ctx.SaveCursor()
                ctx.SetSize((80), (60))
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = ctx.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                items(45) = ctx.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(91) = ctx.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(48) = ctx.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)

                items(19) = ctx.AddHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize((80), (140))
                items(162) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                items(150) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)
                ' The second combo column is started by RestoreCursor and SetPosition(300, 65,
                ' 140) alone, with no PushState/PopState pair.
                ctx.RestoreCursor()
                ctx.SetPosition((300), (65), (140))
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)

                items(158) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
                ' Slot 164 is the last combo box. This layout uses slots 150 to 158 plus 161, 162
                ' and 164.
                items(164) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)


            ' Layout 634 uses 210 slots, places its two labels at 209 and 210, and splits both its
            ' report items and its output combo boxes into two columns by changing
            ' SetSecondaryBase.
            Case Is = 634

                title = StringTable.GetResourceString(878039)
                itemCount = 210
                ReDim items(itemCount)


                ' The panel's first argument is written as 305 - 85, which is 220.
                ctx.AddPanel((305 - 85), (270), True)
                Dim x_min_corrected, x_sp As Integer
                Dim tt1 As String
                x_min_corrected = (700 - 149)
                tt1 = ctx.FormatList(StringTable.GetResourceString(1124022), "")
                items(209) = ctx.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(210) = ctx.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                ' The summary goes to slot 186 here and is built after the two labels, the reverse
                ' of layouts 630 to 633.
                items(186) = ctx.BuildSummary(1, 3429, tt1, 230)

                items(4) = ctx.AddHeader(StringTable.GetResourceString(177716))
                items(5) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110)
                x_sp = 135

                items(139) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddHeader(StringTable.GetResourceString(247586))

                items(31) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)

                Dim y_chk_corr4 As Integer
                Dim y_corr_chk As Integer
                y_corr_chk = 95
                items(30) = ctx.AddHeader(StringTable.GetResourceString(1047298))

                items(34) = ctx.AddSubHeader(StringTable.GetResourceString(312429))

                items(9) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081581), StringTable.GetResourceString(9737), 1897, 4423)

                items(6) = ctx.AddKeyedRangeBox(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1081646), StringTable.GetResourceString(317154), 880, 4004, StringTable.GetResourceString(276833), 0)
                y_chk_corr4 = 614
                items(35) = ctx.AddSubHeader(StringTable.GetResourceString(1124069))

                ' This range box passes four extra arguments ("", 0, 0, 0) after its ids. The
                ' StdDev and correlation boxes below use the same shape.
                items(74) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1124094), StringTable.GetResourceString(2686), 2637, 4424, "", 0, 0, 0)

                items(160) = ctx.AddHeader(StringTable.GetResourceString(824698))

                items(126) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1048204), StringTable.GetResourceString(21503), 736, 4425, "", 0, 0, 0)

                items(44) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 4426, "", 0, 0, 0)

                items(7) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(89543), 461, 4427, "", 0, 0, 0)
                items(130) = ctx.AddHeader(StringTable.GetResourceString(1124145))
                ' The list button takes a raw resource string as its tooltip, 110 as its
                ' width-like argument and two trailing zeros. Layouts 635 and 639 repeat this
                ' exact call for slot 91.
                items(91) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1124226), 0, 3428, 4428, StringTable.GetResourceString(1124265), 110, 0, 0)

                items(95) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Prop_GE0_LT1_Small, StringTable.GetResourceString(1124276), StringTable.GetResourceString(27325), 2668, 4429, "", 0, 0, 0)

                ' The reports panel is sized 150 by 285, taller than the earlier layouts' 60.
                ctx.AddPanel((150), (285))
                items(185) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ctx.EndUpdate()
                ' The only combo box in this section has an empty label and passes 60, 205 and 1
                ' after its tooltip. It sits alone inside the EndUpdate/BeginUpdate pair.
                items(175) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(208) = ctx.AddFourthCheckBox()
                items(181) = ctx.AddSecondCheckBox()


                Dim x_chk, x_chk2 As Integer
                ' x_chk and x_chk2 are both 76 and y_chk is 60. They are passed as the fifth and
                ' seventh arguments of each report item, which earlier layouts set to zero.
                x_chk = 76
                x_chk2 = 76
                Dim y_chk As Integer
                y_chk = 60

                items(140) = ctx.AddReportsHeader()

                ctx.SaveCursor()
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, y_chk, 0, x_chk)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, y_chk, 0, x_chk)
                items(18) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, y_chk, 0, x_chk)

                items(10) = ctx.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, y_chk, 0, x_chk)
                items(36) = ctx.AddListItem(StringTable.GetResourceString(1123960), 5, 3361, 2331, y_chk, 0, x_chk)

                ctx.PushState(True)
                ctx.RestoreCursor()

                ' SetSecondaryBase(230), written as 210 + 20, takes effect for the second column
                ' of report items and is reset to 0 after PopState.
                ctx.SetSecondaryBase((210 + 20))
                items(16) = ctx.AddListItem(StringTable.GetResourceString(1124315), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(14) = ctx.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(19) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(1) = ctx.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(3) = ctx.AddListItem(StringTable.GetResourceString(1076439), 5, 3361, 2331, y_chk, 0, x_chk2)
                ctx.PopState(True)
                ' The base is returned to 0 before the text box and small buttons, so they are
                ' built with the same base as the first column.
                ctx.SetSecondaryBase(0)

                items(147) = ctx.AddHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), StringTable.GetResourceString(3430), 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons((3430), items, ctx, (170))

                ctx.AddPanel((65), (100))

                items(89) = ctx.AddSeparator()

                x_chk2 = 70
                ' The output list options pass y_chk but 0 as their last argument, unlike layouts
                ' 635 and 639, which pass x_chk there.
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, y_chk, 0, 0)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, y_chk, 0, 0)

                items(84) = ctx.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, y_chk, 0, 0)


                items(86) = ctx.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, y_chk, 0, 0)
                items(20) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, y_chk, 0, 0)

                items(85) = ctx.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, y_chk, 0, 0)

                items(77) = ctx.AddListOption(StringTable.GetResourceString(1076439), 5, 3361, 2332, y_chk, 0, 0)
                ' The combo box group heading uses resource 1045667, not the 846438 used by
                ' layouts 630 to 633.
                items(109) = ctx.AddHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1123504), 3431, 1132)
                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(170) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                ctx.PushState(True)
                ctx.RestoreCursor()
                ' The second combo column uses base 250 (210 + 40) and SetWidth(70). The base is
                ' cleared after PopState.
                ctx.SetSecondaryBase((210 + 40))
                ctx.SetWidth(70)
                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048295), StringTable.GetResourceString(1048295), 2735, 1132)
                items(158) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                items(159) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                items(169) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(835198), 2706, 1132)
                ctx.PopState(True)

                ctx.SetSecondaryBase(0)


            ' Layout 635 replaces the subject groups with spreadsheet tool buttons, list buttons,
            ' combo boxes and multi-line text boxes, then reuses the reports and output structure
            ' of 634 with different column bases.
            Case Is = 635

                title = StringTable.GetResourceString(878039)
                itemCount = 210
                ReDim items(itemCount)


                ' The panel's first argument is 305 - 55, which is 250, wider than layout 634's
                ' 220.
                ctx.AddPanel((305 - 55), (270), True)
                Dim x_min_corrected, x_sp As Integer
                Dim tt1 As String
                x_min_corrected = (700 - 149)
                tt1 = ctx.FormatList(StringTable.GetResourceString(1076668), "")

                items(186) = ctx.BuildSummary(1, 3434, tt1, 190)

                x_sp = 135

                items(139) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddHeader(StringTable.GetResourceString(247586))

                items(31) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)

                Dim y_chk_corr4 As Integer
                Dim y_corr_chk As Integer
                y_chk_corr4 = 614
                y_corr_chk = 95
                items(30) = ctx.AddHeader(StringTable.GetResourceString(1124336))


                items(34) = ctx.AddHeader(StringTable.GetResourceString(1076778))

                ' Slots 115 and 116 are built by two identical calls, each passing 614
                ' (y_chk_corr4) and 3909.
                items(115) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4, 3909)
                items(116) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4, 3909)

                items(38) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                Dim tt_11 As String
                tt_11 = ctx.FormatList(StringTable.GetResourceString(1076811), "")
                items(39) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3432, 4431, tt_11, 220)

                ' These combo boxes pass 2747 as their first id and 270, 0, 0 after an empty
                ' tooltip. The same shape repeats for slots 42, 57 and 46.
                items(41) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124405), StringTable.GetResourceString(315979), (2747), 3875, "", 270, 0, 0)
                items(42) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), (2747), 3868, "", 270, 0, 0)

                ' Both group-size range boxes use NGroup_GT1 with id 1897 and differ only in label
                ' and second id (3869 and 3870).
                items(40) = ctx.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124452), StringTable.GetResourceString(9737), 1897, 3869)
                items(49) = ctx.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124501), StringTable.GetResourceString(9737), 1897, 3870)

                ' The multi-line text box passes its id 3871 and three zeros. Slots 58 and 48
                ' below follow the same pattern with the next ids.
                items(43) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1124560), StringTable.GetResourceString(322374), 3871, 0, 0, 0)
                Dim tt_14 As String
                tt_14 = ctx.FormatList(StringTable.GetResourceString(1077250), "")
                items(56) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3433, 3872, tt_14, 250)
                items(57) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), (2747), 3873, "", 270, 0, 0)
                items(58) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3874, 0, 0, 0)

                items(35) = ctx.AddHeader(StringTable.GetResourceString(1124069))

                items(74) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1124094), StringTable.GetResourceString(2681), 2637, 4424)

                items(160) = ctx.AddHeader(StringTable.GetResourceString(824698))
                items(112) = ctx.AddSubHeader(StringTable.GetResourceString(1124593))
                ' This tool button passes 614 - 11, which is 603, and id 3353, unlike the 614 and
                ' 3909 of slots 115 and 116.
                items(47) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4 - 11, 3353)
                Dim tt_15 As String
                tt_15 = ctx.FormatList(StringTable.GetResourceString(1077656), "")
                items(45) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1077663), 0, 2700, 3876, StringTable.GetResourceString(1079407), 220, 0, 0)
                items(46) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077711), StringTable.GetResourceString(170700), (2747), 3877, "", 270, 0, 0)
                items(48) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077744), StringTable.GetResourceString(322374), 3878, 0, 0, 0)

                items(113) = ctx.AddSubHeader(StringTable.GetResourceString(1124652))

                items(44) = ctx.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3879, "", 0, 0, 0)

                items(7) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(89543), 461, 4427, "", 0, 0, 0)
                items(130) = ctx.AddHeader(StringTable.GetResourceString(1124145))
                items(91) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1124226), 0, 3428, 4428, StringTable.GetResourceString(1124265), 110, 0, 0)

                items(95) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Prop_GE0_LT1_Small, StringTable.GetResourceString(1124276), StringTable.GetResourceString(27325), 2668, 4429, "", 0, 0, 0)

                ctx.AddPanel((150), (285))
                items(185) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ctx.EndUpdate()
                items(175) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(210) = ctx.AddFourthCheckBox()
                items(181) = ctx.AddSecondCheckBox()

                Dim y_chk As Integer


                Dim x_chk, x_chk2 As Integer
                ' The report columns differ here: x_chk 65 for the first, x_chk2 85 for the
                ' second, and y_chk 60 for both.
                x_chk = 65
                x_chk2 = 85
                y_chk = 60

                items(140) = ctx.AddReportsHeader()

                ctx.SaveCursor()
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, y_chk, 0, x_chk)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, y_chk, 0, x_chk)
                items(18) = ctx.AddListItem(StringTable.GetResourceString(1047075), 5, 3361, 2331, y_chk, 0, x_chk)

                items(16) = ctx.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, y_chk, 0, x_chk)

                items(14) = ctx.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331, y_chk, 0, x_chk)

                items(10) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, y_chk, 0, x_chk)

                ctx.PushState(True)
                ctx.RestoreCursor()

                ' The second report column uses base 210, which is 20 less than layout 634's 230.
                ctx.SetSecondaryBase((210))

                items(19) = ctx.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(6) = ctx.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(1) = ctx.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(3) = ctx.AddListItem(StringTable.GetResourceString(1076439), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(9) = ctx.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, y_chk, 0, x_chk2)

                ctx.PopState(True)

                ctx.SetSecondaryBase(0)
                ctx.SetSecondaryBase(0)

                items(147) = ctx.AddHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), StringTable.GetResourceString(3435), 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons((3435), items, ctx, (170))

                ctx.AddPanel((100), (140))

                items(89) = ctx.AddSeparator()

                ' The output list options pass x_chk (65) as their last argument.
                ctx.SaveCursor()

                x_chk = 65
                x_chk2 = 55
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, y_chk, 0, x_chk)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, y_chk, 0, x_chk)

                items(20) = ctx.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, y_chk, 0, x_chk)
                items(85) = ctx.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, y_chk, 0, x_chk)


                items(77) = ctx.AddListOption(StringTable.GetResourceString(1076439), 5, 3361, 2332, y_chk, 0, x_chk)

                ' SetSecondaryBase(0) here comes before the combo box group, so the first combo
                ' column is built at base 0.
                ctx.SetSecondaryBase(0)

                items(109) = ctx.AddHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                ' SetWidth(65) is applied before the first combo column and again before the
                ' second, so both columns use width 65.
                ctx.SetWidth(65)
                items(167) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1123504), 3431, 1132)

                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124763), StringTable.GetResourceString(1124778), 3168, 1132)


                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047075), StringTable.GetResourceString(1047082), 3452, 1132)

                items(172) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 3169, 1132)

                ctx.PushState(True)
                ctx.RestoreCursor()

                ' The second combo column uses base 280 (210 + 70), larger than layout 634's 250.
                ctx.SetSecondaryBase((210 + 70))

                ctx.SetWidth(65)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124791), StringTable.GetResourceString(1077861), 2805, 1132)
                items(170) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 3170, 1132)
                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                items(158) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                items(159) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                items(169) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(835198), 2706, 1132)
                ctx.PopState(True)

                ctx.SetSecondaryBase(0)


            ' Layout 639 repeats 635's structure but adds a third input group (slots 174, 68, 65,
            ' 66, 67), drops the StdDev range box in slot 44, and uses different report and output
            ' columns.
            Case Is = 639

                title = StringTable.GetResourceString(878039)
                itemCount = 210
                ReDim items(itemCount)


                ctx.AddPanel((305 - 55), (270), True)
                Dim x_min_corrected, x_sp As Integer
                Dim tt1 As String
                x_min_corrected = (700 - 149)
                tt1 = ctx.FormatList(StringTable.GetResourceString(1076668), "")
                items(186) = ctx.BuildSummary(1, 3434, tt1, 190)
                x_sp = 135

                items(139) = ctx.AddHeader(StringTable.GetResourceString(841678))
                items(165) = ctx.AddHeader(StringTable.GetResourceString(247586))

                items(31) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(32) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                Dim y_chk_corr4 As Integer
                Dim y_corr_chk As Integer
                y_chk_corr4 = 614
                y_corr_chk = 95
                items(30) = ctx.AddHeader(StringTable.GetResourceString(1124336))


                items(34) = ctx.AddHeader(StringTable.GetResourceString(1076778))

                items(115) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4, 3909)
                items(116) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4, 3909)

                ' Only the second id of slot 38 differs from layout 635, 3884 versus 3964.
                items(38) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3884, 100)
                Dim tt_11 As String
                tt_11 = ctx.FormatList(StringTable.GetResourceString(1076811), "")

                items(39) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3432, 4431, tt_11, 220)

                items(41) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124405), StringTable.GetResourceString(315979), (2747), 3875, "", 270, 0, 0)
                items(42) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), (2747), 3868, "", 270, 0, 0)

                items(40) = ctx.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124452), StringTable.GetResourceString(9737), 1897, 3869)
                items(49) = ctx.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124501), StringTable.GetResourceString(9737), 1897, 3870)

                items(43) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1124560), StringTable.GetResourceString(322374), 3871, 0, 0, 0)
                Dim tt_14 As String
                tt_14 = ctx.FormatList(StringTable.GetResourceString(1077250), "")

                items(56) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3433, 3872, tt_14, 250)
                items(57) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), (2747), 3873, "", 270, 0, 0)

                items(58) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3874, 0, 0, 0)

                items(35) = ctx.AddHeader(StringTable.GetResourceString(1124069))

                items(74) = ctx.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1124094), StringTable.GetResourceString(2681), 2637, 4424)

                items(160) = ctx.AddHeader(StringTable.GetResourceString(824698))
                items(112) = ctx.AddSubHeader(StringTable.GetResourceString(1124806))


                items(47) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4 - 11, 3353)
                Dim tt_15 As String
                tt_15 = ctx.FormatList(StringTable.GetResourceString(1077656), "")

                ' The list button in slot 45 uses ids 2820 and 3996 and a raw resource tooltip.
                ' The combo box and text box that follow continue the ids 3997 and 3998.
                items(45) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079374), 0, 2820, 3996, StringTable.GetResourceString(1079407), 220, 0, 0)
                items(46) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079430), StringTable.GetResourceString(1079463), 2821, 3997, "", 270, 0, 0)
                items(48) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079494), StringTable.GetResourceString(322374), 3998, 0, 0, 0)

                items(174) = ctx.AddSubHeader(StringTable.GetResourceString(1079559))
                ' The extra group starts with another tool button built from the same 603 and 3353
                ' as slot 47, followed by controls with ids 3999 to 4001.
                items(68) = ctx.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, y_chk_corr4 - 11, 3353)
                Dim tt_16 As String
                tt_16 = ctx.FormatList(StringTable.GetResourceString(1079576), "")


                items(65) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079665), 0, 2811, 3999, tt_16, 250, 0, 0)
                items(66) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1050296), 2812, 4000, "", 270, 0, 0)

                items(67) = ctx.AddTextControl(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079706), StringTable.GetResourceString(322374), 4001, 0, 0, 0)

                items(113) = ctx.AddSubHeader(StringTable.GetResourceString(1124877))


                items(7) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(89543), 461, 4427, "", 0, 0, 0)
                items(130) = ctx.AddHeader(StringTable.GetResourceString(1124145))
                items(91) = ctx.AddListButton(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1124226), 0, 3428, 4428, StringTable.GetResourceString(1124265), 110, 0, 0)

                items(95) = ctx.AddRangeBox(Pass2023.Enums._RangeType.Prop_GE0_LT1_Small, StringTable.GetResourceString(1124276), StringTable.GetResourceString(27325), 2668, 4429, "", 0, 0, 0)

                ctx.AddPanel((150), (285))
                items(185) = ctx.AddHeader(StringTable.GetResourceString(845779))
                items(182) = ctx.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                items(28) = ctx.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, ctx.FormatList(StringTable.GetResourceString(1052032), ""))
                ctx.EndUpdate()
                items(175) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                ctx.BeginUpdate()
                items(180) = ctx.AddFirstCheckBox()
                items(90) = ctx.AddThirdCheckBox()
                items(210) = ctx.AddFourthCheckBox()
                items(181) = ctx.AddSecondCheckBox()

                Dim y_chk As Integer


                Dim x_chk, x_chk2 As Integer
                ' The report columns use x_chk 70 and x_chk2 75. The first column has six items
                ' and the second has five.
                x_chk = 70
                x_chk2 = 75
                y_chk = 60

                items(140) = ctx.AddReportsHeader()

                ctx.SaveCursor()
                items(11) = ctx.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, y_chk, 0, x_chk)
                items(13) = ctx.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, y_chk, 0, x_chk)
                items(18) = ctx.AddListItem(StringTable.GetResourceString(1047075), 5, 3361, 2331, y_chk, 0, x_chk)

                items(16) = ctx.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, y_chk, 0, x_chk)

                items(6) = ctx.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, y_chk, 0, x_chk)

                items(14) = ctx.AddListItem(StringTable.GetResourceString(1079769), 5, 3361, 2331, y_chk, 0, x_chk)

                ctx.PushState(True)
                ctx.RestoreCursor()
                ctx.SetSecondaryBase((210))

                items(19) = ctx.AddListItem(StringTable.GetResourceString(1124934), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(10) = ctx.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(9) = ctx.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(1) = ctx.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, y_chk, 0, x_chk2)
                items(3) = ctx.AddListItem(StringTable.GetResourceString(1076439), 5, 3361, 2331, y_chk, 0, x_chk2)

                ctx.PopState(True)

                ctx.SetSecondaryBase(0)
                ctx.SetSecondaryBase(0)

                items(147) = ctx.AddHeader(StringTable.GetResourceString(846160))
                items(163) = ctx.AddTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), StringTable.GetResourceString(3451), 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons((3451), items, ctx, (170))
                ctx.AddPanel((100), (140))

                items(89) = ctx.AddSeparator()

                ctx.SaveCursor()

                x_chk = 65
                x_chk2 = 55
                ' Only four list options are built here, all passing x_chk, reassigned to 65 just
                ' above.
                items(8) = ctx.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, y_chk, 0, x_chk)
                items(21) = ctx.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, y_chk, 0, x_chk)

                items(85) = ctx.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, y_chk, 0, x_chk)
                items(77) = ctx.AddListOption(StringTable.GetResourceString(1076439), 5, 3361, 2332, y_chk, 0, x_chk)

                ctx.SetSecondaryBase(0)

                items(109) = ctx.AddHeader(StringTable.GetResourceString(1045667))
                ctx.SaveCursor()
                ' The first combo column uses width 75 and the second, after
                ' SetSecondaryBase(280), uses width 70.
                ctx.SetWidth(75)
                items(167) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3431, 1132)

                items(154) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(162) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                items(155) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124763), StringTable.GetResourceString(1124778), 3168, 1132)
                items(153) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047075), StringTable.GetResourceString(1047082), 3452, 1132)

                ' Slot 161 reuses the default resource 1047082 of slot 153 with a different label
                ' and id 3453.
                items(161) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124953), StringTable.GetResourceString(1047082), 3453, 1132)

                ctx.PushState(True)
                ctx.RestoreCursor()

                ctx.SetSecondaryBase((210 + 70))


                ctx.SetWidth(70)
                ' Slot 172 opens the second combo column here, whereas layout 635 placed it in the
                ' first.
                items(172) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 3169, 1132)
                items(157) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124968), StringTable.GetResourceString(1079800), 2822, 1132)

                items(170) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1079813), 2813, 1132)


                items(156) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                items(159) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                items(169) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(835198), 2706, 1132)
                ctx.PopState(True)

                ctx.SetSecondaryBase(0)


        End Select

    End Sub


    ''' <summary>
    ''' Builds one method row of five combo boxes plus a numbered label, storing them at slots
    ''' derived from index. For index n, the combos go to 163 + 4(n-1) through 166 + 4(n-1) and to
    ''' 120 + n, and the label to 270 + n. The column positions pos1 to pos4 come from the caller.
    ''' index must be at least 1, or the derived slots fall below their ranges.
    ''' </summary>
    Private Sub AddMethodRow(ByVal index As Integer, ByRef items As String(), ByVal pos1 As Integer, ByVal pos2 As Integer, ByVal pos3 As Integer, ByVal pos4 As Integer, ByVal pos5 As Integer, ByRef ctx As PanelBuilder.PanelContext)

        Dim istr, list As String
        Dim y_corr As Integer
        Dim x_min_corr As Integer
        Dim kounter As Integer
        Dim cntrl7_corr As Integer
        Dim xchk, xlist, ltmargin, margin3, margin4, margin5 As Integer

        ' Each row reserves four consecutive slots. Row 1 starts at 163, row 2 at 167, and row 15
        ' at 219.
        kounter = 163 + ((index - 1) * 4)
        ' The label slot is 270 + index (271 for row 1, 285 for row 15), and the fifth combo slot
        ' is 120 + index (121 to 135).
        y_corr = index + 270
        ltmargin = index + 120


        ' Widths passed to the combos: 85 for the first, 110 for the rest.
        xchk = 85
        xlist = 110
        margin3 = (110)
        margin4 = (110)
        margin5 = (110)

        ' Every combo in the row passes 3 as its last argument.
        x_min_corr = 3
        Dim cntrl9_corr As Integer
        cntrl7_corr = y_corr
        cntrl9_corr = kounter
        Dim cntrl8_corr As Integer
        cntrl8_corr = kounter + 1
        Dim cntrl10_corr As Integer
        cntrl10_corr = kounter + 2
        Dim cntrl11_corr As Integer
        cntrl11_corr = kounter + 3
        Dim cntrl13_corr As Integer
        cntrl13_corr = ltmargin

        ' istr is inserted between two resource strings to make each combo's label.
        istr = index.ToString()
        ' The list string names the other combos in the row by slot number, joined by resource
        ' 71756, between a leading resource 1124983 and a closing resource 312094. For row 2 the
        ' numbers are 168, 169, 170 and 122. It is handed only to the first combo box.
        list =
            StringTable.GetResourceString(1124983) & cntrl8_corr.ToString() & StringTable.GetResourceString(71756) &
            cntrl10_corr.ToString() & StringTable.GetResourceString(71756) &
            cntrl11_corr.ToString() & StringTable.GetResourceString(71756) & cntrl13_corr.ToString() & StringTable.GetResourceString(312094)

        Dim con_low As String
        ' Rows 1 to 4 default the first combo to resource 21503 and rows 5 and above to resource
        ' 2675, so row 5, though built in the first loop, gets the second default.
        If index <= 4 Then
            con_low = StringTable.GetResourceString(21503)
        Else
            con_low = StringTable.GetResourceString(2675)
        End If


        ' The label text is resource 71756 followed by the row number. It is added before
        ' EndUpdate, like the first title label in BuildPage.
        items(cntrl7_corr) = ctx.AddLabel(StringTable.GetResourceString(71756) & index.ToString())
        ' All five combos are created between this EndUpdate and the closing BeginUpdate. The
        ' caller therefore invokes this helper outside any such pair, as both loops in BuildPage
        ' do.
        ctx.EndUpdate()

        ' The first combo alone receives the slot list and the index-dependent default, with width
        ' xchk (85) and position pos1.
        items(cntrl9_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125007), con_low, 3065, 3841, list, xchk, pos1, x_min_corr)

        ' The remaining combos take widths of 110 and the positions pos2 to pos4, matching the
        ' title labels at y_min, y_sp and y_max.
        items(cntrl8_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125050), StringTable.GetResourceString(2691), 3096, 3842, "", xlist, pos2, x_min_corr)
        items(cntrl10_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125117), StringTable.GetResourceString(2681), 3097, 3843, "", margin3, pos3, x_min_corr)
        items(cntrl11_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125176), StringTable.GetResourceString(21503), 3098, 3844, "", margin4, pos4, x_min_corr)
        items(cntrl13_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125269), StringTable.GetResourceString(21503), 3098, 3840, "", margin4, pos4, x_min_corr)

        ' BeginUpdate closes the pair opened above, so the caller's next call starts outside it.
        ctx.BeginUpdate()

    End Sub

    ''' <summary>
    ''' Builds the same row as AddMethodRow plus a sixth combo box at slot 230 + index, positioned
    ''' at pos5 with its own default resource 89543. The extra slot number is also added to the list
    ''' string given to the first combo.
    ''' </summary>
    Private Sub AddMethodRowWithExtra(ByVal index As Integer, ByRef items As String(), ByVal pos1 As Integer, ByVal pos2 As Integer, ByVal pos3 As Integer, ByVal pos4 As Integer, ByVal pos5 As Integer, ByRef ctx As PanelBuilder.PanelContext)

        Dim istr, list As String
        Dim x_corr, y_corr As Integer
        Dim x_min_corr As Integer
        Dim kounter As Integer
        Dim cntrl7_corr As Integer
        Dim xchk, ltmargin, margin3, margin4, margin5 As Integer

        kounter = 163 + ((index - 1) * 4)
        ' The sixth combo slot runs from 231 for row 1 to 245 for row 15, between the fifth-combo
        ' range 121–135 and the label range 271–285.
        x_corr = index + 230
        y_corr = index + 270
        ltmargin = index + 120


        xchk = 85
        margin3 = (110)
        margin4 = (110)
        margin5 = (110)
        Dim margin6 As Integer
        ' margin6 gives the sixth combo the same width, 110, as the other non-first combos.
        margin6 = (110)
        x_min_corr = 3
        Dim cntrl9_corr, cntrl8_corr, cntrl10_corr, cntrl11_corr, cntrl12_corr, cntrl13_corr As Integer
        cntrl7_corr = y_corr
        cntrl9_corr = kounter
        cntrl8_corr = kounter + 1
        cntrl10_corr = kounter + 2
        cntrl11_corr = kounter + 3
        ' The sixth combo's slot is stored in cntrl12_corr and the fifth's in cntrl13_corr, so the
        ' numbering of these variables does not follow build order.
        cntrl12_corr = x_corr
        cntrl13_corr = ltmargin
        istr = index.ToString()
        ' The list gains the sixth slot before the fifth. For row 1 the numbers are 164, 165, 166,
        ' 231 and 121, joined by resource 71756.
        list = StringTable.GetResourceString(1124983) & cntrl8_corr.ToString() & StringTable.GetResourceString(71756) &
                    cntrl10_corr.ToString() & StringTable.GetResourceString(71756) &
                    cntrl11_corr.ToString() & StringTable.GetResourceString(71756) & cntrl12_corr.ToString() & StringTable.GetResourceString(71756) & cntrl13_corr.ToString() & StringTable.GetResourceString(312094)

        Dim con_low As String
        ' The same rule as AddMethodRow applies: rows up to 4 default to resource 21503 and later
        ' rows to resource 2675.
        If index <= 4 Then
            con_low = StringTable.GetResourceString(21503)
        Else
            con_low = StringTable.GetResourceString(2675)
        End If
        items(cntrl7_corr) = ctx.AddLabel(StringTable.GetResourceString(71756) & index.ToString())

        ctx.EndUpdate()
        ' The first combo again carries the list and the index-dependent default, at width 85 and
        ' position pos1 (x_max, 80).
        items(cntrl9_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125007), con_low, 3065, 3841, list, xchk, pos1, x_min_corr)
        items(cntrl8_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125050), StringTable.GetResourceString(2691), 3096, 3842, "", margin3, pos2, x_min_corr)

        items(cntrl10_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125117), StringTable.GetResourceString(2681), 3097, 3843, "", margin4, pos3, x_min_corr)
        items(cntrl11_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125176), StringTable.GetResourceString(21503), 3098, 3844, "", margin5, pos4, x_min_corr)
        items(cntrl13_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125269), StringTable.GetResourceString(21503), 3098, 3840, "", margin5, pos4, x_min_corr)
        ' The sixth combo is created last, at pos5 (y_end, 527), which lines up with the y_end
        ' title labels BuildPage adds only for layout 630.
        items(cntrl12_corr) = ctx.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124992) & istr & StringTable.GetResourceString(1125350), StringTable.GetResourceString(89543), 3099, 3845, "", margin6, pos5, x_min_corr)

        ' BeginUpdate restores the pairing before control returns to the loop in BuildPage.
        ctx.BeginUpdate()

    End Sub



End Module
