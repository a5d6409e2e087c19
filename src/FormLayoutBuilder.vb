' Builds the input form for one of several procedures by switching on a procedure number and
' making one call on a PanelContext for each control. Each matched case sets the caption, resizes
' the fields array to maxIndex and stores the string returned by every Add or Build call in a
' fixed slot of that array, so the caller reads controls back by slot number, not by the order
' they were created. The calls on the panel have to run in a set order: AddPanel starts each
' section, one control is added between an EndUpdate and the next BeginUpdate, and SaveCursor,
' RestoreCursor, PushState, PopState and SetSecondaryBase surround the two-group blocks. Helpers
' in PanelBuilder and LayoutBuilder5 receive the same array and panel partway through a case, so
' they can read or fill its slots and add to the same panel.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

''' <summary>
''' Holds the single layout routine; it keeps no state of its own, so everything it produces goes
''' back through the ByRef arguments and the panel object.
''' </summary>
Module FormLayoutBuilder
    ''' <summary>
    ''' All five parameters are ByRef. procedure is only read. A matched case replaces caption,
    ''' maxIndex and fields, and the caller sees the new values. panel is never reassigned here;
    ''' every control is added through it. Because fields is resized with ReDim and no Preserve,
    ''' whatever array the caller passed in is discarded as soon as a case matches.
    ''' </summary>
    Public Sub BuildControls(ByRef procedure As Integer, ByRef caption As String, ByRef maxIndex As Integer, ByRef fields() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Only the five procedure numbers listed have a layout. Any other value matches no case,
        ' so caption, maxIndex and fields come back exactly as passed and no control is added to
        ' the panel.
        Select Case procedure
            Case 440 'Mantel-Haenszel
                ' Every case below loads the same caption resource; the cases differ only in the
                ' controls they add.
                caption = StringTable.GetResourceString(878039)
                ' maxIndex is the highest usable slot. ReDim fields(306) gives 307 elements,
                ' indexes 0 through 306, and the page-length option below writes slot 306 itself.
                ' Using a slot above this value, or lowering maxIndex below the largest slot used,
                ' throws IndexOutOfRangeException.
                maxIndex = 306
                ' No assignment in this Sub writes slot 0. Slots that neither this case nor the
                ' helpers it calls fill stay Nothing after the ReDim.
                ReDim fields(maxIndex)
                ' The first AddPanel call of every case ends with True, and the later calls in a
                ' case leave it off. This case opens with 225 by 270; the other four cases open
                ' with 250 by 270.
                panel.AddPanel(225, 270, True)

                ' Slot numbers belong to each procedure. Here the summary goes to slot 1, while
                ' cases 443 to 473 put their summary in slot 186 and use slot 1 for a list item,
                ' so any code reading fields has to know which procedure built it.
                fields(1) = panel.BuildSummary(1, 2655, panel.FormatList(StringTable.GetResourceString(1075311), ""), 120)
                fields(304) = panel.AddLabel(StringTable.GetResourceString(177716))
                ' List control in slot 7 with an empty items string; the same pattern in cases 443
                ' and 446 goes to slot 5 with different ids.
                fields(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 4037, "", 110)
                fields(38) = panel.AddLabel(StringTable.GetResourceString(247586))
                fields(39) = panel.AddLabel(StringTable.GetResourceString(277655))
                fields(292) = panel.AddLabel(StringTable.GetResourceString(841678))

                ' The range boxes are created in the slot order 9, 8, 6, 30, 31, not numerically.
                ' The _RangeType argument picks the kind of each box. Moving a call changes the
                ' order of creation but not the slot it fills.
                fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The label resource used here is reused below by list item 32, list option 74 and
                ' combo 153.
                fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                fields(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                fields(6) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1027)
                fields(294) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Unlike the tool buttons in the other cases, this one is built from its button
                ' kind alone, with no position or id arguments.
                fields(144) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                fields(30) = panel.AddRangeBox(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1075352), StringTable.GetResourceString(841744), 346, 3901)
                ' Both boxes pass 444 and 3902 where the box above passes 346 and 3901, and each
                ' uses its own _RangeType.
                fields(31) = panel.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1075395), StringTable.GetResourceString(867905), 444, 3902)


                ' Second section, sized 90 by 60. The label, check box and numbered check box
                ' below are added to it before EndUpdate.
                panel.AddPanel(90, 60)
                fields(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                ' The check box takes 1 and 1032 after its text; the other cases pass 1 or 0 and
                ' 226 for their first two check boxes.
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 equals the slot that AddStandardOption fills two lines down.
                fields(28) = panel.AddNumberedCheckBox(46)
                ' AddStandardOption is the only control added between this EndUpdate and the next
                ' BeginUpdate, so it is created outside that pair. The other four cases follow the
                ' same pattern with the combo in slot 175.
                panel.EndUpdate()
                fields(46) = panel.AddStandardOption()

                ' ParseFieldValues runs right after BeginUpdate and is given the array as filled
                ' so far. Slots set above already hold their control strings, while slots 161, 90,
                ' 306, 47, 300 and every slot assigned further down are still Nothing when it is
                ' called, so moving the call changes what it sees.
                panel.BeginUpdate()
                '------------------------------------------------------------------------------------
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fields, panel)
                '------------------------------------------------------------------------------------
                fields(161) = panel.AddFirstCheckBox()
                ' Slots 161, 90, 306 and 47 are filled in the order first, third, page length,
                ' second. Only this case puts the page-length option in 306; the others use 210,
                ' which is also their maxIndex.
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddPageLengthOption() 'page length
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddTabOrderOption() 'tab order

                ' These seven list items all pass 5, 3361 and 2331 with indent, second value and
                ' width set to zero. The other cases pass a nonzero indent and width here instead.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, 0, 0, 0)
                fields(29) = panel.AddListItem(StringTable.GetResourceString(1075464), 5, 3361, 2331, 0, 0, 0)
                fields(160) = panel.AddListItem(StringTable.GetResourceString(934952), 5, 3361, 2331, 0, 0, 0)

                ' The texts for slots 32 to 34 start with the resource of the Alpha range box,
                ' just as slot 20 above starts with the resource of the Power range box.
                fields(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(33) = panel.AddListItem(StringTable.GetResourceString(1075479), 5, 3361, 2331, 0, 0, 0)
                fields(34) = panel.AddListItem(StringTable.GetResourceString(1075486), 5, 3361, 2331, 0, 0, 0)

                ' The Prep label and its text box, with 1034, 510, 0, 80 after the empty default;
                ' every case repeats these values.
                fields(301) = panel.AddLabel(StringTable.GetResourceString(846160)) 'Prep
                fields(13) = panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' AddSmallButtons receives the array and the panel, so it can fill slots as well
                ' as add controls. Its first argument is 2656 here and 2704, 2807 or 2809 in the
                ' other cases; its last is 150 here and 170 elsewhere.
                PanelBuilder.AddSmallButtons(2656, fields, panel, 150)
                ' Third section, sized 170 by 140, and the spacer in slot 18 is the first control
                ' added to it.
                panel.AddPanel(170, 140)
                fields(18) = panel.AddSpacer() 'space

                ' SetSize is called twice with the same first value: 120 by 60 before the four
                ' list options, then 120 by 140 before the six combo boxes. The size in force is
                ' whichever call ran last.
                panel.SetSize(120, 60)
                ' List options pass 2332 where the list items passed 2331; otherwise the arguments
                ' match. Their texts reuse the resources of list items 20, 32, 26 and 160.
                fields(73) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(74) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(75) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, 0, 0, 0)
                fields(76) = panel.AddListOption(StringTable.GetResourceString(934952), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' SaveCursor comes after the option label; in this case no RestoreCursor follows,
                ' and the combo boxes are added straight after the second SetSize.
                panel.SaveCursor()
                panel.SetSize(120, 140)
                ' Each combo gets a label resource and a second resource. For slots 158, 155, 153
                ' and 159 that second resource is the one used by the Power box, the N_GE3 box,
                ' the Alpha box and list item 160.
                fields(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1075493), StringTable.GetResourceString(846552))
                fields(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                fields(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                fields(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                fields(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1075528), StringTable.GetResourceString(1075553))
                fields(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1075586), StringTable.GetResourceString(934952))

            ' Cases 443 and 446 fill the same set of slots with maxIndex 210. They differ only in
            ' a few arguments: the -4 passed to AddPanel, the summary id and width, the label and
            ' id of slot 126, the two column widths, the text of list item 19 and the id of combo
            ' 157. Edits to the shared parts have to be made in both.
            Case 443
                caption = StringTable.GetResourceString(878039)
                maxIndex = 210
                ' ReDim fields(210) gives indexes 0 to 210; the page-length option below writes
                ' 210, the top slot.
                ReDim fields(maxIndex)
                ' Only this case passes an extra -4 before the True flag. The size, 250 by 270,
                ' matches cases 446 to 473.
                panel.AddPanel(250, 270, -4, True)
                Dim summaryText As String = panel.FormatList(StringTable.GetResourceString(1075611), "")
                ' Summary in slot 186 with 2701 and 180. Case 446 builds the same summary text but
                ' passes 2736 and 150.
                fields(186) = panel.BuildSummary(1, 2701, summaryText, 180)
                fields(4) = panel.AddLabel(StringTable.GetResourceString(177716))
                ' List control in slot 5 with an empty items string, preceded by its label in slot
                ' 4; cases 470 and 473 have neither.
                fields(5) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110)
                fields(139) = panel.AddLabel(StringTable.GetResourceString(841678))
                fields(165) = panel.AddLabel(StringTable.GetResourceString(247586))
                fields(31) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(32) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                ' toolTop, 95, is first passed on at the LayoutBuilder5 calls below, together with
                ' toolLeft.
                Dim toolTop As Integer = 95
                fields(30) = panel.AddLabel(StringTable.GetResourceString(1075670))
                fields(34) = panel.AddLabel(StringTable.GetResourceString(1075761))
                ' Both boxes pass 1897 as their first id and are told apart by their second id
                ' (3550, 3908) and their _RangeType: NGroup_GT1 for slot 9 and
                ' Pcnt_GT0_LT100_Middle for slot 69.
                fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                fields(69) = panel.AddRangeBox(Pass2023.Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)
                ' toolLeft, 614, is used by the input-spreadsheet button below and then passed to
                ' both LayoutBuilder5 routines.
                Dim toolLeft As Integer = 614
                fields(35) = panel.AddLabel(StringTable.GetResourceString(1075871))
                ' The input-spreadsheet button in slot 111 receives toolLeft and 3909; cases 470
                ' and 473 build it with the same arguments.
                fields(111) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                Dim listItems As String = panel.FormatList(StringTable.GetResourceString(1075924), "")
                ' The items string built on the line above is passed to this list control, unlike
                ' the list control in slot 5, which gets an empty string. 280 is its last
                ' argument.
                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, listItems, 280)
                ' Integer range box in slot 74, followed by an empty string and three zeros. The
                ' same call appears in cases 446, 470 and 473.
                fields(74) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                ' Combo in slot 6 with 2667 and 3913, an empty string and 270; cases 446, 470 and
                ' 473 repeat it unchanged.
                fields(6) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                ' Multi-line text box in slot 114 whose second resource is the same one passed to
                ' every multi-line box in these cases; only its first resource and id change
                ' between them.
                fields(114) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1076205), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                fields(160) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Both StdDevRange boxes share the second resource 21503 and take ids 3915 (slot
                ' 126) and 3914 (slot 44). Case 446 gives slot 126 a different label and id 3951.
                fields(126) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1076266), StringTable.GetResourceString(21503), 736, 3915, "", 0, 0, 0)
                fields(44) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3914, "", 0, 0, 0)
                ' Both LayoutBuilder5 routines receive the array, the panel and the pair 614, 95,
                ' with BuildSummaryControls called first. They run after slot 44 is set and before
                ' the next AddPanel, so any slots they fill come after everything assigned above.
                LayoutBuilder5.BuildSummaryControls(fields, panel, toolLeft, toolTop)
                LayoutBuilder5.PopulateMainButtons(fields, panel, toolLeft, toolTop)
                ' Second section, sized 150 by 285, holding the option label, three check boxes
                ' and, after EndUpdate, the combo in slot 175.
                panel.AddPanel(150, 285)
                fields(185) = panel.AddLabel(StringTable.GetResourceString(845779))
                fields(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                fields(183) = panel.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                ' This check box adds a fourth argument, a FormatList result, after 1 and 1483;
                ' the two above it differ only in their first value, 1 or 0.
                fields(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                ' The combo in slot 175 has an empty label and passes 60, 205, 1 at the end. It is
                ' the single control added between EndUpdate and BeginUpdate.
                fields(175) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()
                ' The first, third and second check boxes and the page-length option fill slots
                ' 180, 90, 181 and 210 in that order.
                fields(180) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(210) = panel.AddPageLengthOption() 'page length
                fields(181) = panel.AddSecondCheckBox()
                ' The widths feed the two groups of list items and list options below: 60 for the
                ' first group, 50 for the second, with itemIndent 60 for both.
                Dim firstWidth As Integer = 60
                Dim secondWidth As Integer = 50
                Dim itemIndent As Integer = 60
                fields(140) = panel.AddTabOrderOption() 'tab order
                ' SaveCursor here and RestoreCursor below surround the first group of five list
                ' items. The second group of four is added after RestoreCursor, with
                ' SetSecondaryBase(210) in force.
                panel.SaveCursor()
                ' Slots 11, 13, 18, 16 and 10 make up the first group; each passes itemIndent and
                ' firstWidth.
                fields(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(18) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(16) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(10) = panel.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemIndent, 0, firstWidth)
                ' PushState(True) and PopState(True) wrap the second group of list items (slots
                ' 14, 19, 1, 3). Afterwards SetSecondaryBase(0) sets the base back to 0 before the
                ' Prep label.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Each item in this group passes secondWidth, 50 here, where the first group
                ' passed firstWidth, 60.
                fields(14) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(3) = panel.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemIndent, 0, secondWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                fields(147) = panel.AddLabel(StringTable.GetResourceString(846160)) 'Prep
                fields(163) = panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' AddSmallButtons gets 2704 and 170, the same values as in case 446.
                PanelBuilder.AddSmallButtons(2704, fields, panel, 170)
                ' Third section, sized 100 by 140, starting with the spacer in slot 89.
                panel.AddPanel(100, 140)
                fields(89) = panel.AddSpacer() 'space
                ' The list options repeat the two-group pattern: three options after SaveCursor
                ' with firstWidth, then RestoreCursor and SetSecondaryBase(210) for four with
                ' secondWidth. Here no PushState or PopState surrounds the second group.
                panel.SaveCursor()
                ' Option texts reuse those of list items 11, 13 and 16, so the option slots (8,
                ' 21, 84) mirror those rows.
                fields(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(84) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, itemIndent, 0, firstWidth)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Slots 86, 20, 85 and 77 reuse the texts of list items 14, 19, 1 and 3 and pass
                ' secondWidth.
                fields(86) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(77) = panel.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemIndent, 0, secondWidth)
                ' Base back to 0 before the combo label and the next SaveCursor.
                panel.SetSecondaryBase(0)
                fields(109) = panel.AddLabel(StringTable.GetResourceString(1045667))
                ' SaveCursor marks the start of the first combo group of seven (slots 154, 162,
                ' 155, 170, 156, 167, 157). RestoreCursor below returns to it for the second
                ' group.
                panel.SaveCursor()
                ' Every combo in both groups passes 1132 as its last argument; only the two
                ' resources and the id before it change.
                fields(154) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(162) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                fields(170) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132)
                fields(156) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                fields(167) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048295), StringTable.GetResourceString(1048295), 2709, 1132)
                ' The second combo group runs under PushState, with base 330 and SetWidth(110),
                ' and fills slots 158, 159, 169, 161, 168, 171 and 166.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(330)
                panel.SetWidth(110)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                ' Slots 169 and 161 share both their second resource and their id, 2706, and
                ' differ only in their label.
                fields(169) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                fields(161) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                fields(168) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                fields(171) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                fields(166) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                ' PopState pairs with the PushState above, and the base is set back to 0 as the
                ' case ends.
                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Same slot map as case 443; compared with it, this case differs only where noted on
            ' the lines below.
            Case 446
                caption = StringTable.GetResourceString(878039)
                maxIndex = 210
                ReDim fields(maxIndex)
                ' No -4 argument here, unlike case 443.
                panel.AddPanel(250, 270, True)
                Dim summaryText As String = panel.FormatList(StringTable.GetResourceString(1075611), "")
                ' Summary id 2736 and width 150, where case 443 passes 2701 and 180.
                fields(186) = panel.BuildSummary(1, 2736, summaryText, 150)
                fields(4) = panel.AddLabel(StringTable.GetResourceString(177716))
                fields(5) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110)
                fields(139) = panel.AddLabel(StringTable.GetResourceString(841678))
                fields(165) = panel.AddLabel(StringTable.GetResourceString(247586))
                fields(31) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(32) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                Dim toolTop As Integer = 95
                fields(30) = panel.AddLabel(StringTable.GetResourceString(1075670))
                fields(34) = panel.AddLabel(StringTable.GetResourceString(1075761))
                fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
                fields(69) = panel.AddRangeBox(Pass2023.Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)
                Dim toolLeft As Integer = 614
                fields(35) = panel.AddLabel(StringTable.GetResourceString(1075871))
                fields(111) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                Dim listItems As String = panel.FormatList(StringTable.GetResourceString(1075924), "")
                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, listItems, 280)
                fields(74) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                fields(6) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                fields(114) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1076205), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                fields(160) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Slot 126 gets label resource 1076598 and id 3951, where case 443 uses 1076266
                ' and 3915.
                fields(126) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(1076598), StringTable.GetResourceString(21503), 736, 3951, "", 0, 0, 0)
                fields(44) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3914, "", 0, 0, 0)
                LayoutBuilder5.BuildSummaryControls(fields, panel, toolLeft, toolTop)
                LayoutBuilder5.PopulateMainButtons(fields, panel, toolLeft, toolTop)
                panel.AddPanel(150, 285)
                fields(185) = panel.AddLabel(StringTable.GetResourceString(845779))
                fields(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                fields(183) = panel.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                fields(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                fields(175) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()
                fields(180) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(210) = panel.AddPageLengthOption() 'page length
                fields(181) = panel.AddSecondCheckBox()
                ' Widths of 65 and 55 instead of the 60 and 50 used in case 443; itemIndent stays
                ' 60.
                Dim firstWidth As Integer = 65
                Dim secondWidth As Integer = 55
                Dim itemIndent As Integer = 60
                fields(140) = panel.AddTabOrderOption() 'tab order
                panel.SaveCursor()
                fields(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(18) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(16) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(10) = panel.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemIndent, 0, firstWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                fields(14) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, itemIndent, 0, secondWidth)
                ' List item 19 gets resource 1076657 here, while its matching list option in slot
                ' 20 still uses 903577, as in case 443.
                fields(19) = panel.AddListItem(StringTable.GetResourceString(1076657), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(3) = panel.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemIndent, 0, secondWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                fields(147) = panel.AddLabel(StringTable.GetResourceString(846160)) 'Prep
                fields(163) = panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Small buttons with 2704 and 170, identical to case 443.
                PanelBuilder.AddSmallButtons(2704, fields, panel, 170)
                panel.AddPanel(100, 140)
                fields(89) = panel.AddSpacer() 'space
                panel.SaveCursor()
                fields(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(84) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, itemIndent, 0, firstWidth)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                fields(86) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemIndent, 0, secondWidth)
                fields(77) = panel.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemIndent, 0, secondWidth)
                panel.SetSecondaryBase(0)
                fields(109) = panel.AddLabel(StringTable.GetResourceString(1045667))
                panel.SaveCursor()
                fields(154) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(162) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132)
                fields(170) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132)
                fields(156) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                fields(167) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                ' Combo 157 passes id 2735, where case 443 passes 2709.
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048295), StringTable.GetResourceString(1048295), 2735, 1132)
                panel.PushState(True)
                panel.RestoreCursor()
                ' Second combo column with base 330 and width 110, as in cases 443 and 473.
                panel.SetSecondaryBase(330)
                panel.SetWidth(110)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                fields(169) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                fields(161) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                fields(168) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                fields(171) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                fields(166) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Cases 470 and 473 build on the 443/446 layout with the same 210 slot range. They
            ' leave out slots 4, 5, 9, 69 and 126 and add design controls in slots 38 to 58, a
            ' sub-label in 112 and extra input-spreadsheet buttons in 115 and 116.
            Case 470
                caption = StringTable.GetResourceString(878039)
                maxIndex = 210
                ReDim fields(maxIndex)
                panel.AddPanel(250, 270, True)
                ' Both this case and 473 build their summary from resource 1076668 and pass 2717
                ' and 150.
                Dim summaryText As String = panel.FormatList(StringTable.GetResourceString(1076668), "")
                fields(186) = panel.BuildSummary(1, 2717, summaryText, 150)
                fields(139) = panel.AddLabel(StringTable.GetResourceString(841678))
                fields(165) = panel.AddLabel(StringTable.GetResourceString(247586))
                fields(31) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(32) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                ' toolLeft and toolTop are declared together here, before the first tool button
                ' uses toolLeft.
                Dim toolLeft As Integer = 614
                Dim toolTop As Integer = 95
                fields(30) = panel.AddLabel(StringTable.GetResourceString(1076713))
                fields(34) = panel.AddLabel(StringTable.GetResourceString(1076778))
                ' Slots 115, 116 and, further down, 111 are built with identical arguments,
                ' InputSpreadsheet, toolLeft and 3909; only the slot number tells them apart for
                ' the caller.
                fields(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                fields(116) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                ' This combo passes 100 right after its id, 3964, a shorter argument list than the
                ' other combos in this block. Case 473 passes 3965 here.
                fields(38) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                Dim designListItems As String = panel.FormatList(StringTable.GetResourceString(1076811), "")
                ' The design list in slot 39 takes its items from the FormatList call above with
                ' 2802, 3966 and 220. Slot 56 below has the same label, 2803 and 3971, and 250.
                fields(39) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2802, 3966, designListItems, 220)
                fields(41) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076981), StringTable.GetResourceString(315979), 2747, 3977, "", 270, 0, 0)
                fields(42) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3968, "", 270, 0, 0)
                ' Slots 40 and 49 are both NGroup_GT1 boxes with 1897 and resource 9737, told
                ' apart only by label and id (3967, 3969).
                fields(40) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077101), StringTable.GetResourceString(9737), 1897, 3967)
                fields(49) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077154), StringTable.GetResourceString(9737), 1897, 3969)
                ' Multi-line text box in slot 43 with id 3970; slots 58 and 48 below follow the
                ' same pattern with 3973 and 3976.
                fields(43) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077217), StringTable.GetResourceString(322374), 3970, 0, 0, 0)
                Dim secondListItems As String = panel.FormatList(StringTable.GetResourceString(1077250), "")
                fields(56) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2803, 3971, secondListItems, 250)
                fields(57) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3972, "", 270, 0, 0)
                fields(58) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3973, 0, 0, 0)
                ' From this label down to slot 160 the block repeats the 443/446 sequence except
                ' for the text of slot 114.
                fields(35) = panel.AddLabel(StringTable.GetResourceString(1075871))
                fields(111) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                Dim listItems As String = panel.FormatList(StringTable.GetResourceString(1075924), "")
                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, listItems, 280)
                fields(74) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                fields(6) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                fields(114) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077451), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                fields(160) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Sub-label in slot 112, only in cases 470 and 473, placed just before the extra
                ' tool button.
                fields(112) = panel.AddSubLabel(StringTable.GetResourceString(1077508))
                ' The position is toolLeft - 11, so 614 - 11 = 603, and the id is 3353 instead of
                ' the 3909 used by the other input-spreadsheet buttons.
                fields(47) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft - 11, 3353)
                Dim optionListItems As String = panel.FormatList(StringTable.GetResourceString(1077656), "")
                ' The items for slot 45 come straight from resource 1077696. The call ends with
                ' 220, 0, 0; case 473 passes 240.
                fields(45) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1077663), 0, 2700, 3974, StringTable.GetResourceString(1077696), 220, 0, 0)
                fields(46) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077711), StringTable.GetResourceString(170700), 2747, 3975, "", 270, 0, 0)
                fields(48) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077744), StringTable.GetResourceString(322374), 3976, 0, 0, 0)
                fields(44) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3914, "", 0, 0, 0)
                ' As in cases 443 and 446, the two LayoutBuilder5 routines run after slot 44 and
                ' before the second section.
                LayoutBuilder5.BuildSummaryControls(fields, panel, toolLeft, toolTop)
                LayoutBuilder5.PopulateMainButtons(fields, panel, toolLeft, toolTop)
                panel.AddPanel(150, 285)
                fields(185) = panel.AddLabel(StringTable.GetResourceString(845779))
                fields(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                fields(183) = panel.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                fields(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                fields(175) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()
                fields(180) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(210) = panel.AddPageLengthOption() 'page length
                fields(181) = panel.AddSecondCheckBox()
                ' The list items below use 65 and 55. firstWidth is raised to 80 before the list
                ' options, so in this case items and options end up with different first widths.
                Dim firstWidth As Integer = 65
                Dim secondWidth As Integer = 55
                Dim itemIndent As Integer = 60
                fields(140) = panel.AddTabOrderOption() 'tab order
                panel.SaveCursor()
                fields(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemIndent, 0, firstWidth)
                ' Slots 18 and 16 use resources 1077809 and 1077816 here, where cases 443 and 446
                ' use 14668 and 842028.
                fields(18) = panel.AddListItem(StringTable.GetResourceString(1077809), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(16) = panel.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(10) = panel.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemIndent, 0, firstWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' List item 14 uses resource 1077823 here; case 473 uses 1078164 and cases 443/446
                ' use 920682.
                fields(14) = panel.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(3) = panel.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemIndent, 0, secondWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                fields(147) = panel.AddLabel(StringTable.GetResourceString(846160)) 'Prep
                fields(163) = panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Small-button id 2807 for this case, 2809 for case 473.
                PanelBuilder.AddSmallButtons(2807, fields, panel, 170)
                ' Third section, sized 100 by 140; case 473 passes 80 by 140.
                panel.AddPanel(100, 140)
                fields(89) = panel.AddSpacer() 'space
                panel.SaveCursor()
                ' For example, the list items above passed firstWidth 65, and the six options
                ' below pass 80. secondWidth is set to 55, the value it already held, and none of
                ' the options passes it.
                firstWidth = 80
                secondWidth = 55
                ' All six options form one group after SaveCursor, with no RestoreCursor or
                ' SetSecondaryBase(210) between them. Slot 87 appears here in place of slots 84
                ' and 86 from cases 443 and 446.
                fields(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(87) = panel.AddListOption(StringTable.GetResourceString(877458), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(77) = panel.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemIndent, 0, firstWidth)
                ' Base set to 0 after the options, before the combo label.
                panel.SetSecondaryBase(0)
                fields(109) = panel.AddLabel(StringTable.GetResourceString(1045667))
                ' Only this case calls SetWidth(80) before the first combo group; the second group
                ' switches to 110 as in the other cases.
                panel.SetWidth(80)
                panel.SaveCursor()
                fields(154) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(162) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Slots 155 and 170 get new texts and ids (2804, 2806). Slot 172 is inserted
                ' between them with the two resources that slot 155 has in cases 443 and 446, but
                ' with id 2814.
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1077830), 2804, 1132)
                fields(172) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2814, 1132)
                fields(170) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077816), StringTable.GetResourceString(1077843), 2806, 1132)
                fields(156) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                fields(167) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                ' Combo 157 uses resources 1077856 and 1077861 with id 2805.
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077856), StringTable.GetResourceString(1077861), 2805, 1132)
                panel.PushState(True)
                panel.RestoreCursor()
                ' The second combo group uses base 300 here, where cases 443, 446 and 473 use 330.
                panel.SetSecondaryBase(300)
                panel.SetWidth(110)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                fields(169) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                fields(161) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                fields(168) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                fields(171) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                fields(166) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                ' PopState closes the PushState opened before the second combo group; the base is
                ' then set back to 0.
                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Same slots as case 470. The differences are id 3965 for slot 38, new texts and ids
            ' for slots 112, 45, 46 and 48, widths 80 and 55 from the start, the text of item 14,
            ' small-button id 2809, an 80-wide third section, no SetWidth(80), new texts for
            ' combos 155, 170 and 157, and base 330.
            Case 473
                caption = StringTable.GetResourceString(878039)
                maxIndex = 210
                ReDim fields(maxIndex)
                panel.AddPanel(250, 270, True)
                Dim summaryText As String = panel.FormatList(StringTable.GetResourceString(1076668), "")
                fields(186) = panel.BuildSummary(1, 2717, summaryText, 150)
                fields(139) = panel.AddLabel(StringTable.GetResourceString(841678))
                fields(165) = panel.AddLabel(StringTable.GetResourceString(247586))
                fields(31) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(32) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907)
                Dim toolLeft As Integer = 614
                Dim toolTop As Integer = 95
                fields(30) = panel.AddLabel(StringTable.GetResourceString(1076713))
                fields(34) = panel.AddLabel(StringTable.GetResourceString(1076778))
                fields(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                fields(116) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                ' Id 3965 here, where case 470 passes 3964.
                fields(38) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3965, 100)
                Dim designListItems As String = panel.FormatList(StringTable.GetResourceString(1076811), "")
                fields(39) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2802, 3966, designListItems, 220)
                fields(41) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076981), StringTable.GetResourceString(315979), 2747, 3977, "", 270, 0, 0)
                fields(42) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3968, "", 270, 0, 0)
                fields(40) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077101), StringTable.GetResourceString(9737), 1897, 3967)
                fields(49) = panel.AddRangeBox(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077154), StringTable.GetResourceString(9737), 1897, 3969)
                fields(43) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077217), StringTable.GetResourceString(322374), 3970, 0, 0, 0)
                Dim secondListItems As String = panel.FormatList(StringTable.GetResourceString(1077250), "")
                fields(56) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2803, 3971, secondListItems, 250)
                fields(57) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3972, "", 270, 0, 0)
                fields(58) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3973, 0, 0, 0)
                fields(35) = panel.AddLabel(StringTable.GetResourceString(1075871))
                fields(111) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft, 3909)
                Dim listItems As String = panel.FormatList(StringTable.GetResourceString(1075924), "")
                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, listItems, 280)
                fields(74) = panel.AddRangeBox(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911, "", 0, 0, 0)
                fields(6) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270, 0, 0)
                fields(114) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077451), StringTable.GetResourceString(322374), 3912, 0, 0, 0)
                fields(160) = panel.AddLabel(StringTable.GetResourceString(824698))
                fields(112) = panel.AddSubLabel(StringTable.GetResourceString(1077874))
                fields(47) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolLeft - 11, 3353)
                Dim optionListItems As String = panel.FormatList(StringTable.GetResourceString(1077656), "")
                ' Slot 45 takes 2808, 3978 and 240, and slots 46 and 48 below take 3979 and 3980,
                ' so this block differs from case 470 in every id.
                fields(45) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1077989), 0, 2808, 3978, StringTable.GetResourceString(1077696), 240, 0, 0)
                fields(46) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078022), StringTable.GetResourceString(170700), 2747, 3979, "", 270, 0, 0)
                fields(48) = panel.AddTextBox(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1078099), StringTable.GetResourceString(322374), 3980, 0, 0, 0)
                fields(44) = panel.AddRangeBox(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 3914, "", 0, 0, 0)
                LayoutBuilder5.BuildSummaryControls(fields, panel, toolLeft, toolTop)
                LayoutBuilder5.PopulateMainButtons(fields, panel, toolLeft, toolTop)
                panel.AddPanel(150, 285)
                fields(185) = panel.AddLabel(StringTable.GetResourceString(845779))
                fields(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                fields(183) = panel.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226)
                fields(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))
                panel.EndUpdate()
                fields(175) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()
                fields(180) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(210) = panel.AddPageLengthOption() 'page length
                fields(181) = panel.AddSecondCheckBox()
                ' firstWidth is 80 from the start here, so list items and list options both pass
                ' 80, whereas case 470 gives its items 65.
                Dim firstWidth As Integer = 80
                Dim secondWidth As Integer = 55
                Dim itemIndent As Integer = 60
                fields(140) = panel.AddTabOrderOption() 'tab order
                panel.SaveCursor()
                fields(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(18) = panel.AddListItem(StringTable.GetResourceString(1077809), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(16) = panel.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, itemIndent, 0, firstWidth)
                fields(10) = panel.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemIndent, 0, firstWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Item 14 gets resource 1078164; the other three items in this group match case
                ' 470.
                fields(14) = panel.AddListItem(StringTable.GetResourceString(1078164), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemIndent, 0, secondWidth)
                fields(3) = panel.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemIndent, 0, secondWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                fields(147) = panel.AddLabel(StringTable.GetResourceString(846160)) 'Prep
                fields(163) = panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Small-button id 2809 with 170.
                PanelBuilder.AddSmallButtons(2809, fields, panel, 170)
                ' Third section, sized 80 by 140, narrower than the 100 used by cases 443 to 470.
                panel.AddPanel(80, 140)
                fields(89) = panel.AddSpacer() 'space
                panel.SaveCursor()
                ' The same six option slots as case 470 (8, 21, 87, 20, 85, 77), all passing
                ' firstWidth, 80.
                fields(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(87) = panel.AddListOption(StringTable.GetResourceString(877458), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemIndent, 0, firstWidth)
                fields(77) = panel.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemIndent, 0, firstWidth)
                panel.SetSecondaryBase(0)
                ' Unlike case 470, no SetWidth(80) precedes SaveCursor here.
                fields(109) = panel.AddLabel(StringTable.GetResourceString(1045667))
                panel.SaveCursor()
                fields(154) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(162) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Slots 155 and 170 keep the ids and second resources from case 470 but take new
                ' labels, 1078171 and 1078186.
                fields(155) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078171), StringTable.GetResourceString(1077830), 2804, 1132)
                fields(172) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2814, 1132)
                fields(170) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 2806, 1132)
                fields(156) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                fields(167) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132)
                ' Combo 157 uses resource 1078201 for both its texts, with id 2810.
                fields(157) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078201), StringTable.GetResourceString(1078201), 2810, 1132)
                panel.PushState(True)
                panel.RestoreCursor()
                ' Base 330 for the second combo group, matching cases 443 and 446 rather than case
                ' 470.
                panel.SetSecondaryBase(330)
                panel.SetWidth(110)
                fields(158) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                fields(159) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                fields(169) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
                fields(161) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
                fields(168) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
                fields(171) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
                fields(166) = panel.AddComboControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
                panel.PopState(True)
                ' Each case that sets a secondary base ends by setting it back to 0.
                panel.SetSecondaryBase(0)

        End Select
    End Sub
End Module
