' Builds the controls of one input sheet, chosen by a numeric procedure code, onto a
' caller-supplied PanelBuilder.PanelContext and records each created control in a caller-owned
' string array at a fixed slot. Every handled code sets the caption, fixes the array's upper
' bound, reallocates the array, and then adds panels, headings, inputs, check boxes, list entries
' and combo boxes in a set order. Codes 860 and 861 lay out every control inline. Codes 862 to 866
' hand most of the work to LayoutBuilder5 routines, differing only in the arguments they pass. Any
' other code returns with caption, upperIndex and items untouched.
Imports Pass2023.Enums

Module ReportSheetBuilder

    ''' <summary>
    ''' caption, upperIndex and items are outputs, replaced for every handled code; procedureId and
    ''' panel are only read here. Each slot written below must stay within 0..upperIndex, because a
    ''' larger index throws IndexOutOfRangeException after the ReDim. A caller must treat slots that
    ''' no assignment touches as Nothing.
    ''' </summary>
    Public Sub BuildSheetByCode(ByRef procedureId As Integer, ByRef caption As String, ByRef upperIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Scratch strings reused by each list built in case 860. Each list is rebuilt from fresh
        ' parts before use, so values left from an earlier list never leak into a later one.
        Dim listText, part1, part2, part3, part4, part5 As String
        Dim sectionWriter As PanelBuilder.PassSectionWriter
        Dim summaryText As String

        ' Codes outside 860 to 866 match no Case, so the method returns without allocating items
        ' or touching the panel.
        Select Case procedureId
            ' Inline layout: a first panel of inputs, a second panel of options, then matching
            ' result lists and combo boxes.
            Case 860
                caption = StringTable.GetResourceString(878039)
                upperIndex = 347
                ' ReDim without Preserve throws away whatever array the caller passed in. With
                ' upperIndex 347 there are 348 slots (0..347); the highest index used in this case
                ' is 343.
                ReDim items(upperIndex)
                '
                panel.AddPanel(190, 270, True)

                ' Two parts joined by resource 39637 give one separator, so the summary list has
                ' two entries.
                part1 = StringTable.GetResourceString(1072606)
                part2 = StringTable.GetResourceString(1072623)
                listText = part1 & StringTable.GetResourceString(39637) & part2
                ' Slot 1 holds the summary built from the formatted two-part list; this is the
                ' four-argument BuildSummary form, while cases 862 to 866 use a five-argument
                ' form.
                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(listText, ""), 155)

                ' Two labels share x 550 and sit at y -3 and 17, 20 units apart, so they stack one
                ' under the other.
                items(88) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(34) = panel.AddSectionTitle(StringTable.GetResourceString(177716))
                ' The variable list comes before the section titles and range inputs that follow,
                ' so it sits at the top of the first panel.
                items(7) = panel.AddVariableList(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 4163, 5595, "", 180)
                items(31) = panel.AddSectionTitle(StringTable.GetResourceString(247586))
                items(32) = panel.AddSectionTitle(StringTable.GetResourceString(841678))
                ' Power and Alpha inputs each take a label and a second text, followed by two
                ' numeric codes. Cases 860 and 861 pass the same arguments here, so the two sheets
                ' show matching fields.
                items(2) = panel.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(33) = panel.AddSectionTitle(StringTable.GetResourceString(301357))
                '
                part1 = StringTable.GetResourceString(919854)
                ' Four parts, three separators: the list in slot 313 offers four choices.
                part2 = StringTable.GetResourceString(919903)
                part3 = StringTable.GetResourceString(919942)
                part4 = StringTable.GetResourceString(919983)
                ' Resource 39637 goes between every pair of parts, never after the last one, so
                ' the list count equals the part count.
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' The visible text is resource 841932 followed straight after by the joined list;
                ' BuildControl gets both as one string.
                items(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & listText, 325)

                ' Slots 106, 317, 117, 118, 329 and 330 make the group of range inputs that
                ' follows the slot-313 list.
                items(106) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Same label and codes (1794, 1064) as slot 320 further down; only the slot index
                ' tells the two fields apart.
                items(317) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc takes resource 89550 as its second text and code 1795, unlike the
                ' NGroup rows around it.
                items(118) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                '
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' Second list, five parts with four separators, built the same way as slot 313 but
                ' under title 920177.
                items(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & listText, 325)

                ' Repeats the labels of slots 317, 117, 118 and 330. The first two rows keep the
                ' same numeric codes; slot 322 ends in 3285 instead of 3283, and slot 328 ends in
                ' 3287 instead of 3289.
                items(320) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddSectionTitle(StringTable.GetResourceString(824698))
                items(75) = panel.AddSubHeading(StringTable.GetResourceString(825182))
                ' Unlike the first variable list (slot 7, extra text ""), this one passes resource
                ' 1137920 as its extra text and a width of 150 instead of 180.
                items(26) = panel.AddVariableList(_ButtonType.ListBox2, StringTable.GetResourceString(1188557), 0, 4164, 5596, StringTable.GetResourceString(1137920), 150)


                ' Prop01, Ratio_GT0 and Prop_GE0_LT1 inputs use distinct range types with their
                ' own codes (1441, 1455, 1441) and ids 5598, 5599 and 5597.
                items(8) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1188600), StringTable.GetResourceString(937544), 1441, 5598)
                items(6) = panel.AddRangeInput(_RangeType.Ratio_GT0, StringTable.GetResourceString(1188657), StringTable.GetResourceString(867905), 1455, 5599)
                items(76) = panel.AddSubHeading(StringTable.GetResourceString(1188688))
                items(5) = panel.AddRangeInput(_RangeType.Prop_GE0_LT1, StringTable.GetResourceString(1188729), StringTable.GetResourceString(937544), 1441, 5597)


                '

                panel.AddPanel(90, 60)
                ' Starts the option block in the second panel, which is 90 by 60.
                items(35) = panel.AddSectionTitle(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 matches the slot the interactions check box gets two lines
                ' below. Change one and the other must change too; case 861 follows the same rule
                ' with 112.
                items(28) = panel.AddNumberedCheckBox(46)
                ' The interactions check box is added between EndUpdate and BeginUpdate, the
                ' reverse of the usual bracket order. Keep this exact sequence around it.
                panel.EndUpdate()
                ' Stored in slot 46, the number given to AddNumberedCheckBox just above.
                items(46) = panel.AddInteractionsCheckBox()
                ' BeginUpdate is called again before the remaining check boxes are added.
                panel.BeginUpdate()
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddMinMaxCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddBetaFormatCheckBox()
                ' Saves the cursor after the last check box, before SetSize and the result list
                ' below.
                panel.SaveCursor()

                'mc 130,60
                panel.SetSize(130, 60)
                ' Six AddListItem rows share the codes 5, 3361, 2331. The same six labels reappear
                ' as AddListOption rows with 2332 and again as combo boxes, so a new entry has to
                ' go into all three groups.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)
                items(44) = panel.AddListItem(StringTable.GetResourceString(1188786), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                '


                items(39) = panel.AddSectionTitle(StringTable.GetResourceString(846160))

                ' Text input in slot 13 with an empty default string, code 1034, and 510, 0, 80 as
                ' trailing numbers.
                items(13) = panel.AddTextInput(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Only these six caption ids are set before the writer goes to AddPlainButtons.
                ' Fields left unassigned keep their default values.
                With sectionWriter

                    ' The field suffixes (15, 16, 27-30) do not follow the values (59, 65-69);
                    ' each value is tied to its named field, not to its position.
                    .CaptionId15 = 59
                    .CaptionId16 = 65
                    .CaptionId27 = 66
                    .CaptionId28 = 67
                    .CaptionId29 = 68
                    .CaptionId30 = 69
                    '
                End With
                '
                Call PanelBuilder.AddPlainButtons(4168, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' A third panel, 130 by 60; the trailing True matches the first panel's call.
                panel.AddPanel(130, 60, True) 'mc 130,60
                items(18) = panel.AddDivider()


                ' Mirror of the AddListItem rows above: same labels and first numbers, with 2332
                ' in place of 2331. The slots differ (21, 310, 339, 340, 343, 311).
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
                items(343) = panel.AddListOption(StringTable.GetResourceString(1188786), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                '
                items(19) = panel.AddSectionTitle(StringTable.GetResourceString(846438))


                ' Taller area (130 by 140) for the eleven combo boxes that follow.
                panel.SetSize(130, 140)
                ' Every combo box passes 1132 as its last argument. Only the label, the second
                ' text and the third number change from row to row.
                items(49) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1188807), 4169, 1132)
                items(58) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(842078), StringTable.GetResourceString(247317), 1857, 1132)
                items(51) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1188786), StringTable.GetResourceString(1188836), 4165, 1132)
                items(52) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1188841), StringTable.GetResourceString(1188852), 4167, 1132)
                items(53) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1188861), StringTable.GetResourceString(1188872), 4166, 1132)


            ' Like 860, inline layout, but with fewer slots and with no separated list texts or
            ' section writer.
            Case 861
                caption = StringTable.GetResourceString(878039)
                ' 171 slots (0..170). Slot 170, the min/max check box, is the highest index used,
                ' so it sits exactly at the bound.
                upperIndex = 170
                ReDim items(upperIndex)
                '
                panel.AddPanel(245, 270, True)

                ' A single resource string is formatted as the summary list; nothing is joined
                ' here, unlike case 860.
                summaryText = panel.FormatList(StringTable.GetResourceString(1188881), "")
                items(10) = panel.BuildSummary(1, 4049, summaryText, 155)
                items(14) = panel.AddSectionTitle(StringTable.GetResourceString(977105))
                ' Same variable-list label as case 860, but the third argument is 2 rather than 0,
                ' and the ids are 3374 and 5632.
                items(5) = panel.AddVariableList(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 3374, 5632, "", 180)
                items(38) = panel.AddSectionTitle(StringTable.GetResourceString(247586))
                items(40) = panel.AddSectionTitle(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(41) = panel.AddSectionTitle(StringTable.GetResourceString(301357))
                ' Three sample-size inputs. Slots 7 and 4 share range type N_GE2_N_M and second
                ' text 9734; slot 6 uses N_GE1_K_AB and 9731.
                items(7) = panel.AddRangeInput(_RangeType.N_GE2_N_M, StringTable.GetResourceString(937245), StringTable.GetResourceString(9734), 309, 5628)
                items(6) = panel.AddRangeInput(_RangeType.N_GE1_K_AB, StringTable.GetResourceString(1188900), StringTable.GetResourceString(9731), 370, 5626)
                items(4) = panel.AddRangeInput(_RangeType.N_GE2_N_M, StringTable.GetResourceString(1188959), StringTable.GetResourceString(9734), 370, 5627)
                items(29) = panel.AddSectionTitle(StringTable.GetResourceString(824698))

                items(3) = panel.AddRangeInput(_RangeType.Delta_Std, StringTable.GetResourceString(1189034), StringTable.GetResourceString(990384), 311, 5629)
                items(2) = panel.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1189105), StringTable.GetResourceString(89543), 311, 5630)
                items(1) = panel.AddRangeInput(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1189160), StringTable.GetResourceString(89543), 111, 5631)
                ' Second panel of 60 by 60, smaller than the 90 by 60 used for the same block in
                ' case 860.
                panel.AddPanel(60, 60)
                items(43) = panel.AddSectionTitle(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 112 matches the slot the interactions check box receives next, in the same way
                ' 46 does in case 860.
                items(28) = panel.AddNumberedCheckBox(112)
                ' Same EndUpdate / interactions check box / BeginUpdate order as in case 860.
                panel.EndUpdate()
                items(112) = panel.AddInteractionsCheckBox()
                panel.BeginUpdate()
                items(161) = panel.AddFirstCheckBox()
                items(94) = panel.AddThirdCheckBox()
                ' Slot 170 is the top slot permitted by upperIndex 170.
                items(170) = panel.AddMinMaxCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(44) = panel.AddBetaFormatCheckBox()

                ' Five result list items share the codes 5, 3361, 2331. Each label returns as an
                ' AddListOption row (2332) and as a combo box further down.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(92) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(1189225), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(34) = panel.AddListItem(StringTable.GetResourceString(976688), 5, 3361, 2331, 0, 0, 0)

                items(45) = panel.AddSectionTitle(StringTable.GetResourceString(846160))
                ' The text box is made through BuildControl with a label and default text; case
                ' 860 uses AddTextInput instead.
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Small-button form with no section writer, code 4195, width 150.
                Call PanelBuilder.AddSmallButtons(4195, items, panel, 150)

                ' Third panel, 170 by 150, followed by a divider in slot 18.
                panel.AddPanel(170, 150)
                items(18) = panel.AddDivider()
                ' The cursor is saved here and again before the combo boxes at 80 by 140.
                panel.SaveCursor()

                'mc 60 60
                panel.SetSize(60, 60) '
                ' Options mirror the five list items above: same labels, with 2332 instead of
                ' 2331.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(93) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption(StringTable.GetResourceString(1189225), 5, 3361, 2332, 0, 0, 0)
                items(97) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(98) = panel.AddListOption(StringTable.GetResourceString(976688), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionTitle(StringTable.GetResourceString(846438))

                'mc 80 140
                panel.SaveCursor()
                ' Area resized to 80 by 140 for the nine combo boxes in slots 150-158.
                panel.SetSize(80, 140) '
                ' Slots 150-158 are filled in order. As in case 860, each passes 1132 as its final
                ' argument.
                items(150) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(176367), 4188, 1132)
                items(151) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(152) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(153) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 4189, 1132)
                items(154) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 4190, 1132)
                items(155) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 4191, 1132)
                items(156) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1189225), StringTable.GetResourceString(1189234), 4192, 1132)
                items(157) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 4193, 1132)
                items(158) = panel.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 4194, 1132)


            ' Cases 862 to 866 keep the same frame: caption, ReDim, AddPanel with a width, summary
            ' in slot 1, then LayoutBuilder5 routines fed the shared items array and panel.
            Case 862
                ' Declared inside the Case block, so each case has its own panelWidth and
                ' headerText; these names do not clash with those in later cases.
                Dim panelWidth As Integer
                Dim headerText As String
                caption = StringTable.GetResourceString(878039)
                ' 301 slots (0..300). The LayoutBuilder5 routines write into items, so every index
                ' they use must stay within this bound.
                upperIndex = 300
                ReDim items(upperIndex)
                '
                panelWidth = 170
                ' Four-argument AddPanel. The third argument is -2 here, -4 in 864 and 866, and -3
                ' in 865.
                panel.AddPanel(panelWidth, 270, -2, True)

                headerText = StringTable.GetResourceString(1189241)
                ' Five-argument BuildSummary form (1, 944, 3690, text, 155). Only the header text
                ' changes across cases 862 to 866.
                items(1) = panel.BuildSummary(1, 944, 3690, headerText, 155)


                ' The first argument of each LayoutBuilder5 call selects the variant for this
                ' code. FillEntriesByCode gets 20, 21, 22, 23 and 24 in cases 862 to 866.
                Call LayoutBuilder5.FillThresholdRows(9, items, panel)
                Call LayoutBuilder5.FillEntriesByCode(20, items, panel)

                ' panelWidth goes to this and later calls so they use the same width as the
                ' AddPanel call above.
                Call LayoutBuilder5.BuildButtonPanel(2, panelWidth, items, panel)
                Dim leftText, rightText As String
                ' Both texts start empty. They go first to BuildSummaryLayout and then, unchanged
                ' by this method, to AddPrimaryLabels.
                leftText = ""
                rightText = ""
                Call LayoutBuilder5.BuildSummaryLayout(panelWidth, leftText, rightText, items, panel)


                ' AddPrimaryLabels is called only in this case; cases 863 to 866 use
                ' BuildButtonLayout and BuildRangeLabels at this point instead.
                Call LayoutBuilder5.AddPrimaryLabels(0, panelWidth, leftText, rightText, items, panel)
                Dim tableIds() As Integer
                Dim tableKeys() As String
                Dim keyWriter As PanelBuilder.PassSectionWriter
                ' Both arrays are built with four entries. Ids and keys are written in matching
                ' order for BuildTables.
                tableIds = New Integer() {5611, 5529, 5612, 5614}

                tableKeys = New String() {StringTable.GetResourceString(21503),
                                StringTable.GetResourceString(867905),
                                StringTable.GetResourceString(9731),
                                StringTable.GetResourceString(21503)
                               }
                ' The table variant is 6 here, 7 in cases 863 and 864, and 8 in cases 865 and 866.
                Call LayoutBuilder5.BuildTables(6, tableIds, tableKeys, items, panel)


                ' FillBaseRows is used only in this case. The other codes call FillStateRows with
                ' a row variant and the width.
                Call LayoutBuilder5.FillBaseRows(0, panelWidth, items, panel)
                Call LayoutBuilder5.BuildMainScreen(1, items, panel)
                Call LayoutBuilder5.ConfigureControls(2, 1, items, panel)


                ' Nothing else in this method assigns keyWriter, so SetKeyCodes must run before
                ' AddSmallButtons uses it.
                Call LayoutBuilder5.SetKeyCodes(0, keyWriter)
                ' Button code 4182. Cases 863 to 866 use 4203, 4204, 4205 and 4208.
                Call PanelBuilder.AddSmallButtons(4182, keyWriter, items, panel, 150)


                ' The last two calls finish the layout. BuildButtonLayout2 takes a variant and a
                ' second number, which is 0 here.
                Call LayoutBuilder5.BuildLayout(20, items, panel)
                Call LayoutBuilder5.BuildButtonLayout2(5, 0, items, panel)

            ' Same sequence as cases 864 to 866: threshold rows, entries, button panel, button
            ' layout, range labels, tables, state rows, main screen, controls, keys, buttons,
            ' layout.
            Case 863
                Dim panelWidth As Integer
                Dim headerText As String
                caption = StringTable.GetResourceString(878039)
                upperIndex = 250
                ReDim items(upperIndex)
                '
                panelWidth = 193
                ' Width 193 is shared by cases 863 to 866; only case 862 uses 170.
                panel.AddPanel(panelWidth, 270, -2, True)

                headerText = StringTable.GetResourceString(1186740)

                items(1) = panel.BuildSummary(1, 944, 3690, headerText, 155)


                ' Threshold variant 2, shared with case 864. Cases 865 and 866 use 1 and case 862
                ' uses 9.
                Call LayoutBuilder5.FillThresholdRows(2, items, panel)
                Call LayoutBuilder5.FillEntriesByCode(21, items, panel)
                Call LayoutBuilder5.BuildButtonPanel(1, panelWidth, items, panel)
                Call LayoutBuilder5.BuildButtonLayout(0, panelWidth, items, panel)
                Call LayoutBuilder5.BuildRangeLabels(0, items, panel)

                Dim tableIds() As Integer
                Dim tableKeys() As String
                Dim keyWriter As PanelBuilder.PassSectionWriter
                ' Same ids as case 864. The four keys are the same in both cases, but the first
                ' and third are swapped.
                tableIds = New Integer() {3692, 5642, 5643, 5633}

                tableKeys = New String() {StringTable.GetResourceString(867734),
                                      StringTable.GetResourceString(892473),
                                      StringTable.GetResourceString(89543),
                                      StringTable.GetResourceString(178762)
                                }
                ' Variant 7 builds tables from the four id/key pairs above.
                Call LayoutBuilder5.BuildTables(7, tableIds, tableKeys, items, panel)
                Call LayoutBuilder5.FillStateRows(4, panelWidth, items, panel)

                Call LayoutBuilder5.BuildMainScreen(1, items, panel)
                Call LayoutBuilder5.ConfigureControls(0, 19, items, panel)
                ' SetKeyCodes fills keyWriter before AddSmallButtons reads it, as in case 862.
                Call LayoutBuilder5.SetKeyCodes(0, keyWriter)
                Call PanelBuilder.AddSmallButtons(4203, keyWriter, items, panel, 150)

                Call LayoutBuilder5.BuildLayout(28, items, panel)
                Call LayoutBuilder5.BuildButtonLayout2(6, 0, items, panel)

            ' Differs from case 863 only in the AddPanel offset (-4), the variant arguments, the
            ' table key order, button code 4204 and BuildButtonLayout2(6, 2).
            Case 864
                Dim panelWidth As Integer
                Dim headerText As String
                caption = StringTable.GetResourceString(878039)
                upperIndex = 250
                ReDim items(upperIndex)
                '
                panelWidth = 193
                ' Offset -4 is also used by case 866.
                panel.AddPanel(panelWidth, 270, -4, True)

                headerText = StringTable.GetResourceString(1186740)
                items(1) = panel.BuildSummary(1, 944, 3690, headerText, 155)

                Call LayoutBuilder5.FillThresholdRows(2, items, panel)
                Call LayoutBuilder5.FillEntriesByCode(22, items, panel)
                ' Button panel variant 0, where case 863 uses 1.
                Call LayoutBuilder5.BuildButtonPanel(0, panelWidth, items, panel)
                Call LayoutBuilder5.BuildButtonLayout(0, panelWidth, items, panel)
                ' Range-label variant 1; cases 863 and 865 pass 0, case 866 passes 29.
                Call LayoutBuilder5.BuildRangeLabels(1, items, panel)

                Dim tableIds() As Integer
                Dim tableKeys() As String
                tableIds = New Integer() {3692, 5642, 5643, 5633}

                ' First and third keys are swapped compared with case 863, while tableIds stays
                ' the same.
                tableKeys = New String() {StringTable.GetResourceString(89543),
                                       StringTable.GetResourceString(892473),
                                       StringTable.GetResourceString(867734),
                                       StringTable.GetResourceString(178762)
                                      }
                Dim keyWriter As PanelBuilder.PassSectionWriter
                Call LayoutBuilder5.BuildTables(7, tableIds, tableKeys, items, panel)
                Call LayoutBuilder5.FillStateRows(4, panelWidth, items, panel)
                Call LayoutBuilder5.BuildMainScreen(1, items, panel)
                ' ConfigureControls takes 0 and a per-case number: 19, 20, 21 and 22 in cases 863
                ' to 866, and 2 and 1 in case 862.
                Call LayoutBuilder5.ConfigureControls(0, 20, items, panel)


                ' keyWriter is declared just above BuildTables in this case but is still first
                ' assigned here, before AddSmallButtons.
                Call LayoutBuilder5.SetKeyCodes(0, keyWriter)
                Call PanelBuilder.AddSmallButtons(4204, keyWriter, items, panel, 150)


                Call LayoutBuilder5.BuildLayout(22, items, panel)
                ' Second argument 2, which case 866 also uses; cases 863 and 865 pass 0.
                Call LayoutBuilder5.BuildButtonLayout2(6, 2, items, panel)

            ' Threshold variant 1, BuildButtonLayout variant 1, table variant 8 and state-row
            ' variant 3 mark this group together with case 866.
            Case 865
                Dim panelWidth As Integer
                Dim headerText As String
                caption = StringTable.GetResourceString(878039)
                upperIndex = 250
                ReDim items(upperIndex)
                '
                panelWidth = 193
                ' Offset -3 is used only by this case.
                panel.AddPanel(panelWidth, 270, -3, True)

                headerText = StringTable.GetResourceString(1186740)
                items(1) = panel.BuildSummary(1, 944, 3690, headerText, 155)


                Call LayoutBuilder5.FillThresholdRows(1, items, panel)
                Call LayoutBuilder5.FillEntriesByCode(23, items, panel)
                Call LayoutBuilder5.BuildButtonPanel(1, panelWidth, items, panel)
                Call LayoutBuilder5.BuildButtonLayout(1, panelWidth, items, panel)
                Call LayoutBuilder5.BuildRangeLabels(0, items, panel)

                Dim tableIds() As Integer
                Dim tableKeys() As String
                Dim keyWriter As PanelBuilder.PassSectionWriter
                ' Ids differ from cases 863 and 864; the second and third keys are the same
                ' resource (867905).
                tableIds = New Integer() {3692, 5529, 5528, 5645}

                tableKeys = New String() {StringTable.GetResourceString(21503),
                                StringTable.GetResourceString(867905),
                                StringTable.GetResourceString(867905),
                                StringTable.GetResourceString(178762)
                               }
                ' Table variant 8, shared with case 866.
                Call LayoutBuilder5.BuildTables(8, tableIds, tableKeys, items, panel)
                Call LayoutBuilder5.FillStateRows(3, panelWidth, items, panel)
                Call LayoutBuilder5.BuildMainScreen(1, items, panel)
                Call LayoutBuilder5.ConfigureControls(0, 21, items, panel)
                Call LayoutBuilder5.SetKeyCodes(0, keyWriter)
                Call PanelBuilder.AddSmallButtons(4205, keyWriter, items, panel, 150)
                Call LayoutBuilder5.BuildLayout(23, items, panel)
                Call LayoutBuilder5.BuildButtonLayout2(7, 0, items, panel)

            ' Same as case 865 apart from offset -4, range-label variant 29, third table id 5647,
            ' ConfigureControls 22, button code 4208 and layout arguments 24 and (7, 2).
            Case 866
                Dim panelWidth As Integer
                Dim headerText As String
                caption = StringTable.GetResourceString(878039)
                upperIndex = 250
                ReDim items(upperIndex)
                '
                panelWidth = 193
                ' Offset -4, as in case 864.
                panel.AddPanel(panelWidth, 270, -4, True)

                headerText = StringTable.GetResourceString(1186740)
                items(1) = panel.BuildSummary(1, 944, 3690, headerText, 155)

                Call LayoutBuilder5.FillThresholdRows(1, items, panel)
                Call LayoutBuilder5.FillEntriesByCode(24, items, panel)
                Call LayoutBuilder5.BuildButtonPanel(0, panelWidth, items, panel)
                Call LayoutBuilder5.BuildButtonLayout(1, panelWidth, items, panel)
                ' Range-label variant 29; every other case passes 0 or 1.
                Call LayoutBuilder5.BuildRangeLabels(29, items, panel)

                Dim tableIds() As Integer
                Dim tableKeys() As String
                ' Only the third id differs from case 865 (5647 instead of 5528); the keys are the
                ' same.
                tableIds = New Integer() {3692, 5529, 5647, 5645}

                tableKeys = New String() {StringTable.GetResourceString(21503),
                                       StringTable.GetResourceString(867905),
                                       StringTable.GetResourceString(867905),
                                       StringTable.GetResourceString(178762)
                                      }
                Dim keyWriter As PanelBuilder.PassSectionWriter
                Call LayoutBuilder5.BuildTables(8, tableIds, tableKeys, items, panel)
                Call LayoutBuilder5.FillStateRows(3, panelWidth, items, panel)
                Call LayoutBuilder5.BuildMainScreen(1, items, panel)
                Call LayoutBuilder5.ConfigureControls(0, 22, items, panel)

                Call LayoutBuilder5.SetKeyCodes(0, keyWriter)
                ' Button code 4208 follows SetKeyCodes, which fills keyWriter first.
                Call PanelBuilder.AddSmallButtons(4208, keyWriter, items, panel, 150)

                Call LayoutBuilder5.BuildLayout(24, items, panel)
                ' BuildButtonLayout2(7, 2) ends the last case. After End Select the method returns
                ' with the filled items array.
                Call LayoutBuilder5.BuildButtonLayout2(7, 2, items, panel)

        End Select


    End Sub

End Module
