' Fills in a form layout for one of several related procedures, chosen by the pass number, by
' making a long fixed sequence of calls on a PanelBuilder.PanelContext. Each branch sets the
' caption, sizes the TP string array and stores the string returned by each builder call at a
' fixed slot, so slot numbers link each control to whatever later reads TP. Partway through, TP
' and the context are handed to PanelBuilder.ParseFieldValues, which gets only the slots filled
' before it. Paired calls such as SaveCursor/RestoreCursor, EndUpdate/BeginUpdate and
' PushState/PopState bracket groups of controls, so call order matters.
Imports Pass2023
Imports Pass2023.Enums
''' <summary>
''' Has a single public procedure and no fields, so nothing carries over between calls; every result
''' leaves through the ByRef arguments or through calls made on the context.
''' </summary>
Module PageLayouts

    ''' <summary>
    ''' pass chooses the branch; caption, nCommands and TP are written only by the branch that
    ''' matches. A value with no Case, such as 617 or 618, falls through the Select, so the caller's
    ''' caption, nCommands and TP come back exactly as passed in and p receives no calls. TP has to
    ''' be ByRef because each branch replaces it with ReDim, and the new array must reach the
    ''' caller.
    ''' </summary>
    Public Sub BuildPageLayout(ByRef pass As Integer, ByRef caption As String, ByRef nCommands As Integer, ByRef TP As String(), ByRef p As PanelBuilder.PanelContext)
        ' Branches 610 to 616 follow one template and 619 follows another. Each branch spells out
        ' its whole layout rather than sharing code, so a change to a control common to several
        ' cases has to be made in every branch that contains it.
        Select Case pass
            ' Case 610 is the reference for 611 and 612. Those two differ from it only in these
            ' ways: they omit the header and selector at TP(302) and TP(14); they change the
            ' validation and constants of TP(2) and TP(5); and they give different unit labels to
            ' TP(7), TP(30) and TP(31).
            Case 610
                ' Every branch, 619 included, takes its caption from the same resource entry, so
                ' the caption alone does not tell the cases apart.
                caption = StringTable.GetResourceString(878039)
                ' nCommands fixes the upper bound of TP. With 342, ReDim gives indices 0 to 342,
                ' which is 343 slots. The highest slot this branch writes is TP(342), the fourth
                ' of the five check boxes further down, so a smaller value would make that
                ' assignment throw IndexOutOfRangeException. Any new slot must stay within this
                ' bound, or nCommands must grow with it.
                nCommands = 342
                ' ReDim without Preserve throws away the array the caller passed and creates a
                ' fresh one, so every slot starts as Nothing. Slot 0 and every index this branch
                ' does not assign are still Nothing when the procedure returns.
                ReDim TP(nCommands)
                ' Opens the first panel. Only the first argument varies between branches: 235 for
                ' 610 to 612, 210 for 613 and 614, 230 for 615, 212 for 616 and 188 for 619. The
                ' 270 and the True flag stay the same, except that 619 keeps 270 too.
                p.AddPanel(235, 270, True)
                Dim f1 As String = StringTable.GetResourceString(1116519)
                Dim f2 As String = StringTable.GetResourceString(1116546)
                ' The summary list is built by placing resource entry 39637 between items, the
                ' same joiner used for every joined list in this procedure. Two items give item
                ' one, joiner, item two; four items take three joiners and five take four. Cases
                ' 613 to 616 join a different pair of entries at this point.
                Dim f As String = f1 & StringTable.GetResourceString(39637) & f2
                ' BuildSummary receives the joined list after FormatList has processed it with an
                ' empty second argument, together with the constants 1, 3006 and 160. Its returned
                ' string goes to TP(1), the slot every branch uses for the summary. Case 619 calls
                ' a five-argument form instead.
                TP(1) = p.BuildSummary(1, 3006, p.FormatList(f, ""), 160)
                ' The two labels share 540 as their second argument and differ in the third, -3
                ' and 17. Cases 610 to 616 repeat this pair with identical arguments, while 619
                ' keeps only TP(88), with other text and values.
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
                ' The header at TP(302) and the selector at TP(14) exist only in 610, 613 and 614;
                ' in 611, 612, 615 and 616 both slots stay Nothing. The selector's fourth and
                ' fifth arguments change per case: 3053 and 4269 here, 3051 and 4264 in 613, and
                ' 3042 and 4246 in 614.
                TP(302) = p.AddHeader(StringTable.GetResourceString(977105))
                ' An empty string is passed where the later selectors pass a joined item list, and
                ' 240 where they pass 340.
                TP(14) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3053, 4269, "", 240)
                ' TP(303) is present in 610 to 612 but absent from 613 to 616. Those branches go
                ' straight from TP(14), or from the summary labels, to TP(304).
                TP(303) = p.AddHeader(StringTable.GetResourceString(277655))
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                ' The Power and Alpha inputs take TP(9) and TP(8), with the same labels and the
                ' constants 1286/2747 and 311/4199, in all of 610 to 616. Case 619 puts the same
                ' two validations at TP(4) and TP(3) and ends them with 2751 and 1029, so the slot
                ' holding a given control can differ between branches.
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                ' f is reused here. The two-item summary list it held has already been passed to
                ' BuildSummary, so overwriting it does not change the summary. It now holds four
                ' entries with three joiners between them, for example p1, joiner, p2, joiner, p3,
                ' joiner, p4, and it feeds only the selector that follows.
                f = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4
                ' The selector at TP(313) offers that four-entry list. The six range inputs after
                ' it, TP(6), TP(317), TP(117), TP(118), TP(329) and TP(330), belong to this block,
                ' and within it each input's last argument is distinct: 4203, 4210, 4205, 4204,
                ' 4208 and 4209.
                TP(313) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, f, 340)
                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
                TP(317) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(117) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                ' Ratio_Alloc is the only ratio validation in this block. Its counterpart in the
                ' second block, TP(322), has the same label and unit but ends in 4206 instead of
                ' 4204.
                TP(118) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                TP(329) = p.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                TP(330) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)

                ' The second list reuses the p variables and turns f1, whose summary item is no
                ' longer needed, into the fifth entry. Five entries with four joiners go into f
                ' for the selector at TP(323).
                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                f1 = StringTable.GetResourceString(920148)
                f = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & f1
                ' This second selector has the same label and width 340 as TP(313), but it ends in
                ' 3021/4202 instead of 3022/4201 and offers the five-entry list. Its four inputs
                ' mirror four of the first block's six; there are no counterparts to TP(6) and
                ' TP(329).
                TP(323) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, f, 340)
                ' TP(320) and TP(321) are called with exactly the same arguments as TP(317) and
                ' TP(117), including the last arguments 4210 and 4205. TP(322) and TP(328) use
                ' 4206 and 4207 where the first block used 4204 and 4209.
                TP(320) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(321) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                TP(322) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
                TP(328) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                ' This section holds four sub headers, TP(294), TP(297), TP(298) and TP(295), each
                ' followed by the inputs it introduces. In 613 to 616 the section keeps only the
                ' first three sub headers and the inputs TP(5), TP(3), TP(7) and TP(30); TP(2)
                ' appears there in 614 to 616 only.
                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118282))
                ' TP(2) is the input that most distinguishes the branches. Here it uses Ratio_GT0
                ' with label 1115881; 611 and 615 use Ratio_GT1 with label 1115686, 612 and 616
                ' use Ratio_LT1 with label 1115759, 614 repeats this form and 613 has none. The
                ' last argument is 4270 here and in 614, 4275 in 611, 4277 in 612, 4253 in 615 and
                ' 4267 in 616.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4270)
                ' TP(5) keeps the same label, unit and validation in every case from 610 to 616
                ' but ends in a different constant: 4271 here, 4276 in 611 and 612, 4260 in 613
                ' and 614, 4266 in 615 and 4265 in 616.
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4271)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118353))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                ' TP(7) and TP(30) differ only in label and last argument (4263 and 4262), and
                ' those values are the same in all of 610 to 616. Only their unit label changes:
                ' 89543 here and in 613 to 616, and 89536 in 611 and 612.
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)
                TP(295) = p.AddSubHeader(StringTable.GetResourceString(1118005))
                ' This Corr_LE_Abs1 input is the only correlation input in cases 610 to 612.
                ' Branches 613 to 616 have no TP(295) sub header and leave TP(31) as Nothing.
                TP(31) = p.AddRangeInput(Enums._RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(89543), 959, 4278)

                ' Opens the second panel with the same arguments in every branch; the check boxes
                ' and list columns that follow are added after it.
                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                ' AddNumberedCheckBox is given 144, which is the index of the slot where
                ' AddLinkedOption's result is stored two calls later. Case 619 keeps the same
                ' relation with 112 and TP(112), so renumbering one side without the other breaks
                ' that correspondence.
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                ' EndUpdate and BeginUpdate enclose just the linked option, so it is the only
                ' control added between them. Everywhere in this procedure the pair appears in
                ' this order, End first. Leaving one of them out would leave everything after it
                ' following an unmatched call.
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                ' ParseFieldValues is given TP as it stands at this point: every slot assigned
                ' above is set and every slot assigned below is still Nothing. Moving a control
                ' across this call therefore changes what the call receives. Branches 610 to 616
                ' pass TwoGroupN, and only 619 passes OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                ' The five check boxes are created in the order first, third, fourth, second,
                ' fifth and stored at 161, 90, 342, 47 and 300, and every branch keeps this order.
                ' TP(342) is the highest slot in the branch and sets the minimum for nCommands.
                ' Case 619, sized to 307, stores its fourth check box at TP(304) instead.
                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                ' SaveCursor and RestoreCursor bracket the first column of list items. After the
                ' restore, SetPosition places the second column, and SetSize(65, 60) is called
                ' before the items in between. Every list item uses the same arguments 5, 3361,
                ' 2331, 0, 0, 0, so only the label tells them apart.
                p.SaveCursor()
                p.SetSize(65, 60)
                ' Label entries recur across kinds of control. Entry 841709 labels the Power input
                ' TP(9), this item TP(20), the option TP(21) and the combo TP(159); entry 841731
                ' labels TP(8), TP(308), TP(310) and TP(155). Keep each group consistent when
                ' changing a label.
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                TP(327) = p.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                ' The second column's SetPosition arguments vary with the branch. They are 210,
                ' 140, 60 in 610 to 612, where this column has five items, and 210, 60, 60 in 613
                ' to 616, where it has three; 619 uses 180, 40, 60 for four items.
                p.SetPosition(210, 140, 60)
                TP(145) = p.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                TP(331) = p.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                ' The output header TP(301) and the text box TP(13) use the same arguments in
                ' every branch, 619 included.
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons receives TP and p along with a constant that follows the branch:
                ' 3063 for 610 to 612, 3062 for 613 and 3059 for 614 to 616. All of these calls
                ' use width 150 and kind Code1. Case 619 calls AddSmallButtons with 2801 and no
                ' kind.
                PanelBuilder.AddPlainButtons(3063, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' Opens the third panel with the True flag, then adds a separator at TP(290). Case
                ' 619 opens this panel without the flag and stores its separator at TP(18).
                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                ' This list repeats the first one row for row, using AddListOption and 2332 in
                ' place of AddListItem and 2331. Each item has an option with the same label: 20
                ' and 21, 308 and 310, 307 and 314, 316 and 315, 327 and 319, then 145 and 339,
                ' 331 and 340, 324 and 311, 325 and 312, 326 and 318. Changing one list without
                ' the other breaks this pairing.
                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                TP(319) = p.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                p.RestoreCursor()

                ' Uses the same arguments as the SetPosition before the list items' second column.
                p.SetPosition(210, 140, 60)
                TP(339) = p.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)

                TP(340) = p.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                ' TP(19) heads a grid of combo boxes built in two columns. Every combo uses
                ' ComboBox2 and ends in 1132, so they differ only in their two labels and the
                ' fourth argument.
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                ' SetSize(70, 140) is called before the first column of eight combos, which ends
                ' at RestoreCursor. It differs from the 65, 60 used before the list columns.
                p.SaveCursor()
                p.SetSize(70, 140)
                ' Several combos carry the same label as an input or list row: TP(155) shares
                ' 841731 with TP(8), and TP(159) shares 841709 with TP(9). Their constants 395 and
                ' 397 are the same in every branch, including 619, which stores the 841709 combo
                ' at TP(157).
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                ' Here and in 611 and 612, TP(157) and TP(158) use 842014/406 and 842021/407.
                ' Cases 613 to 616 reuse these two slots for other labels with 3061 and 3062, and
                ' they have no TP(337) or TP(338).
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                TP(337) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                TP(338) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                ' The second combo column has six entries in 610 to 612. Case 613 has no TP(151)
                ' and adds TP(153); 614 to 616 have both TP(151) and TP(153) but no TP(162).
                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(162) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
            ' Case 611 repeats 610 except for the differences listed at Case 610. TP(2) uses
            ' Ratio_GT1 and TP(5) ends in 4276; the array size and every other slot are the same.
            Case 611
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(235, 270, True)
                Dim g1 As String = StringTable.GetResourceString(1116519)
                Dim g2 As String = StringTable.GetResourceString(1116546)
                Dim g As String = g1 & StringTable.GetResourceString(39637) & g2

                TP(1) = p.BuildSummary(1, 3006, p.FormatList(g, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                TP(303) = p.AddHeader(StringTable.GetResourceString(277655))
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                ' In VB each Case body is its own block, so p1 to p4 can be declared again in
                ' every branch without conflict. The joined-list variable, however, is named
                ' differently in each branch.
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                g = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4
                TP(313) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, g, 340)
                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
                TP(317) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(117) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                TP(118) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)
                TP(329) = p.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                TP(330) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                g1 = StringTable.GetResourceString(920148)
                g = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & g1
                TP(323) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, g, 340)
                TP(320) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(321) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                TP(322) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
                TP(328) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118282))
                ' Ratio_GT1 replaces 610's Ratio_GT0 and comes with its own label, the unit 871349
                ' and the last argument 4275. Case 615 uses the same validation and label with
                ' 4253.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(871349), 960, 4275)
                ' Ends in 4276 here and in 612, against 4271 in 610.
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4276)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118353))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                ' The unit changes to 89536 for TP(7) and TP(30), as in 612; 610 and 613 to 616
                ' use 89543.
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89536), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89536), 959, 4262)
                TP(295) = p.AddSubHeader(StringTable.GetResourceString(1118005))
                ' TP(31) takes the unit 867734 here and in 612, versus 89543 in 610.
                TP(31) = p.AddRangeInput(Enums._RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(867734), 959, 4278)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                TP(327) = p.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 140, 60)
                TP(145) = p.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                TP(331) = p.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Uses the same button constant 3063 as 610 and 612.
                PanelBuilder.AddPlainButtons(3063, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                TP(319) = p.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 140, 60)
                TP(339) = p.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)

                TP(340) = p.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                TP(337) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                TP(338) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(162) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)
            ' Case 612 matches 611 in every slot except TP(2). TP(5), TP(7), TP(30) and TP(31)
            ' keep 611's constants and units.
            Case 612
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(235, 270, True)
                Dim q1 As String = StringTable.GetResourceString(1116519)
                Dim q2 As String = StringTable.GetResourceString(1116546)
                Dim q As String = q1 & StringTable.GetResourceString(39637) & q2
                TP(1) = p.BuildSummary(1, 3006, p.FormatList(q, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)

                TP(303) = p.AddHeader(StringTable.GetResourceString(277655))
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                q = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4
                TP(313) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3022, 4201, q, 340)
                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4203)
                TP(317) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(117) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                TP(118) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4204)

                TP(329) = p.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 4208)
                TP(330) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4209)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                q1 = StringTable.GetResourceString(920148)
                q = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & q1
                TP(323) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1115978), 0, 3021, 4202, q, 340)
                TP(320) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116070), StringTable.GetResourceString(2701), 1794, 4210)
                TP(321) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(1116129), StringTable.GetResourceString(2701), 1794, 4205)
                TP(322) = p.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1116188), StringTable.GetResourceString(89550), 1795, 4206)
                TP(328) = p.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(1116251), StringTable.GetResourceString(2696), 1877, 4207)

                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118282))
                ' TP(2) here uses Ratio_LT1 with label 1115759, unit 911985 and last argument
                ' 4277. Case 616 uses the same validation and label with 4267.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(911985), 960, 4277)
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4276)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118353))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1118382), StringTable.GetResourceString(89543), 961, 4272)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89536), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89536), 959, 4262)
                TP(295) = p.AddSubHeader(StringTable.GetResourceString(1118005))
                TP(31) = p.AddRangeInput(Enums._RangeType.Corr_LE_Abs1, StringTable.GetResourceString(1118060), StringTable.GetResourceString(867734), 959, 4278)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                TP(327) = p.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 140, 60)
                TP(145) = p.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                TP(331) = p.AddListItem(StringTable.GetResourceString(1116406), 5, 3361, 2331, 0, 0, 0)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3063, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                TP(319) = p.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 140, 60)
                TP(339) = p.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)

                TP(340) = p.AddListOption(StringTable.GetResourceString(1116406), 5, 3361, 2332, 0, 0, 0)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118431), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)

                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                TP(337) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                TP(338) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 3023, 1132)
                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118431), StringTable.GetResourceString(1118442), 3055, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(162) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3050, 1132)

            ' Case 613 starts the second template, shared with 614 to 616. It has a different
            ' summary pair, a single NGroup input instead of the two selector blocks, a new TP(4)
            ' input, no TP(31), shorter lists, and PushState/PopState around the options' second
            ' column. Case 613 is the shortest: it has no TP(2), no TP(307) or TP(314) rows and no
            ' TP(151) combo.
            Case 613
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(210, 270, True)
                Dim r1 As String = StringTable.GetResourceString(1118451)
                Dim r2 As String = StringTable.GetResourceString(1118462)
                Dim r As String

                ' The summary pair here, 1118451 and 1118462, is the one used by all of 613 to
                ' 616, and it is joined the same way as in 610.
                r = r1 & StringTable.GetResourceString(39637) & r2
                TP(1) = p.BuildSummary(1, 3006, p.FormatList(r, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
                TP(302) = p.AddHeader(StringTable.GetResourceString(977105))
                ' The selector ends in 3051 and 4264, again with an empty list string and width
                ' 240.
                TP(14) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3051, 4264, "", 240)

                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                r = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4

                ' TP(6) is the only NGroup input in 613 to 616. It uses label 841969 and last
                ' argument 4279 instead of 610's 1116019 and 4203. The selectors TP(313) and
                ' TP(323) and their inputs have no counterpart here.
                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                r1 = StringTable.GetResourceString(920148)
                r = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & r1

                ' TP(4) is never assigned in 610 to 612. In 613 to 616 it holds an
                ' IntegerRange2To100 input with identical arguments in each branch, including 1794
                ' and 4185.
                TP(4) = p.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                ' Sub headers 1118497 and 1118572 replace 610's 1118282 and 1118353, while TP(298)
                ' keeps 825446.
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118497))
                ' TP(5) ends in 4260 here and in 614. TP(3) uses label 1117854 and 4261 in all of
                ' 613 to 616, instead of 610's 1118382 and 4272.
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4260)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118572))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                ' This first column has only three rows. Case 613 has no TP(307) item and,
                ' matching that, no TP(314) option, so the two lists stay paired.
                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                ' SetPosition(210, 60, 60) places a three-row second column, as in 614 to 616.
                p.SetPosition(210, 60, 60)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118431), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The button constant 3062 is used only by 613.
                PanelBuilder.AddPlainButtons(3062, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                ' PushState(True) comes after the first option column and before RestoreCursor,
                ' and PopState(True) follows the last option of the second column. The pair
                ' therefore encloses the column switch and the three options after it. It appears
                ' only in the option lists of 613 to 616, not in their item lists or anywhere in
                ' 610 to 612, and the two calls must stay matched.
                p.PushState(True)

                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                ' Closes the PushState opened after the first option column; removing either call
                ' leaves the other unmatched.
                p.PopState(True)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                ' TP(157) and TP(158) here hold combos labelled 1118473 and 1118485, with 3061 and
                ' 3062. The same slots in 610 to 612 hold other combos, so a slot number does not
                ' identify the same combo across templates.
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                ' The second combo column holds TP(160), TP(152), TP(154), TP(156) and TP(153).
                ' Cases 614 to 616 add TP(151) in front. TP(153), with 975102 and 3013, takes the
                ' place that TP(162) has in 610 to 612.
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(153) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 614 follows 613 with these additions: a selector at TP(14) with 3042 and 4246,
            ' TP(2) as Ratio_GT0 like 610, a TP(307) row with its TP(314) option, a TP(151) combo,
            ' and button constant 3059.
            Case 614
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(210, 270, True)
                Dim s1 As String = StringTable.GetResourceString(1118451)
                Dim s2 As String = StringTable.GetResourceString(1118462)
                Dim s As String
                s = s1 & StringTable.GetResourceString(39637) & s2

                TP(1) = p.BuildSummary(1, 3006, p.FormatList(s, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
                TP(302) = p.AddHeader(StringTable.GetResourceString(977105))
                TP(14) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3042, 4246, "", 240)
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                s = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4

                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                s1 = StringTable.GetResourceString(920148)
                s = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & s1

                TP(4) = p.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118497))
                ' This is the same TP(2) call as in 610, including the last argument 4270.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115881), StringTable.GetResourceString(990384), 960, 4270)
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4260)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118572))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' TP(307) and its option TP(314) are present here, although 613 has neither.
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The button constant 3059 is shared by 614, 615 and 616.
                PanelBuilder.AddPlainButtons(3059, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                p.PushState(True)

                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                p.PopState(True)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(153) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

            ' Case 615 matches 614 except for four things: panel width 230, no TP(302) header or
            ' TP(14) selector, TP(2) as Ratio_GT1 ending in 4253, and TP(5) ending in 4266.
            Case 615
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(230, 270, True)
                Dim t1 As String = StringTable.GetResourceString(1118451)
                Dim t2 As String = StringTable.GetResourceString(1118462)
                Dim t As String = t1 & StringTable.GetResourceString(39637) & t2

                TP(1) = p.BuildSummary(1, 3006, p.FormatList(t, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                t = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4

                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                t1 = StringTable.GetResourceString(920148)
                t = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & t1

                TP(4) = p.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118497))
                ' The Ratio_GT1 form matches 611's TP(2) in label and unit; only the last argument
                ' differs, 4253 against 4275.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1115686), StringTable.GetResourceString(871349), 960, 4253)
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4266)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118572))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3059, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                p.PushState(True)

                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                p.PopState(True)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(153) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
            ' Case 616 matches 615 except for panel width 212, TP(2) as Ratio_LT1 ending in 4267,
            ' and TP(5) ending in 4265.
            Case 616
                caption = StringTable.GetResourceString(878039)
                nCommands = 342
                ReDim TP(nCommands)
                p.AddPanel(212, 270, True)
                Dim u1 As String = StringTable.GetResourceString(1118451)
                Dim u2 As String = StringTable.GetResourceString(1118462)
                Dim u As String = u1 & StringTable.GetResourceString(39637) & u2

                TP(1) = p.BuildSummary(1, 3006, p.FormatList(u, ""), 160)
                TP(88) = p.AddLabel(StringTable.GetResourceString(1115928), 540, -3, 0, 1)
                TP(89) = p.AddLabel(StringTable.GetResourceString(1115955), 540, 17, 0, 1)
                TP(304) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                TP(9) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                TP(8) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))
                Dim p1 As String = StringTable.GetResourceString(919854)
                Dim p2 As String = StringTable.GetResourceString(933600)
                Dim p3 As String = StringTable.GetResourceString(933635)
                Dim p4 As String = StringTable.GetResourceString(933672)
                u = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4

                TP(6) = p.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 4279)

                p1 = StringTable.GetResourceString(920022)
                p2 = StringTable.GetResourceString(920061)
                p3 = StringTable.GetResourceString(920090)
                p4 = StringTable.GetResourceString(920119)
                u1 = StringTable.GetResourceString(920148)
                u = p1 & StringTable.GetResourceString(39637) & p2 & StringTable.GetResourceString(39637) & p3 & StringTable.GetResourceString(39637) & p4 & StringTable.GetResourceString(39637) & u1

                TP(4) = p.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                TP(305) = p.AddHeader(StringTable.GetResourceString(824698))
                TP(294) = p.AddSubHeader(StringTable.GetResourceString(1118497))
                ' The Ratio_LT1 form matches 612's TP(2) in label and unit; only the last argument
                ' differs, 4267 against 4277.
                TP(2) = p.AddRangeInput(Enums._RangeType.Ratio_LT1, StringTable.GetResourceString(1115759), StringTable.GetResourceString(911985), 960, 4267)
                TP(5) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1115631), StringTable.GetResourceString(89543), 959, 4265)
                TP(297) = p.AddSubHeader(StringTable.GetResourceString(1118572))
                TP(3) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117854), StringTable.GetResourceString(89543), 961, 4261)
                TP(298) = p.AddSubHeader(StringTable.GetResourceString(825446))
                TP(7) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117903), StringTable.GetResourceString(89543), 959, 4263)
                TP(30) = p.AddRangeInput(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1117956), StringTable.GetResourceString(89543), 959, 4262)

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                TP(28) = p.AddNumberedCheckBox(144)
                p.EndUpdate()
                TP(144) = p.AddLinkedOption()
                p.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                TP(342) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(308) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(307) = p.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
                TP(316) = p.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(324) = p.AddListItem(StringTable.GetResourceString(1118131), 5, 3361, 2331, 0, 0, 0)
                TP(325) = p.AddListItem(StringTable.GetResourceString(1118142), 5, 3361, 2331, 0, 0, 0)
                TP(326) = p.AddListItem(StringTable.GetResourceString(1118153), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3059, TP, p, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                p.AddPanel(170, 150, True)
                TP(290) = p.AddSeparator()

                p.SaveCursor()
                p.SetSize(65, 60)
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(310) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(314) = p.AddListOption(StringTable.GetResourceString(870509), 5, 3361, 2332, 0, 0, 0)
                TP(315) = p.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                p.PushState(True)

                p.RestoreCursor()

                p.SetPosition(210, 60, 60)
                TP(311) = p.AddListOption(StringTable.GetResourceString(1118131), 5, 3361, 2332, 0, 0, 0)
                TP(312) = p.AddListOption(StringTable.GetResourceString(1118142), 5, 3361, 2332, 0, 0, 0)
                TP(318) = p.AddListOption(StringTable.GetResourceString(1118153), 5, 3361, 2332, 0, 0, 0)
                p.PopState(True)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                p.SetSize(70, 140)
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(276848), 3034, 1132)
                TP(336) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118473), StringTable.GetResourceString(1118480), 3061, 1132)
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118485), StringTable.GetResourceString(1118492), 3062, 1132)

                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                p.RestoreCursor()

                p.SetPosition(300, 60, 140)
                TP(151) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3016, 1132)
                TP(160) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3011, 1132)

                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118131), StringTable.GetResourceString(1118164), 3047, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118142), StringTable.GetResourceString(1118173), 3048, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118153), StringTable.GetResourceString(1118182), 3049, 1132)
                TP(153) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
            ' Case 619 uses its own template and slot numbering. It has a smaller array, a
            ' single-item summary, extra labels, a selector at TP(164), a single N_GE3 input
            ' instead of NGroup ones, a block of StdDevRange inputs with a tool button, and seven
            ' rows in each list. Slot numbers from 610 to 616 do not carry over: 304, for example,
            ' is a header there and a check box here.
            Case 619
                caption = StringTable.GetResourceString(878039)
                ' With 307, ReDim gives indices 0 to 307. The highest slot written is TP(307), a
                ' sub header in the later section, so the bound is exactly what this branch needs.
                ' Storing anything at 342, as the other branches do, would throw here.
                nCommands = 307
                ReDim TP(nCommands)
                p.AddPanel(188, 270, True)
                ' The summary list is a single resource entry passed straight to FormatList, with
                ' no joiner. BuildSummary then takes the five-argument form, with 2897 and 1022 in
                ' place of 3006.
                Dim v As String = p.FormatList(StringTable.GetResourceString(1118605), "")
                TP(1) = p.BuildSummary(1, 2897, 1022, v, 150)
                ' There is only one positioned label, with 500 and 6, instead of the 540 pair used
                ' by 610 to 612. TP(191) is added with its text alone.
                TP(88) = p.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)
                TP(190) = p.AddHeader(StringTable.GetResourceString(942722))
                TP(191) = p.AddLabel(StringTable.GetResourceString(942757))

                ' EndUpdate and BeginUpdate enclose only TP(192), the label given the extra
                ' argument 224.
                p.EndUpdate()
                TP(192) = p.AddLabel(StringTable.GetResourceString(1118698), 224)
                p.BeginUpdate()

                TP(303) = p.AddHeader(StringTable.GetResourceString(177716))
                ' Unlike the TP(14) selectors of other cases, this selector is stored at TP(164)
                ' and gets a resource entry as its list, with width 180.
                TP(164) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3074, 4289, StringTable.GetResourceString(1118721), 180)
                ' The header texts that 610 keeps at TP(303) and TP(304) sit at TP(39) and TP(38)
                ' here, added in the opposite order.
                TP(38) = p.AddHeader(StringTable.GetResourceString(247586))
                TP(39) = p.AddHeader(StringTable.GetResourceString(277655))
                TP(292) = p.AddHeader(StringTable.GetResourceString(841678))
                ' Power uses unit 867427 and 2751, and Alpha ends in 1029, where the other
                ' template uses 841722 with 2747 and 4199.
                TP(4) = p.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)
                TP(3) = p.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                TP(293) = p.AddHeader(StringTable.GetResourceString(301357))

                ' The sample input is N_GE3 at TP(2), with 309 and 1027; this branch has none of
                ' the NGroup inputs of the other template.
                TP(2) = p.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)
                TP(294) = p.AddHeader(StringTable.GetResourceString(824698))
                ' TP(305) and TP(306) carry the same text. The second is added inside an End/Begin
                ' bracket, which is the only difference between the two calls.
                TP(305) = p.AddSubHeader(StringTable.GetResourceString(1026687))
                p.EndUpdate()
                TP(306) = p.AddSubHeader(StringTable.GetResourceString(1026687))
                p.BeginUpdate()
                ' TP(5) and TP(30) share label 1118760. One is an Unbounded range input with 545
                ' and 4290; the other is a list selector with second argument 1 and width 110.
                TP(5) = p.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(89543), 545, 4290)
                TP(30) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1118760), 1, 1966, 2306, "", 110)
                TP(307) = p.AddSubHeader(StringTable.GetResourceString(1118789))
                ' The StdDev tool button is the only BuildToolButton call in the procedure. It
                ' sits at TP(178), between the sub header TP(307) and the TP(10) selector.
                TP(178) = p.BuildToolButton(Enums._ToolButton.StdDev)
                TP(10) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1118836), 0, 3073, 4287, StringTable.GetResourceString(1118865), 180)
                ' TP(6), TP(163) and TP(8) all use StdDevRange with unit 21503 and 545. They
                ' differ only in label and last argument: 4285, 4284 and 4281.
                TP(6) = p.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1118878), StringTable.GetResourceString(21503), 545, 4285)
                TP(14) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1118915), StringTable.GetResourceString(315927), 3086, 4286)
                TP(302) = p.AddSubHeader(StringTable.GetResourceString(1118950))
                ' The TP(7) selector gets its own resource entry as its list, ends in 3066/4282,
                ' and has width 180 like TP(10).
                TP(7) = p.AddSelector(_ButtonType.ListBox2, StringTable.GetResourceString(1119023), 0, 3066, 4282, StringTable.GetResourceString(1119052), 180)
                TP(163) = p.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1119095), StringTable.GetResourceString(21503), 545, 4284)
                ' This End/Begin bracket encloses two inputs, TP(8) and TP(9), the largest group
                ' enclosed anywhere in the procedure.
                p.EndUpdate()
                TP(8) = p.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1119148), StringTable.GetResourceString(21503), 545, 4281)
                ' Corr_GT0_LT1 with 385 takes the place of the Corr_LE_Abs1 input TP(31) used in
                ' 610 to 612.
                TP(9) = p.AddRangeInput(Enums._RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1119185), StringTable.GetResourceString(89543), 385, 4283)
                p.BeginUpdate()

                p.AddPanel(185, 60)
                TP(296) = p.AddHeader(StringTable.GetResourceString(845779))
                TP(11) = p.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 112 here matches TP(112) two calls later, as 144 matched TP(144) in the
                ' other template.
                TP(28) = p.AddNumberedCheckBox(112)
                p.EndUpdate()
                TP(112) = p.AddLinkedOption()
                p.BeginUpdate()

                ' OneGroupN is passed only here. At this point TP holds the slots set above,
                ' including TP(112).
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, TP, p)

                TP(161) = p.AddFirstCheckBox()
                TP(90) = p.AddThirdCheckBox()
                ' The fourth check box goes to TP(304). In 610 to 616 that slot is a header and
                ' the check box goes to TP(342), which is past this branch's bound.
                TP(304) = p.AddFourthCheckBox()
                TP(47) = p.AddSecondCheckBox()
                TP(300) = p.AddFifthCheckBox()
                p.SaveCursor()
                ' SetWidth(60) takes the place of the SetSize call made before the item columns in
                ' other branches.
                p.SetWidth(60)
                TP(20) = p.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                TP(22) = p.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                TP(166) = p.AddListItem(StringTable.GetResourceString(1062777), 5, 3361, 2331, 0, 0, 0)
                p.RestoreCursor()

                ' Starts the second column of four rows with 180, 40, 60.
                p.SetPosition(180, 40, 60)
                TP(167) = p.AddListItem(StringTable.GetResourceString(1119216), 5, 3361, 2331, 0, 0, 0)
                TP(168) = p.AddListItem(StringTable.GetResourceString(1119223), 5, 3361, 2331, 0, 0, 0)
                TP(169) = p.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                TP(170) = p.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)
                TP(301) = p.AddHeader(StringTable.GetResourceString(846160))
                TP(13) = p.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Calls AddSmallButtons with 2801 and width 150, not AddPlainButtons, and passes
                ' no section kind.
                PanelBuilder.AddSmallButtons(2801, TP, p, 150)
                ' Opens the third panel without the True flag that the other branches pass, and
                ' stores its separator at TP(18).
                p.AddPanel(170, 150)
                TP(18) = p.AddSeparator()
                p.SaveCursor()
                p.SetSize(60, 60)
                ' Option rows pair with the item rows by label: 20 and 21, 22 and 171, 166 and
                ' 177, then 167 and 173, 168 and 174, 169 and 175, 170 and 176.
                TP(21) = p.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                TP(171) = p.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                TP(177) = p.AddListOption(StringTable.GetResourceString(1062777), 5, 3361, 2332, 0, 0, 0)
                p.RestoreCursor()

                p.SetPosition(180, 40, 60)
                TP(173) = p.AddListOption(StringTable.GetResourceString(1119216), 5, 3361, 2332, 0, 0, 0)
                TP(174) = p.AddListOption(StringTable.GetResourceString(1119223), 5, 3361, 2332, 0, 0, 0)
                TP(175) = p.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                TP(176) = p.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)
                TP(19) = p.AddHeader(StringTable.GetResourceString(846438))

                p.SaveCursor()
                ' SetSize(60, 140) is called before the first column of five combos; the second
                ' column holds four.
                p.SetSize(60, 140)
                ' TP(150) keeps the first label of the other template but uses 176367 and 400.
                ' TP(154) takes the 14668/74384 labels that the other branches store at TP(336),
                ' with 401 instead of 1853.
                TP(150) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(176367), 400, 1132)
                TP(154) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)

                TP(155) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                TP(157) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' TP(158) has the same label as the TP(170) row and ends in 2919.
                TP(158) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)

                p.RestoreCursor()

                ' The second column starts at 270, 40, 140 and holds TP(159), TP(152), TP(153) and
                ' TP(156). Each has the same label as one of the rows TP(166) to TP(169).
                p.SetPosition(270, 40, 140)
                TP(159) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 3070, 1132)
                TP(152) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1119216), StringTable.GetResourceString(1119230), 3068, 1132)
                TP(153) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1119223), StringTable.GetResourceString(1119235), 3067, 1132)
                TP(156) = p.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3071, 1132)
        End Select
    End Sub

End Module
