' Builds the input panel for one report section selected by sectionId, and records each control
' the panel builder returns in a string array at a fixed slot number. Each recognized case sets
' the title, sizes the array with ReDim, opens panels on the shared PanelContext and assigns
' controls to their slots in a fixed order. Part way through, each case calls ParseFieldValues,
' which sees only the slots filled before it. The six cases form two families, 411 to 414 and 418
' to 419, that share most of their layout and differ in a few slots, sizes and resource keys. An
' unrecognized sectionId makes no panel calls and leaves every argument as it was.
Imports Pass2023.Enums

''' <summary>
''' The module holds only BuildSectionTable and is Friend, so it can be reached only from inside
''' this assembly.
''' </summary>
Friend Module ReportSectionTables

    ''' <summary>
    ''' All five parameters are ByRef. sectionTitle, itemCount and items are outputs, and items must
    ''' be ByRef because ReDim creates a new array that the caller can only see through the
    ''' reference. sectionId is read and never assigned. panel is never reassigned here; it is only
    ''' called, and every stored string comes from one of those calls.
    ''' </summary>
    Public Sub BuildSectionTable(ByRef sectionId As Integer, ByRef sectionTitle As String, ByRef itemCount As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Each case stands alone and repeats its full layout rather than sharing code with the
        ' others. There is no Case Else, so for any other id the title, count and array keep
        ' whatever the caller passed in.
        Select Case sectionId
            Case 411
                sectionTitle = StringTable.GetResourceString(878039)
                ' itemCount is the upper bound, not the length. ReDim items(170) gives indices 0
                ' to 170, which is 171 elements, so slot 170 below is valid. No line in any case
                ' assigns slot 0.
                itemCount = 170
                ' ReDim without Preserve discards any array the caller passed in. A slot that no
                ' line here assigns stays Nothing (for example 3 to 5 in this case) unless
                ' ParseFieldValues or AddSmallButtons, which both receive the array, fill it. Code
                ' that reads items must therefore tolerate gaps.
                ReDim items(itemCount)
                ' The first AddPanel of every case is the only one that passes True. Its first
                ' argument is 275 throughout the 411 family, 214 in case 418 and 235 in case 419.
                panel.AddPanel(275, 270, True)
                ' Slot 1 holds the summary. Its third argument is 620 in 411, 413 and 414 but 624
                ' in 412, and its last argument, 170, equals itemCount in this family.
                items(1) = panel.BuildSummary(0, 2594, 620, StringTable.GetResourceString(1067782), 170)
                ' Each label is placed just before the controls it heads. Slot numbers do not
                ' follow layout order, so a new control needs a free slot rather than the next
                ' index, and it must not reuse one that other code reads.
                items(99) = panel.AddLabel(StringTable.GetResourceString(1067819))
                items(7) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2610, 604, "", 220)
                items(91) = panel.AddLabel(StringTable.GetResourceString(301357))
                ' The five AddRangeInput calls in slots 6, 9, 8, 10 and 2 are identical in all
                ' four cases from 411 to 414. A change to one of them has to be repeated in the
                ' other three cases to keep the family consistent.
                items(6) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                items(39) = panel.AddLabel(StringTable.GetResourceString(1067894))
                items(9) = panel.AddRangeInput(_RangeType.Corr_GT_P5, StringTable.GetResourceString(1067959), StringTable.GetResourceString(841722), 1286, 623)
                items(8) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(1068057), 518, 614)
                items(38) = panel.AddLabel(StringTable.GetResourceString(1068076))
                items(10) = panel.AddRangeInput(_RangeType.Corr_GT0_LTP5, StringTable.GetResourceString(1068135), StringTable.GetResourceString(1068218), 1286, 615)
                items(2) = panel.AddRangeInput(_RangeType.CoverageProb, StringTable.GetResourceString(1068249), StringTable.GetResourceString(841744), 518, 616)
                ' Opens the second panel, which holds the option label and checkboxes. Its first
                ' argument is 50 here and in 413 and 414, and 90 in 412.
                panel.AddPanel(50, 60)
                items(96) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered checkbox is passed 46, the same number as the slot the next combo
                ' box fills. Every case uses this pairing.
                items(28) = panel.AddNumberedCheckBox(46)
                ' In every case, slot 46 is created after EndUpdate and before BeginUpdate, and
                ' all remaining controls of the case are added after BeginUpdate. Keep these three
                ' calls together and in this order when moving code.
                panel.EndUpdate()
                items(46) = panel.AddComboBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()

                ' Runs after the slots assigned above and before the checkboxes below, so the
                ' array it receives holds the earlier controls and Nothing in the later slots. All
                ' four cases from 411 to 414 pass OneGroupRateAlt.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, items, panel)

                ' In cases 411 to 414, the five standard checkboxes go in slots 161, 90, 170, 47
                ' and 97. Cases 418 and 419 keep 161, 90 and 47 but move the extra and report
                ' checkboxes to 299 and 300.
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                ' Slot 170 is the last valid index for itemCount 170. Placing any control above it
                ' requires raising itemCount first; otherwise the assignment throws
                ' IndexOutOfRangeException.
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(97) = panel.AddReportCheckBox()

                ' The five list items share the trailing arguments 5, 3361, 2331, 0, 0, 0 and
                ' differ only in their text key. Keys 1068288, 1068293, 920682 and 1068306
                ' reappear in the list options and as the second argument of combo slots 159, 153,
                ' 151 and 158, so these three groups must be edited together.
                items(160) = panel.AddListItem(StringTable.GetResourceString(1068288), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1068306), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(1045655), 5, 3361, 2331, 0, 0, 0)
                items(98) = panel.AddLabel(StringTable.GetResourceString(846160))
                ' Here slot 13 is filled through AddTextBox with an empty fourth argument. Cases
                ' 418 and 419 fill slot 13 through BuildControl instead, with a different argument
                ' list.
                items(13) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' AddSmallButtons receives the whole array along with the panel. Its first
                ' argument is 2599 in all four cases from 411 to 414, 2625 in 418 and 2633 in 419.
                PanelBuilder.AddSmallButtons(2599, items, panel, 150)
                ' The third panel uses the same 170, 150 arguments in every case, and slot 18
                ' always holds its blank row.
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                ' Set before the list options. Cases 411, 413 and 414 use 50, 60, while 412 uses
                ' 220, 60.
                panel.SetSize(50, 60)
                ' Each list option repeats a list item's text key, with 2332 where the items use
                ' 2331. There are only four options for the five items; the item keyed 1045655 in
                ' slot 162 has no matching option.
                items(164) = panel.AddListOption(StringTable.GetResourceString(1068288), 5, 3361, 2332, 0, 0, 0)
                items(149) = panel.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(167) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(1068306), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' The second size call, placed before the combo block, is 150, 300 here, 220, 300
                ' in 412 and 165, 300 in 413 and 414.
                panel.SetSize(150, 300)
                ' The combo controls fill slots 150 to 159 out of numeric order, each with a
                ' caption key and a value key. Here slot 155's value key, 202540, is the same key
                ' used as the caption of range input slot 6.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068313), StringTable.GetResourceString(1068400))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068445), StringTable.GetResourceString(1068526))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068565), StringTable.GetResourceString(1068288))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1068293))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068588), StringTable.GetResourceString(920682))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068611), StringTable.GetResourceString(1068306))
            ' Case 412 follows 411's layout but adds a label at slot 30, a list at slot 32 and a
            ' combo box at slot 33 before the common block. It also uses a different summary
            ' argument, wider second-panel and size values, and different text keys in several
            ' list, option and combo slots.
            Case 412
                sectionTitle = StringTable.GetResourceString(878039)
                itemCount = 170
                ReDim items(itemCount)
                panel.AddPanel(275, 270, True)

                ' Slot 1's third argument is 624 here, against 620 in the other three cases of
                ' this family.
                items(1) = panel.BuildSummary(0, 2594, 624, StringTable.GetResourceString(1067782), 170)
                items(30) = panel.AddLabel(StringTable.GetResourceString(1068636))
                ' Unlike the list in slot 7, this list passes a non-empty resource string as its
                ' sixth argument.
                items(32) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1068719), 0, 2310, 618, StringTable.GetResourceString(1068734), 220)
                ' Slot 33 uses the six-argument AddComboBox form ending in 110, while slot 46
                ' below uses the nine-argument form.
                items(33) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1068745), StringTable.GetResourceString(1068808), 2605, 619, 110)
                items(99) = panel.AddLabel(StringTable.GetResourceString(1067819))
                items(7) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2610, 604, "", 220)
                items(91) = panel.AddLabel(StringTable.GetResourceString(301357))
                items(6) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                items(39) = panel.AddLabel(StringTable.GetResourceString(1067894))
                items(9) = panel.AddRangeInput(_RangeType.Corr_GT_P5, StringTable.GetResourceString(1067959), StringTable.GetResourceString(841722), 1286, 623)
                items(8) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(1068057), 518, 614)
                items(38) = panel.AddLabel(StringTable.GetResourceString(1068076))
                items(10) = panel.AddRangeInput(_RangeType.Corr_GT0_LTP5, StringTable.GetResourceString(1068135), StringTable.GetResourceString(1068218), 1286, 615)
                items(2) = panel.AddRangeInput(_RangeType.CoverageProb, StringTable.GetResourceString(1068249), StringTable.GetResourceString(841744), 518, 616)
                ' The second panel's first argument is 90 here, where 411, 413 and 414 use 50.
                panel.AddPanel(90, 60)
                items(96) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()
                items(46) = panel.AddComboBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(97) = panel.AddReportCheckBox()

                ' Only the first and third keys (1068288 and 920682) match case 411. Slots 20, 22
                ' and 162 use keys specific to this case, and 1068821 in slot 22 is shared with
                ' option 166 and combo 158.
                items(160) = panel.AddListItem(StringTable.GetResourceString(1068288), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1030195), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1068821), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)

                items(98) = panel.AddLabel(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2599, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                ' Both size calls in this case use 220 as their first value, where 411 uses 50 and
                ' then 150.
                panel.SetSize(220, 60)
                ' Unlike 411, only option 166 repeats a list-item key here; the other three
                ' options use keys that the list items do not use.
                items(164) = panel.AddListOption(StringTable.GetResourceString(1068836), 5, 3361, 2332, 0, 0, 0)
                items(149) = panel.AddListOption(StringTable.GetResourceString(1017667), 5, 3361, 2332, 0, 0, 0)
                items(167) = panel.AddListOption(StringTable.GetResourceString(1068863), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(1068821), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                panel.SetSize(220, 300)
                ' The same seven combo slots as in 411. Slots 150, 152, 153 and 158 use keys
                ' specific to this case, while slots 155, 159 and 151 keep 411's keys.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068926), StringTable.GetResourceString(1069027))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1069092), StringTable.GetResourceString(1069187))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068565), StringTable.GetResourceString(1068288))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068588), StringTable.GetResourceString(920682))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1069252), StringTable.GetResourceString(1068821))

            ' Case 413 follows 411 except for the label in slot 99 and the list in slot 7, the 165
            ' size before the combo block, and the absence of combo slot 150.
            Case 413
                sectionTitle = StringTable.GetResourceString(878039)
                itemCount = 170
                ReDim items(itemCount)
                panel.AddPanel(275, 270, True)

                items(1) = panel.BuildSummary(0, 2594, 620, StringTable.GetResourceString(1067782), 170)
                items(99) = panel.AddLabel(StringTable.GetResourceString(1069285))
                ' Passes 1 and 2609, 621 where 411 passes 0 and 2610, 604, and ends with 180
                ' rather than 220.
                items(7) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1069346), 1, 2609, 621, "", 180)
                items(91) = panel.AddLabel(StringTable.GetResourceString(301357))
                items(6) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                items(39) = panel.AddLabel(StringTable.GetResourceString(1067894))
                items(9) = panel.AddRangeInput(_RangeType.Corr_GT_P5, StringTable.GetResourceString(1067959), StringTable.GetResourceString(841722), 1286, 623)
                items(8) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(1068057), 518, 614)
                items(38) = panel.AddLabel(StringTable.GetResourceString(1068076))
                items(10) = panel.AddRangeInput(_RangeType.Corr_GT0_LTP5, StringTable.GetResourceString(1068135), StringTable.GetResourceString(1068218), 1286, 615)
                items(2) = panel.AddRangeInput(_RangeType.CoverageProb, StringTable.GetResourceString(1068249), StringTable.GetResourceString(841744), 518, 616)
                panel.AddPanel(50, 60)
                items(96) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddComboBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                ' Called at the same point as in 411, with the same procedure type.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(97) = panel.AddReportCheckBox()

                items(160) = panel.AddListItem(StringTable.GetResourceString(1068288), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1068306), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(1045655), 5, 3361, 2331, 0, 0, 0)
                items(98) = panel.AddLabel(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2599, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                panel.SetSize(50, 60)
                items(164) = panel.AddListOption(StringTable.GetResourceString(1068288), 5, 3361, 2332, 0, 0, 0)
                items(149) = panel.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(167) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(1068306), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                ' 165 here and in 414, against 150 in 411 and 220 in 412.
                panel.SetSize(165, 300)
                ' This case starts at slot 152 and never assigns slot 150, so items(150) stays
                ' Nothing unless ParseFieldValues or AddSmallButtons set it.
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1069369), StringTable.GetResourceString(1069460))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068565), StringTable.GetResourceString(1068288))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1068293))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068588), StringTable.GetResourceString(920682))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068611), StringTable.GetResourceString(1068306))

            ' Case 414 is case 413 plus a label at slot 30 and a combo box at slot 33. Its slot
            ' 152 caption and slot 155 value keys also differ from 413.
            Case 414
                sectionTitle = StringTable.GetResourceString(878039)
                itemCount = 170
                ReDim items(itemCount)
                panel.AddPanel(275, 270, True)

                items(1) = panel.BuildSummary(0, 2594, 620, StringTable.GetResourceString(1067782), 170)
                items(30) = panel.AddLabel(StringTable.GetResourceString(1069509))
                ' Same six-argument form as slot 33 in case 412, but with 2600, 622 instead of
                ' 2605, 619.
                items(33) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1069540), StringTable.GetResourceString(2678), 2600, 622, 110)
                items(99) = panel.AddLabel(StringTable.GetResourceString(1069285))
                items(7) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1069346), 1, 2609, 621, "", 180)
                items(91) = panel.AddLabel(StringTable.GetResourceString(301357))
                items(6) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                items(39) = panel.AddLabel(StringTable.GetResourceString(1067894))
                items(9) = panel.AddRangeInput(_RangeType.Corr_GT_P5, StringTable.GetResourceString(1067959), StringTable.GetResourceString(841722), 1286, 623)
                items(8) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1068006), StringTable.GetResourceString(1068057), 518, 614)
                items(38) = panel.AddLabel(StringTable.GetResourceString(1068076))
                items(10) = panel.AddRangeInput(_RangeType.Corr_GT0_LTP5, StringTable.GetResourceString(1068135), StringTable.GetResourceString(1068218), 1286, 615)
                items(2) = panel.AddRangeInput(_RangeType.CoverageProb, StringTable.GetResourceString(1068249), StringTable.GetResourceString(841744), 518, 616)
                panel.AddPanel(50, 60)
                items(96) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddComboBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupRateAlt, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(97) = panel.AddReportCheckBox()

                items(160) = panel.AddListItem(StringTable.GetResourceString(1068288), 5, 3361, 2331, 0, 0, 0)
                items(20) = panel.AddListItem(StringTable.GetResourceString(1068293), 5, 3361, 2331, 0, 0, 0)
                items(163) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1068306), 5, 3361, 2331, 0, 0, 0)
                items(162) = panel.AddListItem(StringTable.GetResourceString(1045655), 5, 3361, 2331, 0, 0, 0)
                items(98) = panel.AddLabel(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                PanelBuilder.AddSmallButtons(2599, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                panel.SetSize(50, 60)
                items(164) = panel.AddListOption(StringTable.GetResourceString(1068288), 5, 3361, 2332, 0, 0, 0)
                items(149) = panel.AddListOption(StringTable.GetResourceString(1068293), 5, 3361, 2332, 0, 0, 0)
                items(167) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(166) = panel.AddListOption(StringTable.GetResourceString(1068306), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))
                panel.SetSize(165, 300)
                ' Keeps 413's value key 1069460 but uses its own caption key.
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1069573), StringTable.GetResourceString(1069460))
                ' Value key 14668 here, where 411 to 413 use 202540.
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(14668))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068565), StringTable.GetResourceString(1068288))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1068293))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068588), StringTable.GetResourceString(920682))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1068611), StringTable.GetResourceString(1068306))

            ' Case 418 starts the second family. It uses itemCount 301, a first panel of width
            ' argument 214, a summary built from FormatList, and OneGroupN for ParseFieldValues.
            Case 418
                sectionTitle = StringTable.GetResourceString(878039)
                itemCount = 301
                ' Indices run from 0 to 301, giving 302 elements. Slot 301 holds a label below, so
                ' itemCount cannot drop below 301 without moving that label.
                ReDim items(itemCount)
                panel.AddPanel(214, 270, True)

                ' Slot 1's third argument comes from panel.FormatList rather than a literal, and
                ' its last argument is 150, not itemCount.
                items(1) = panel.BuildSummary(0, 2624, panel.FormatList(StringTable.GetResourceString(1069652), ""), 150)

                ' Labels in this family sit in slots 14, 38, 39, 292 to 294, 296 and 301. Several
                ' indices that hold labels in the 411 family (for example 30, 33 and 99) hold
                ' other controls here or are unused.
                items(14) = panel.AddLabel(StringTable.GetResourceString(177716))
                items(10) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3640, "", 110)
                items(38) = panel.AddLabel(StringTable.GetResourceString(247586))
                items(39) = panel.AddLabel(StringTable.GetResourceString(277655))
                items(292) = panel.AddLabel(StringTable.GetResourceString(841678))
                ' The power and alpha inputs take slots 9 and 8, the group inputs take 5, 7 and 6,
                ' and the ratio inputs take 2, 3 and 4.
                items(9) = panel.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1527)
                items(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                items(5) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(1069719), StringTable.GetResourceString(988960), 354, 1530)
                ' Slots 7 and 6 use the same NGroup_Controls type and differ only in their keys
                ' and their last numbers, 1528 and 1529.
                items(7) = panel.AddRangeInput(_RangeType.NGroup_Controls, StringTable.GetResourceString(1069778), StringTable.GetResourceString(21503), 339, 1528)
                items(6) = panel.AddRangeInput(_RangeType.NGroup_Controls, StringTable.GetResourceString(1069837), StringTable.GetResourceString(170700), 339, 1529)
                items(294) = panel.AddLabel(StringTable.GetResourceString(824698))
                ' Slot 123 holds the odds-ratio tool button, added just before the ratio input in
                ' slot 2 under the same label.
                items(123) = panel.BuildToolButton(_ToolButton.OddsRatio)
                items(2) = panel.AddRangeInput(_RangeType.Ratio_GT0, StringTable.GetResourceString(989141), StringTable.GetResourceString(867905), 353, 1085)
                items(3) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1069902), StringTable.GetResourceString(89543), 346, 647)
                items(4) = panel.AddRangeInput(_RangeType.R2_GE0, StringTable.GetResourceString(1069961), StringTable.GetResourceString(27325), 341, 1536)
                ' The second panel uses 90, 60 in both 418 and 419.
                panel.AddPanel(90, 60)
                items(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                ' Slot 46 comes from AddChartOptions instead of a combo box, still between
                ' EndUpdate and BeginUpdate.
                items(46) = panel.AddChartOptions()
                panel.BeginUpdate()

                ' Passes OneGroupN. The array has 302 slots at this point, but only those assigned
                ' above are filled.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                ' The extra and report checkboxes move to 299 and 300. Slot 170 is not assigned in
                ' this case.
                items(299) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddReportCheckBox()

                ' In this family a size call comes before the list items; in cases 411 to 414 none
                ' does.
                panel.SetSize(65, 60)
                ' Seven list items fill slots 20, 22 and 30 to 34. The options below repeat the
                ' same seven keys in the same order in slots 21, 35 to 37 and 40 to 42, and each
                ' of these keys is also the value key of one combo control.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1070020), 5, 3361, 2331, 0, 0, 0)
                items(32) = panel.AddListItem(StringTable.GetResourceString(1070027), 5, 3361, 2331, 0, 0, 0)
                items(33) = panel.AddListItem(StringTable.GetResourceString(1070034), 5, 3361, 2331, 0, 0, 0)
                items(34) = panel.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)
                ' Uses slot 301, the last valid index for itemCount 301.
                items(301) = panel.AddLabel(StringTable.GetResourceString(846160))

                ' Here slot 13 is built with BuildControl, passing two resource keys and 510, 0,
                ' 80.
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 2625 here and 2633 in 419; cases 411 to 414 pass 2599.
                PanelBuilder.AddSmallButtons(2625, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                ' Repeats the 65, 60 size used before the list items, after the blank row has been
                ' added.
                panel.SetSize(65, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(35) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(36) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, 0, 0, 0)
                items(37) = panel.AddListOption(StringTable.GetResourceString(1070020), 5, 3361, 2332, 0, 0, 0)
                items(40) = panel.AddListOption(StringTable.GetResourceString(1070027), 5, 3361, 2332, 0, 0, 0)
                items(41) = panel.AddListOption(StringTable.GetResourceString(1070034), 5, 3361, 2332, 0, 0, 0)
                items(42) = panel.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))

                ' SaveCursor appears only in 418 and 419, directly before the 65, 140 size that
                ' precedes the combo block.
                panel.SaveCursor()
                panel.SetSize(65, 140)
                ' Nine combo controls fill slots 150 to 158 out of order. Seven of their value
                ' keys match the list-item keys above, while slots 150 and 154 use 933433 and
                ' 14668, which appear nowhere else in this case.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070048), StringTable.GetResourceString(933433))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070091), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070114), StringTable.GetResourceString(1070020))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070139), StringTable.GetResourceString(1070027))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070164), StringTable.GetResourceString(1054164))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070189), StringTable.GetResourceString(1070034))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070214), StringTable.GetResourceString(1070041))
            ' Case 419 matches 418 except in the following: a first panel of 235, different
            ' captions and last numbers in slots 2 to 4, StdDevRange in slot 3, key 985696 in
            ' place of 1070034, and 2633 for AddSmallButtons.
            Case 419
                sectionTitle = StringTable.GetResourceString(878039)
                itemCount = 301
                ReDim items(itemCount)
                ' 235 here against 214 in 418. Every later panel call in this case matches 418.
                panel.AddPanel(235, 270, True)

                items(1) = panel.BuildSummary(0, 2624, panel.FormatList(StringTable.GetResourceString(1069652), ""), 150)

                items(14) = panel.AddLabel(StringTable.GetResourceString(177716))
                items(10) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3640, "", 110)
                items(38) = panel.AddLabel(StringTable.GetResourceString(247586))
                items(39) = panel.AddLabel(StringTable.GetResourceString(277655))
                items(292) = panel.AddLabel(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1527)
                items(293) = panel.AddLabel(StringTable.GetResourceString(301357))
                items(5) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(1069719), StringTable.GetResourceString(988960), 354, 1530)
                items(7) = panel.AddRangeInput(_RangeType.NGroup_Controls, StringTable.GetResourceString(1069778), StringTable.GetResourceString(21503), 339, 1528)
                items(6) = panel.AddRangeInput(_RangeType.NGroup_Controls, StringTable.GetResourceString(1069837), StringTable.GetResourceString(170700), 339, 1529)
                items(294) = panel.AddLabel(StringTable.GetResourceString(824698))
                items(123) = panel.BuildToolButton(_ToolButton.OddsRatio)
                ' Keeps Ratio_GT0 but uses caption key 1070239 and ends with 1297 where 418 ends
                ' with 1085.
                items(2) = panel.AddRangeInput(_RangeType.Ratio_GT0, StringTable.GetResourceString(1070239), StringTable.GetResourceString(867905), 353, 1297)
                ' StdDevRange with 681, 650 replaces 418's Prop01 input with 346, 647 in slot 3.
                items(3) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1070314), StringTable.GetResourceString(867905), 681, 650)
                ' Same R2_GE0 type and numbers as 418, with a different caption key.
                items(4) = panel.AddRangeInput(_RangeType.R2_GE0, StringTable.GetResourceString(1070373), StringTable.GetResourceString(27325), 341, 1536)
                panel.AddPanel(90, 60)
                items(296) = panel.AddLabel(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddChartOptions()
                panel.BeginUpdate()

                ' The same OneGroupN call as in 418, made at the same point in the order.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(299) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddReportCheckBox()

                panel.SetSize(65, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1070020), 5, 3361, 2331, 0, 0, 0)
                items(32) = panel.AddListItem(StringTable.GetResourceString(1070027), 5, 3361, 2331, 0, 0, 0)
                ' Key 985696 replaces 418's 1070034 in this slot. The same swap appears in option
                ' slot 41 and combo slot 152, keeping the three groups aligned.
                items(33) = panel.AddListItem(StringTable.GetResourceString(985696), 5, 3361, 2331, 0, 0, 0)
                items(34) = panel.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddLabel(StringTable.GetResourceString(846160))

                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 2633 is the only AddSmallButtons argument that differs from case 418.
                PanelBuilder.AddSmallButtons(2633, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddBlankRow()
                panel.SetSize(65, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(35) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(36) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, 0, 0, 0)
                items(37) = panel.AddListOption(StringTable.GetResourceString(1070020), 5, 3361, 2332, 0, 0, 0)
                items(40) = panel.AddListOption(StringTable.GetResourceString(1070027), 5, 3361, 2332, 0, 0, 0)
                ' Uses 985696 to match list item slot 33 above.
                items(41) = panel.AddListOption(StringTable.GetResourceString(985696), 5, 3361, 2332, 0, 0, 0)
                items(42) = panel.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddLabel(StringTable.GetResourceString(846438))

                ' Same SaveCursor and 65, 140 sequence as 418 before the nine combo controls.
                panel.SaveCursor()
                panel.SetSize(65, 140)
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070048), StringTable.GetResourceString(933433))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070091), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070114), StringTable.GetResourceString(1070020))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070139), StringTable.GetResourceString(1070027))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070164), StringTable.GetResourceString(1054164))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' Value key 985696, matching list item 33 and option 41 of this case.
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070189), StringTable.GetResourceString(985696))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070214), StringTable.GetResourceString(1070041))
        End Select
    End Sub

End Module
