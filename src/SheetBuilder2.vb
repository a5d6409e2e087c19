' Builds the entry sheet for one of two procedures, chosen by ProcId, by making a fixed sequence
' of calls on a PanelBuilder.PanelContext and storing each returned string at a chosen slot of
' Names. Each case sets the procedure name, sizes Names to RowCt + 1 slots, and then adds rows in
' screen order. Rows that share a setting go between paired calls on Obj (AddPanel,
' SaveCursor/RestoreCursor, PushState/PopState, BeginUpdate/EndUpdate), so the order of calls
' matters as much as their arguments. Partway through, the filled array goes to the
' PanelBuilder.ParseFieldValues and PanelBuilder.AddPlainButtons helpers.
Imports Pass2023.Enums

Module SheetBuilder2
    ''' <summary>
    ''' ProcId is only read. ProcName, RowCt and Names are replaced only when ProcId matches a case,
    ''' and Obj changes through each call made on it. Because Names is ByRef, the ReDim inside a
    ''' case swaps in a new array for the caller.
    ''' </summary>
    Public Sub BuildSheetStage(ByRef ProcId As Integer, ByRef ProcName As String, ByRef RowCt As Integer, ByRef Names As String(), ByRef Obj As PanelBuilder.PanelContext)


        ' Any ProcId other than 291 or 296 falls through with no Case Else. The method then
        ' returns with ProcName, RowCt and Names as they came in, and makes no call on Obj.
        Select Case ProcId

            Case 291

                ' Both cases take ProcName from the same resource; only the rows added below tell
                ' them apart.
                ProcName = StringTable.GetResourceString(878039)

                ' RowCt is the highest index used in Names, not the count of rows: 342 here gives
                ' a 343-slot array (0 to 342).
                RowCt = 342

                ' ReDim without Preserve drops any earlier contents. Slots this case never
                ' assigns, such as index 0, stay Nothing. Any assignment above index 342 would
                ' throw at run time.
                ReDim Names(RowCt)

                ' The first panel must exist before any row is added, since every later Build/Add
                ' call writes into the current layout of Obj.
                Call Obj.AddPanel(267, 270, True)

                Dim Descr = StringTable.GetResourceString(933516)

                Dim ValidVals = StringTable.GetResourceString(933535)

                Dim EmptyOK = StringTable.GetResourceString(933552)

                ' The summary key joins three resource strings, with resource 39637 as the
                ' separator between each pair. Three parts give two separators; the four-part key
                ' built later has three.
                Dim StKey = Descr & StringTable.GetResourceString(39637) & ValidVals & StringTable.GetResourceString(39637) & EmptyOK

                ' FormatList turns the joined key into the summary text, with an empty second
                ' argument. BuildSummary's result fills slot 1, the first row of this sheet.
                Names(1) = Obj.BuildSummary(1, 1185, Obj.FormatList(StKey, ""), 150)

                Names(189) = Obj.AddLabel(StringTable.GetResourceString(177716))


                ' Slot numbers do not follow screen order. Slot 7 is filled before slots 9 and 8,
                ' and the index, not the position, is what code reading Names depends on.
                Names(7) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(933577), StringTable.GetResourceString(878214), 100)

                Names(38) = Obj.AddLabel(StringTable.GetResourceString(247586))

                Names(167) = Obj.AddLabel(StringTable.GetResourceString(841678))

                ' Each range control takes a validation kind from _RangeType, a label resource, a
                ' units resource and two integers. The same pair (1286, 2747) and (1203, 1029)
                ' appear for these two rows in case 296.
                Names(9) = Obj.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                Names(8) = Obj.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 1203, 1029)

                Names(169) = Obj.AddLabel(StringTable.GetResourceString(301357))

                ' Descr, ValidVals and EmptyOK are reused here rather than declared again. Their
                ' first values have already been consumed by the summary key above, so overwriting
                ' them is harmless.
                Descr = StringTable.GetResourceString(919854)

                ValidVals = StringTable.GetResourceString(933600)

                EmptyOK = StringTable.GetResourceString(933635)

                Dim Default1 = StringTable.GetResourceString(933672)

                ' This key adds a fourth part, Default1, to the same separator pattern.
                StKey = Descr & StringTable.GetResourceString(39637) & ValidVals & StringTable.GetResourceString(39637) & EmptyOK & StringTable.GetResourceString(39637) & Default1


                ' The list box text is resource 841932 with the four-part key appended. The 325
                ' width is shared with the second list box below.
                Names(313) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & StKey, 325)

                ' This block of five range controls covers slots 6, 317, 117, 118, 329 and 330. It
                ' is repeated word for word in case 296, so edits to one case usually need the
                ' same edit in the other.
                Names(6) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                Names(317) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                Names(117) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                ' Ratio_Alloc uses a different units resource and first integer (89550, 1795) from
                ' the NGroup rows (2701, 1794) around it.
                Names(118) = Obj.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                Names(329) = Obj.BuildRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                Names(330) = Obj.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Descr = StringTable.GetResourceString(920022)

                ' ValidVals1 is a separate variable here, while ValidVals is still in scope, so
                ' the earlier value is not overwritten.
                Dim ValidVals1 = StringTable.GetResourceString(920090)

                Dim Default2 = StringTable.GetResourceString(920119)

                Dim Default3 = StringTable.GetResourceString(920148)

                ' The second key has the same four-part shape as the first, built from different
                ' resources.
                StKey = Descr & StringTable.GetResourceString(39637) & ValidVals1 & StringTable.GetResourceString(39637) & Default2 & StringTable.GetResourceString(39637) & Default3

                Names(323) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) + StKey, 325)

                ' Slots 320, 321, 322 and 328 reuse the label and units of slots 317, 117, 118 and
                ' 330. Only the last integer differs for 322 (3285 vs 3283) and 328 (3287 vs
                ' 3289), which keeps these rows distinct from the first group.
                Names(320) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                Names(321) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                Names(322) = Obj.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                Names(328) = Obj.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                Names(168) = Obj.AddLabel(StringTable.GetResourceString(824698))

                ' The sub-headings at 170, 211 and 171 each head the single range control that
                ' follows them.
                Names(170) = Obj.AddSubHeading(StringTable.GetResourceString(933707))

                ' Slot 3 takes a NotEq0 range here, while case 296 puts a Prop01 range in the same
                ' slot. The meaning of a slot depends on the case.
                Names(3) = Obj.BuildRangeControl(_RangeType.NotEq0, StringTable.GetResourceString(933748), StringTable.GetResourceString(21503), 308, 2599)

                Names(211) = Obj.AddSubHeading(StringTable.GetResourceString(933787))

                ' Slot 2 (Int_1to100, 1193, 2598) is the same in both cases.
                Names(2) = Obj.BuildRangeControl(_RangeType.Int_1to100, StringTable.GetResourceString(933830), StringTable.GetResourceString(9731), 1193, 2598)

                Names(171) = Obj.AddSubHeading(StringTable.GetResourceString(933883))

                Names(165) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(933924), StringTable.GetResourceString(933947), 200)

                ' Slot 4 takes a StdDevRange control in this case only; case 296 puts a Prop01
                ' range there.
                Names(4) = Obj.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(933998), StringTable.GetResourceString(21503), 308, 2601)

                Names(5) = Obj.BuildRangeControl(_RangeType.Corr_LT_AbsP5, StringTable.GetResourceString(934079), StringTable.GetResourceString(89536), 1192, 2600)

                ' This starts a new panel for the label, check boxes and user body row that
                ' follow. Case 296 uses 130 instead of 120 for the first argument.
                Call Obj.AddPanel(120, 60)

                Names(296) = Obj.AddLabel(StringTable.GetResourceString(845779))

                Names(11) = Obj.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' Slot 28 takes a numbered check box built with the argument 112, the same number
                ' as the slot filled two calls later.
                Names(28) = Obj.AddNumberedCheckBox(112)

                ' The sequence EndUpdate, AddUserBodyRow, BeginUpdate is identical in both cases,
                ' so the user body row is added outside the span these calls bracket.
                Call Obj.EndUpdate()

                Names(112) = Obj.AddUserBodyRow()

                Call Obj.BeginUpdate()

                ' ParseFieldValues receives Names as filled so far, with the TwoGroupN procedure
                ' type. Slots assigned after this call are still Nothing when it runs, so moving
                ' rows across this line changes what it sees.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Names, Obj)


                ' These check box and row builders take no text arguments, unlike the rest of the
                ' sheet.
                Names(163) = Obj.AddFirstCheckBox()

                Names(90) = Obj.AddThirdCheckBox()

                Names(341) = Obj.AddLabelsRow()

                Names(47) = Obj.AddSecondCheckBox()

                Names(300) = Obj.AddExtraCodeRow()

                ' Every list item here shares the trailing arguments (5, 3361, 2331, 0, 0, 0) and
                ' differs only in its text. The list options later use 2332 in the fourth place.
                Names(20) = Obj.AddListItem(StringTable.GetResourceString(881130), 5, 3361, 2331, 0, 0, 0)

                Names(46) = Obj.AddListItem(StringTable.GetResourceString(934124), 5, 3361, 2331, 0, 0, 0)

                Names(162) = Obj.AddListItem(StringTable.GetResourceString(934157), 5, 3361, 2331, 0, 0, 0)

                Names(145) = Obj.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                Names(331) = Obj.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                ' 342 is the upper bound set by RowCt, so this is the last slot the array can
                ' hold.
                Names(342) = Obj.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                Names(301) = Obj.AddLabel(StringTable.GetResourceString(846160))

                Names(13) = Obj.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddPlainButtons gets the array filled so far, the current context, the integers
                ' 1186 and 170, and the Code1 section kind. Case 296 passes 2344 and 150.
                Call PanelBuilder.AddPlainButtons(1186, Names, Obj, 170, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' This panel holds the hypothesis table row and the list options below it.
                Call Obj.AddPanel(170, 170)
                Names(18) = Obj.AddHypoTableRow()

                ' The cursor is saved before the size changes so that RestoreCursor can return to
                ' this point for the second group of options.
                Call Obj.SaveCursor()
                Call Obj.SetSize(120, 60)
                Names(21) = Obj.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Names(22) = Obj.AddListOption(StringTable.GetResourceString(934124), 5, 3361, 2332, 0, 0, 0)
                Names(161) = Obj.AddListOption(StringTable.GetResourceString(934157), 5, 3361, 2332, 0, 0, 0)
                ' PushState and the PopState after the last two options bracket the repositioned
                ' group. Only this case does this; case 296 adds the same kind of options in one
                ' run.
                Call Obj.PushState(True)
                Call Obj.RestoreCursor()
                ' After the cursor is restored, SetPosition moves the remaining options (slots 339
                ' and 340) to a second column before they are added.
                Call Obj.SetPosition(270, 117, 60)

                Names(339) = Obj.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)


                Names(340) = Obj.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                ' This PopState must stay paired with the PushState above, since both pass True
                ' and enclose only the two repositioned options.
                Call Obj.PopState(True)

                Names(19) = Obj.AddLabel(StringTable.GetResourceString(846438))

                ' The combo boxes form two groups. This SaveCursor and the RestoreCursor after
                ' slot 338 let the second group start from the same saved point, placed by
                ' SetPosition.
                Call Obj.SaveCursor()
                Call Obj.SetSize(90, 140)

                ' Each combo box takes a label resource and a second resource. Several of these
                ' reuse resources from the range controls above, such as 842014, 842021, 842028,
                ' 841731 and 841709.
                Names(150) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934186), StringTable.GetResourceString(934213))

                Names(336) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                Names(152) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))

                Names(153) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                Names(337) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))

                Names(338) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                Call Obj.RestoreCursor()

                ' The second group is placed at 310 here and at 325 in case 296. The other two
                ' arguments, 115 and 140, are the same in both cases.
                Call Obj.SetPosition(310, 115, 140)

                Names(158) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                Names(159) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))


                ' Slots 155, 154, 156 and 157 end this case. Case 296 fills 155, 156, 160, 154 and
                ' 157 with mostly different resources.
                Names(155) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934240), StringTable.GetResourceString(934265))

                Names(154) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934292), StringTable.GetResourceString(934315))
                Names(156) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934348), StringTable.GetResourceString(934379))

                Names(157) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934412), StringTable.GetResourceString(934439))


            ' This case repeats most of case 291 with its own summary and extra rows. These
            ' include a tool button, a group control and two list boxes with nested sub-headings,
            ' so some slot numbers mean different rows here.
            Case 296

                ProcName = StringTable.GetResourceString(878039)

                RowCt = 342

                ReDim Names(RowCt)

                ' This AddPanel call has four arguments (228, 270, -2, True), where case 291 uses
                ' three.
                Call Obj.AddPanel(228, 270, -2, True)

                Dim Descr = StringTable.GetResourceString(934470)

                Dim ValidVals = StringTable.GetResourceString(934505)

                Dim EmptyOK = StringTable.GetResourceString(934538)

                Dim StKey = Descr & StringTable.GetResourceString(39637) & ValidVals & StringTable.GetResourceString(39637) & EmptyOK

                Names(1) = Obj.BuildSummary(1, 1208, Obj.FormatList(StKey, ""), 150)

                ' Slot 161 holds a label in this case but a list option in case 291.
                Names(161) = Obj.AddLabel(StringTable.GetResourceString(177716))

                ' Slot 10 is filled only in this case, with a 200-wide list box ahead of slot 7.
                Names(10) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(934561), StringTable.GetResourceString(934584), 200)

                Names(7) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(933577), StringTable.GetResourceString(878214), 100)

                Names(38) = Obj.AddLabel(StringTable.GetResourceString(247586))

                ' The same label resource goes to slot 200 here and to slot 167 in case 291. Slot
                ' 167 is filled later in this case with a list item.
                Names(200) = Obj.AddLabel(StringTable.GetResourceString(841678))

                Names(9) = Obj.BuildRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                Names(8) = Obj.BuildRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 1203, 1029)

                Names(169) = Obj.AddLabel(StringTable.GetResourceString(301357))

                Descr = StringTable.GetResourceString(919854)

                ValidVals = StringTable.GetResourceString(933600)

                EmptyOK = StringTable.GetResourceString(933635)

                Dim Default1 = StringTable.GetResourceString(933672)

                StKey = Descr & StringTable.GetResourceString(39637) & ValidVals & StringTable.GetResourceString(39637) & EmptyOK & StringTable.GetResourceString(39637) & Default1


                Names(313) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & StKey, 325)

                Names(6) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                Names(317) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                Names(117) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                Names(118) = Obj.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                Names(329) = Obj.BuildRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                Names(330) = Obj.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                Descr = StringTable.GetResourceString(920022)

                Dim ValidVals1 = StringTable.GetResourceString(920090)

                Dim Default2 = StringTable.GetResourceString(920119)

                Dim Default3 = StringTable.GetResourceString(920148)

                StKey = Descr & StringTable.GetResourceString(39637) & ValidVals1 & StringTable.GetResourceString(39637) & Default2 & StringTable.GetResourceString(39637) & Default3

                Names(323) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) + StKey, 325)

                Names(320) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                Names(321) = Obj.BuildRangeControl(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                Names(322) = Obj.BuildRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                Names(328) = Obj.BuildRangeControl(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                Names(168) = Obj.AddLabel(StringTable.GetResourceString(824698))

                ' The tool button and group control take slots 162 and 31 and have no counterpart
                ' in case 291.
                Names(162) = Obj.BuildToolButton(_ToolButton.OddsRatio)

                Names(31) = Obj.BuildGroupControl(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2343, 3195, StringTable.GetResourceString(934633), 110)

                Names(170) = Obj.AddSubHeading(StringTable.GetResourceString(818512))

                ' Slot 3 holds a Prop01 range with the integers 444 and 2606.
                Names(3) = Obj.BuildRangeControl(_RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(911985), 444, 2606)

                ' The list box at slot 326 reuses resource 867679, the label of the slot 3 range
                ' just above.
                Names(326) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(934696), StringTable.GetResourceString(867679), 130)

                ' BeginUpdate and EndUpdate enclose only the sub-heading at 172 and the Ratio_NE1
                ' range at slot 14, between the two list boxes.
                Call Obj.BeginUpdate()

                Names(172) = Obj.AddSubHeading(StringTable.GetResourceString(934719))

                Names(14) = Obj.BuildRangeControl(_RangeType.Ratio_NE1, StringTable.GetResourceString(867848), StringTable.GetResourceString(89557), 444, 2604)

                Call Obj.EndUpdate()

                ' A second BeginUpdate opens here. It stays open through slot 5 and the new panel,
                ' and is closed by the EndUpdate before the user body row.
                Names(327) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(934760), StringTable.GetResourceString(934783), 130)

                Call Obj.BeginUpdate()

                Names(211) = Obj.AddSubHeading(StringTable.GetResourceString(934824))

                ' Slot 4 holds a Prop01 range here (491, 2607), in place of the StdDevRange
                ' control of case 291.
                Names(4) = Obj.BuildRangeControl(_RangeType.Prop01, StringTable.GetResourceString(934881), StringTable.GetResourceString(89543), 491, 2607)

                ' The sub-heading for slot 2 takes slot 212 here because slot 211 already heads
                ' slot 4. In case 291, slot 211 heads slot 2.
                Names(212) = Obj.AddSubHeading(StringTable.GetResourceString(933787))

                Names(2) = Obj.BuildRangeControl(_RangeType.Int_1to100, StringTable.GetResourceString(933830), StringTable.GetResourceString(9731), 1193, 2598)

                Names(171) = Obj.AddSubHeading(StringTable.GetResourceString(933883))

                Names(165) = Obj.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(933924), StringTable.GetResourceString(933947), 200)

                Names(5) = Obj.BuildRangeControl(_RangeType.Corr_LT_AbsP5, StringTable.GetResourceString(934079), StringTable.GetResourceString(89536), 1192, 2600)

                ' This panel starts with 130 as its first argument, where case 291 uses 120.
                Call Obj.AddPanel(130, 60)

                Names(296) = Obj.AddLabel(StringTable.GetResourceString(845779))

                Names(11) = Obj.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                Names(28) = Obj.AddNumberedCheckBox(112)

                Call Obj.EndUpdate()

                Names(112) = Obj.AddUserBodyRow()

                Call Obj.BeginUpdate()

                ' The same ParseFieldValues call as in case 291. It sees the slots filled above,
                ' including the ones only this case fills.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Names, Obj)


                Names(163) = Obj.AddFirstCheckBox()

                Names(90) = Obj.AddThirdCheckBox()

                Names(341) = Obj.AddLabelsRow()

                Names(47) = Obj.AddSecondCheckBox()

                Names(300) = Obj.AddExtraCodeRow()

                Names(20) = Obj.AddListItem(StringTable.GetResourceString(881130), 5, 3361, 2331, 0, 0, 0)

                ' This case adds seven list items, where case 291 adds six. Slot 46 uses resource
                ' 900033 instead of 934124, and slot 164 is new.
                Names(46) = Obj.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)

                Names(164) = Obj.AddListItem(StringTable.GetResourceString(934952), 5, 3361, 2331, 0, 0, 0)

                Names(167) = Obj.AddListItem(StringTable.GetResourceString(934157), 5, 3361, 2331, 0, 0, 0)

                Names(145) = Obj.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                Names(331) = Obj.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                Names(342) = Obj.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                Names(301) = Obj.AddLabel(StringTable.GetResourceString(846160))

                Names(13) = Obj.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The button row uses 2344 and 150 where case 291 uses 1186 and 170. The section
                ' kind is the same.
                Call PanelBuilder.AddPlainButtons(2344, Names, Obj, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The option panel is 130 by 60 with no SaveCursor, SetSize or PushState around
                ' it, so all six options, including the new slot 26, are added in one run.
                Call Obj.AddPanel(130, 60)
                Names(18) = Obj.AddHypoTableRow()

                Names(21) = Obj.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Names(22) = Obj.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                Names(26) = Obj.AddListOption(StringTable.GetResourceString(934952), 5, 3361, 2332, 0, 0, 0)
                Names(166) = Obj.AddListOption(StringTable.GetResourceString(934157), 5, 3361, 2332, 0, 0, 0)

                Names(339) = Obj.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)


                Names(340) = Obj.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                Names(19) = Obj.AddLabel(StringTable.GetResourceString(846438))

                ' As in case 291, the cursor is saved before the first group of combo boxes and
                ' restored before the second.
                Call Obj.SaveCursor()
                Call Obj.SetSize(90, 140)

                Names(150) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934975), StringTable.GetResourceString(934213))

                Names(336) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                Names(152) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))

                Names(153) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                Names(337) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))

                Names(338) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                Call Obj.RestoreCursor()

                ' The second group of combo boxes starts at 325, where case 291 uses 310.
                Call Obj.SetPosition(325, 115, 140)

                Names(158) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                Names(159) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                ' The combo boxes at slots 155, 156 and 160 use resources unique to this case.
                ' Slots 154 and 157 repeat the pairs used in case 291.
                Names(155) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(935002), StringTable.GetResourceString(935027))

                Names(156) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(935060), StringTable.GetResourceString(935085))

                Names(160) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(935118), StringTable.GetResourceString(935143))

                Names(154) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934292), StringTable.GetResourceString(934315))

                Names(157) = Obj.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(934412), StringTable.GetResourceString(934439))

        End Select


    End Sub


End Module
