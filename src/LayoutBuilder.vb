''' <summary>
''' Turns a procedure number into a filled input panel and an array that holds, slot by slot, what
''' each control-building call returned, all through one Select Case in FillPassTable. Each Case
''' follows the same script: set the caption and the array size, add controls to the
''' PanelBuilder.PanelContext in a fixed visual order, and store each call's return value in its
''' slot of fields. Besides fields, the panel object is the only thing the calls share. The calls
''' that return nothing (AddPanel, SetSize, SaveCursor, RestoreCursor, SetPosition, EndUpdate and
''' BeginUpdate) can act only through that panel object, so where a call sits in the sequence
''' matters as much as its arguments. PanelBuilder.ParseFieldValues and PanelBuilder.AddPlainButtons
''' get the array midway, when only the slots written before them are filled. The module keeps no
''' state of its own between calls.
''' </summary>
Module LayoutBuilder

    ''' <summary>
    ''' Lays out the input panel for procedures 585 to 589 and returns its caption, the top
    ''' index of the field array, and the array itself. Every parameter is ByRef because the
    ''' ReDim below must replace the caller's array, and caption and lastIndex are outputs. A
    ''' procedureId outside 585 to 589 matches no Case, so all arguments come back unchanged and
    ''' nothing is added to the panel.
    ''' </summary>
    Public Sub FillPassTable(ByRef procedureId As Integer, ByRef caption As String, ByRef lastIndex As Integer, ByRef fields As String(), ByRef panel As PanelBuilder.PanelContext)

        ' The five cases are near copies that put the same control in the same slot of fields.
        ' A slot number identifies one control across all procedures, so a change to a shared
        ' control must be repeated in every case. The differences are the first AddPanel
        ' argument, the note text, the ratio inputs in slots 2 and 3, a few trailing
        ' arguments, and the extra result rows and combo boxes listed at each case.
        Select Case procedureId
            ' Counting only the assignments made in this method, 585 writes 59 slots, the fewest
            ' of the five: 586 writes 63, 587 and 588 write 61 each, and 589 writes 65. All five
            ' cases make their three AddPanel calls at the same points in the sequence. A slot
            ' that another procedure writes but this one does not therefore comes back Nothing
            ' here.
            Case 585
                ' Each Case section is its own block in Visual Basic. These names are
                ' therefore declared fresh in every case and never carry values from one
                ' procedure into another.
                Dim item1, item2, item3, item4, item5, item6, joined As String

                ' Every case reads the caption from the same resource, 878039, so the caption
                ' never tells the procedures apart. This method leaves procedureId unchanged, so a
                ' caller that needs to know which layout was built can still read it after the
                ' call.
                caption = StringTable.GetResourceString(878039)
                ' lastIndex is an upper bound, not a length. ReDim fields(342) gives 343
                ' slots, 0 through 342, and 342 is the highest slot written in any case. A
                ' control placed in a higher slot needs this raised, or the assignment throws
                ' IndexOutOfRangeException.
                lastIndex = 342
                ' ReDim without Preserve throws away whatever the caller's array held. Slot 0
                ' is never written, and 585 writes neither slot 2 nor slot 3, so those slots
                ' come back Nothing.
                ReDim fields(lastIndex)
                ' The first argument is set per procedure: 186 in 585 and 586, 230 in 587 and
                ' 588, 200 in 589.
                panel.AddPanel(186, 270, True)
                ' item1 is fetched first but ends up as the last entry of the summary list. The
                ' joined expression below sets the entry order, not the order of these lookups, so
                ' reordering these four lookups does not change the list.
                item1 = StringTable.GetResourceString(1063430)
                item4 = StringTable.GetResourceString(1059829)
                item5 = StringTable.GetResourceString(1059872)
                ' The summary texts are looked up afresh on every call to FillPassTable. Nothing
                ' outside the locals of this Case block keeps them.
                item6 = StringTable.GetResourceString(1059915)
                ' This must be built before item1 and item4 are reassigned further down; moved
                ' below them, it would pick up the later strings. The entries are item5, item6
                ' and item1, in that order. Resource 39637 is the separator used for every
                ' joined list in this method.
                joined = item5 & StringTable.GetResourceString(39637) & item6 & StringTable.GetResourceString(39637) & item1
                ' FormatList receives the three-entry string with an empty second argument, and
                ' its result becomes the third argument of BuildSummary. The 1, 3006 and 160
                ' around it are the same in all five procedures, so the summary at the top is
                ' built from identical arguments whichever procedure is chosen.
                fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(joined, ""), 160)
                ' Labels 88 and 89 differ only in their text and in the third argument: -3 against
                ' 17, a gap of 20. The 540 and the trailing 0 and 1 are shared, and both labels
                ' are identical across all five procedures.
                fields(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                fields(302) = panel.AddHeading(StringTable.GetResourceString(977105))
                ' Only 585 and 586 add heading 302 and list 14; in 587 to 589 both slots stay
                ' Nothing. 586 builds the same list with 3044, 4255 and 240 in place of 3058,
                ' 4256 and 230.
                fields(14) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3058, 4256, "", 230)
                ' From this heading down to the note, 587 to 589 make the same calls as this case.
                ' The one exception is the last argument of the Alpha input.
                fields(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                fields(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                ' Heading 292 opens the Power and Alpha pair. These are the only inputs built with
                ' the Power and Alpha range types, and the Power input in slot 9, with 1286 and
                ' 2747, is identical in every procedure.
                fields(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' The Power label 841709 and the Alpha label 841731 are reused by list rows 20
                ' and 308, options 21 and 310, and combo boxes 159 and 155. Changing either
                ' resource text therefore changes all of those controls.
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The last argument is 4199 in 585 and 586 and 4180 in 587 to 589.
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                ' Heading 293 opens the group-size section: list 313 and the six inputs under it,
                ' then list 323 and its four inputs. Both lists pass ListBox2, 0 as third argument
                ' and 325 as last argument, and the whole section is identical in all five
                ' procedures.
                fields(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' Here item1 to item4 are overwritten with the four choices of list 313, in the
                ' order the join below gives them. item5 and item6 still hold summary texts but
                ' are not part of this join.
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                ' These are the four choices of list 313. List 323 below reuses label 942138
                ' with a separate list of five choices.
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                ' The choice string goes in as the sixth argument, where list 14 passes an empty
                ' string. With four choices the join holds three separators. A fifth choice would
                ' need another entry in the join, with one more separator between it and item4.
                fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)
                ' Slots 6 and 329 exist only in the group under list 313. The group under list
                ' 323 repeats slots 317, 117, 118 and 330 as 320, 321, 322 and 328, with the
                ' same labels and range types. Two last arguments differ: 3285 instead of
                ' 3283, and 3287 instead of 3289.
                fields(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slot 317 and its twin 320 are the only NGroup inputs whose last argument is
                ' 1064; the other NGroup inputs (6, 117 and 321) end in 3282 or 3284. Every NGroup
                ' and N_GE3 input in the method uses help text 2701 and fourth argument 1794.
                fields(317) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc inputs use help text 89550 and fourth argument 1795, one above the
                ' 1794 of the count inputs around them. Slot 322 in the second group uses the same
                ' pair, 89550 and 1795.
                fields(118) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                ' The Percent inputs, here and in slot 328, use help text 2696 and fourth argument
                ' 1877. No other range input in the method uses either value.
                fields(330) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' item1 to item5 are overwritten a second time, now with the five choices of list
                ' 323. After this point item5 no longer holds its summary text; only item6 still
                ' does.
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                ' Five entries give four separator lookups, one between each neighbouring pair, so
                ' the list receives its choices in the order item1 to item5.
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                ' This list shares label 942138 with list 313 but passes 1785 and 3262 instead
                ' of 1781 and 3261, plus its own five choices.
                fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                fields(320) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                ' Slot 328 closes the group-size section. The heading after it opens the ratio
                ' section, the part of the panel that differs most from procedure to procedure.
                fields(328) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Heading 305 is the same in every case. The note and ratio inputs after it carry
                ' most of the per-procedure differences, so check any edit below this point
                ' against all five cases.
                fields(305) = panel.AddHeading(StringTable.GetResourceString(824698))
                ' Note text 1117608 appears only in 585; the other four cases use 1117661.
                fields(294) = panel.AddNote(StringTable.GetResourceString(1117608))
                ' Slot 5 is the only ratio input in 585. Procedures 586 to 589 add another in
                ' slot 2, and 589 adds a third in slot 3.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4242)
                ' The second AddPanel call passes two arguments, where the first and third also
                ' pass True. Its arguments, 185 and 60, are the same in every procedure. It starts
                ' the options block of heading 296, check box 11 and numbered check box 28.
                panel.AddPanel(185, 60)
                fields(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                ' This is the only AddCheckBox call in the method. The five check boxes created
                ' after ParseFieldValues use methods that take no arguments, so nothing in this
                ' method sets their text or position.
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 144 passed here is the same slot that AddBlankRow fills two lines down,
                ' so change the two numbers together.
                fields(28) = panel.AddNumberedCheckBox(144)
                ' The blank row is the one control added between EndUpdate and BeginUpdate.
                ' All five cases keep this exact order, and every later control is added after
                ' BeginUpdate.
                panel.EndUpdate()
                fields(144) = panel.AddBlankRow()
                panel.BeginUpdate()
                ' ParseFieldValues receives the array as filled up to this point. Slots
                ' written above are set. Slots written below it (161, 90, 341, 47, 300, the
                ' list rows and the combo boxes) are still Nothing when it runs, so moving a
                ' control across this call changes what it receives. All five cases pass
                ' TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                ' The check boxes are created in the order First, Third, Fourth, Second,
                ' Fifth, into slots 161, 90, 341, 47 and 300. If the calls are reordered, each
                ' call has to keep its slot.
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                ' SetSize(120, 60) is issued twice per case: here before the result rows, and
                ' again after the report header before the options. Rows and their option partners
                ' are therefore created under the same size values.
                panel.SetSize(120, 60)
                ' Rows here pair with the options under the report header by their text
                ' resource: 841709 in slots 20 and 21, 841731 in 308 and 310, 868819 in 316
                ' and 315, 846370 in 145 and 339, and 846405 in 331 and 340. Slot 342 (920511)
                ' has no option partner. Rows pass 2331 and options pass 2332; the other
                ' arguments match.
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' 586 to 588 insert their 870509 row just before this one, and 589 inserts two
                ' rows there. The rows from here on, 316, 145 and 331, are common to all five
                ' procedures.
                fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                ' Heading 301 and the text box in slot 13 follow the rows in every case.
                ' BuildControl is used only for this TextBox2, and its 510, 0 and 80 never vary.
                fields(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The first argument is set per procedure: 3039 in 585, 3038 in 586 to 588,
                ' 3041 in 589.
                PanelBuilder.AddPlainButtons(3039, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The third AddPanel call opens the report section with arguments 170, 150 and
                ' True in every procedure, and the report header in slot 290 is its first control.
                panel.AddPanel(170, 150, True)
                fields(290) = panel.AddReportHeader()
                panel.SetSize(120, 60)
                ' Each option here mirrors a row above with the same text resource. Adding or
                ' dropping a row without its option breaks the pairing the other cases keep.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                ' Heading 19 opens the combo section and is the last heading added in every case.
                ' Every control after it is a combo box.
                fields(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' The combo boxes between SaveCursor and RestoreCursor form one group sized by
                ' SetSize(70, 140). The boxes after SetPosition form a second group, so keep
                ' each combo box on its side of this pair.
                panel.SaveCursor()
                ' This size applies to the first combo group of six boxes. The second group is
                ' placed with SetPosition rather than with another SetSize call.
                panel.SetSize(70, 140)
                ' Every combo box passes 1132 as its last argument. The fourth argument is the
                ' one that varies from box to box.
                fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
                ' The six boxes of the first group (150, 336, 157, 158, 337 and 338) are identical
                ' in all five procedures. Their fourth arguments run 3012, 1853, 406, 407, 1856
                ' and 1857.
                fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                ' Second group of combo boxes. Boxes 155, 159 and 160 take the Alpha, Power
                ' and 868819 texts of the list rows above. 155 and 159 take the same
                ' resources, 247586 and 277655, that headings 304 and 303 display.
                panel.SetPosition(300, 60, 140)
                ' The second group holds three boxes in 585. 586 to 588 add box 151 between 159
                ' and 160, and 589 adds 151 and 152 there, so the group has three, four or five
                ' boxes. Boxes 155 and 159 never change.
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' Box 160 uses 3011 and text 868819 in every procedure and is the last control
                ' added in each case. Once it returns, the Select Case ends, and the ByRef
                ' caption, lastIndex and fields hold their final values.
                fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

            ' Procedure 586 adds a ratio input in slot 2, plus one extra result row with text
            ' 870509. That row appears in list slot 307, option slot 314 and combo slot 151.
            Case 586
                Dim item1, item2, item3, item4, item5, item6, joined As String

                ' Up to the note, 586 makes the same calls as 585 except for the numeric arguments
                ' of list 14. A comparison of the two cases above the note should show only that
                ' line.
                caption = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim fields(lastIndex)
                panel.AddPanel(186, 270, True)
                item1 = StringTable.GetResourceString(1063430)
                item4 = StringTable.GetResourceString(1059829)
                item5 = StringTable.GetResourceString(1059872)
                item6 = StringTable.GetResourceString(1059915)
                ' The summary join is written out identically in all five cases, with entries
                ' item5, item6 and item1, so reordering the summary means editing five matching
                ' lines.
                joined = item5 & StringTable.GetResourceString(39637) & item6 & StringTable.GetResourceString(39637) & item1
                fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(joined, ""), 160)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                fields(302) = panel.AddHeading(StringTable.GetResourceString(977105))
                ' Only 585 and 586 build this list; the arguments here are 3044, 4255 and 240.
                fields(14) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3044, 4255, "", 240)
                fields(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                fields(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                fields(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                fields(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                ' List 313 and the six inputs under it match 585 argument for argument, including
                ' 1781, 3261 and 325, as they do in every other procedure.
                fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)
                fields(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                ' List 323 and its four inputs are likewise unchanged from 585. After list 14, the
                ' next difference between 586 and 585 comes with the note.
                fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                fields(320) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(305) = panel.AddHeading(StringTable.GetResourceString(824698))
                fields(294) = panel.AddNote(StringTable.GetResourceString(1117661))
                ' Slot 2 uses Ratio_GT0, the same range type as slot 5. 587 uses Ratio_GT1
                ' here, 588 uses Ratio_LT1, and 589 splits the input into slots 2 and 3.
                fields(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4239)
                ' Slot 5 keeps the Ratio_GT0 type, text 1115631, help text 89543 and the 959 of
                ' 585, but its last argument becomes 4254, a value only 586 uses.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4254)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                ' The options block, from heading 296 through the BeginUpdate call, is the same in
                ' every procedure, including the blank row in slot 144.
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                fields(144) = panel.AddBlankRow()
                panel.BeginUpdate()
                ' Unlike in 585, slot 2 already holds a ratio input when this call receives
                ' fields, while slot 3 is still Nothing.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(120, 60)
                ' 586 creates seven result rows against the six of 585; the extra one sits in slot
                ' 307, right after the Alpha row.
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The 870509 row is present in 586 to 588 only. It has option partner 314 and
                ' combo box 151.
                fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                ' Row 316 follows the 870509 row directly, so from here the row order is the same
                ' common tail that 585 ends with.
                fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3038, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                fields(290) = panel.AddReportHeader()
                panel.SetSize(120, 60)
                ' The options mirror this case's rows: six options against seven rows, one more
                ' option than 585 creates.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' The first combo group matches 585 exactly. The box tied to the 870509 row is
                ' added only in the second group.
                fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
                fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 140)
                ' Boxes 155 and 159 keep the same arguments in all five cases. The per-procedure
                ' boxes go between 159 and 160.
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' Combo box 151 passes 3016 here and in 588; 587 passes 3015 for the same
                ' text.
                fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                ' Box 160 closes 586 exactly as it closes 585.
                fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

            ' Procedure 587 has no heading 302 or list 14, and its Alpha input ends in 4180.
            ' Its slot 2 uses Ratio_GT1, and slot 5 takes help text 89550 instead of 89543.
            Case 587
                Dim item1, item2, item3, item4, item5, item6, joined As String

                caption = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim fields(lastIndex)
                ' The first AddPanel argument, 230, is the only value above the note that differs
                ' between 587 and 589. The summary and labels after it are identical in all five
                ' procedures.
                panel.AddPanel(230, 270, True)
                item1 = StringTable.GetResourceString(1063430)
                item4 = StringTable.GetResourceString(1059829)
                item5 = StringTable.GetResourceString(1059872)
                item6 = StringTable.GetResourceString(1059915)
                joined = item5 & StringTable.GetResourceString(39637) & item6 & StringTable.GetResourceString(39637) & item1
                fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(joined, ""), 160)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                fields(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                fields(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                fields(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Power input just above passes the same arguments in all five procedures. The
                ' Alpha input is the only one of the pair whose arguments vary.
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
                fields(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)
                fields(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                fields(320) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(305) = panel.AddHeading(StringTable.GetResourceString(824698))
                ' 587 uses the note shared by 586, 588 and 589, so within the ratio section only
                ' the ratio inputs below set 587 apart.
                fields(294) = panel.AddNote(StringTable.GetResourceString(1117661))
                ' Ratio_GT1 is the range type for slot 2 in this procedure only.
                fields(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(867905), 960, 4243)
                ' Help text 89550 here is the same resource that every Ratio_Alloc input uses. 589
                ' also passes it for slot 5.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4257)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                fields(144) = panel.AddBlankRow()
                panel.BeginUpdate()
                ' In 587 this call sees a Ratio_GT1 input in slot 2, where 586 has Ratio_GT0. The
                ' same slot number therefore carries a different range type into ParseFieldValues
                ' depending on the procedure.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(120, 60)
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Row 307 sits in the same place as in 586, directly after the Alpha row, and uses
                ' the same 870509 text.
                fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3038, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                ' From the report header on, 587 matches 586 call for call except for the fourth
                ' argument of combo box 151.
                fields(290) = panel.AddReportHeader()
                panel.SetSize(120, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' Option 314 repeats the text of row 307 and sits after the Alpha option, in the
                ' same relative place as its row.
                fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
                fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 140)
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' This is 3015, not the 3016 that 586 and 588 pass for the same text.
                fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3015, 1132)
                fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

            ' Procedure 588 matches 587 except for these points. Slot 2 uses Ratio_LT1 with
            ' texts 1115759 and 990384, slot 5 takes help text 89543 again, and combo box 151
            ' passes 3016.
            Case 588
                Dim item1, item2, item3, item4, item5, item6, joined As String

                caption = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim fields(lastIndex)
                ' Like 587, 588 leaves out heading 302 and list 14, so slots 302 and 14 are still
                ' Nothing when ParseFieldValues runs further down.
                panel.AddPanel(230, 270, True)
                item1 = StringTable.GetResourceString(1063430)
                item4 = StringTable.GetResourceString(1059829)
                item5 = StringTable.GetResourceString(1059872)
                item6 = StringTable.GetResourceString(1059915)
                joined = item5 & StringTable.GetResourceString(39637) & item6 & StringTable.GetResourceString(39637) & item1
                fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(joined, ""), 160)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                fields(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                fields(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                fields(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
                fields(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)
                fields(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                fields(320) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(305) = panel.AddHeading(StringTable.GetResourceString(824698))
                fields(294) = panel.AddNote(StringTable.GetResourceString(1117661))
                ' The Ratio_LT1 range type for slot 2 is specific to this procedure.
                fields(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(990384), 960, 4233)
                ' Slot 5 ends in 4257 here, the only last argument for slot 5 that two procedures
                ' share. The other cases pass 4242, 4254 and 4258.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4257)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                fields(144) = panel.AddBlankRow()
                panel.BeginUpdate()
                ' Here slot 2 holds a Ratio_LT1 input when ParseFieldValues receives the array,
                ' and slot 3 is still Nothing.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(120, 60)
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(307) = panel.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3038, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                fields(290) = panel.AddReportHeader()
                panel.SetSize(120, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(314) = panel.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
                fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 140)
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                ' As in every case, box 160 is the final call before End Select.
                fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

            ' Procedure 589 splits the ratio input into slots 2 and 3. It replaces the single
            ' 870509 row with two rows, 1073290 and 1073283, each in a list slot, an option
            ' slot and a combo slot. Its first panel argument is 200 and its button group
            ' argument is 3041.
            Case 589
                Dim item1, item2, item3, item4, item5, item6, joined As String

                caption = StringTable.GetResourceString(878039)
                lastIndex = 342
                ReDim fields(lastIndex)
                ' Up to the note, 589 repeats 587 call for call except for this first AddPanel
                ' argument.
                panel.AddPanel(200, 270, True)
                item1 = StringTable.GetResourceString(1063430)
                item4 = StringTable.GetResourceString(1059829)
                item5 = StringTable.GetResourceString(1059872)
                item6 = StringTable.GetResourceString(1059915)
                joined = item5 & StringTable.GetResourceString(39637) & item6 & StringTable.GetResourceString(39637) & item1
                fields(1) = panel.BuildSummary(1, 3006, panel.FormatList(joined, ""), 160)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                fields(303) = panel.AddHeading(StringTable.GetResourceString(277655))
                fields(304) = panel.AddHeading(StringTable.GetResourceString(247586))
                fields(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4180)
                fields(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                fields(313) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, joined, 325)
                fields(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                joined = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                fields(323) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, joined, 325)
                fields(320) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = panel.AddRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(305) = panel.AddHeading(StringTable.GetResourceString(824698))
                fields(294) = panel.AddNote(StringTable.GetResourceString(1117661))
                ' Slot 2 uses Ratio_GT1_RU and slot 3 uses Ratio_LT1_RL. 589 is the only
                ' procedure that writes slot 3.
                fields(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(9731), 960, 4186)
                ' Slot 3 passes 961. That is one above the 960 that slot 2 passes in every
                ' procedure that writes it, and two above the 959 of slot 5. Each ratio slot keeps
                ' its own fixed value across the cases.
                fields(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(320342), 961, 4187)
                ' Slot 5 ends in 4258, a value no other procedure passes, and takes help text
                ' 89550 as in 587.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89550), 959, 4258)
                panel.AddPanel(185, 60)
                fields(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                fields(144) = panel.AddBlankRow()
                panel.BeginUpdate()
                ' When 589 reaches this call, ratio slots 2, 3 and 5 are all set. 589 is the only
                ' case in which slot 3 is filled before ParseFieldValues runs.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()
                panel.SetSize(120, 60)
                ' 589 creates eight result rows, the most of the five: the six common rows plus
                ' 307 and 22 after the Alpha row.
                fields(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Text 1073290 takes list slot 307, option slot 314 and combo slot 151. Text
                ' 1073283 takes list slot 22, option slot 311 and combo slot 152.
                fields(307) = panel.AddListItem(StringTable.GetResourceString(1073290), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1073283), 5, 3361, 2331, 0, 0, 0)
                ' With two procedure-specific rows ahead of it, row 316 is the sixth row created
                ' here. It is the fifth in 586 to 588 and the fourth in 585.
                fields(316) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3041, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The report panel call is unchanged. The option list after it gains option 311,
                ' giving seven options against 589's eight rows.
                panel.AddPanel(170, 150, True)
                fields(290) = panel.AddReportHeader()
                panel.SetSize(120, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(314) = panel.AddListOption(StringTable.GetResourceString(1073290), 5, 3361, 2332, 0, 0, 0)
                ' Option 311 follows option 314 just as row 22 follows row 307, so the option
                ' order stays aligned with the row order.
                fields(311) = panel.AddListOption(StringTable.GetResourceString(1073283), 5, 3361, 2332, 0, 0, 0)
                fields(315) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' The first combo group is unchanged even here. Both combo boxes specific to 589
                ' belong to the second group after SetPosition.
                fields(150) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1003146), 3012, 1132)
                fields(336) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                fields(337) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                ' SetPosition is called with the same arguments in every case, whether the group
                ' after it holds three, four or five boxes.
                panel.SetPosition(300, 60, 140)
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' These two combo boxes take the slots that hold the single 870509 box in 586
                ' to 588. 589 adds 152 as a second box.
                fields(151) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 3009, 1132)
                ' Boxes 151, 152 and 160 pass 3009, 3010 and 3011, and box 150 in the first group
                ' passes 3012. Box 152 is written only in this procedure.
                fields(152) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 3010, 1132)
                ' 589 ends with the same box 160 as the other four procedures. That brings its
                ' total to eleven combo boxes, against nine in 585 and ten in 586 to 588.
                fields(160) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)
        End Select
    End Sub

End Module
