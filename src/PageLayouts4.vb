''' <summary>
''' Builds the input screen for group-sequential procedures 640, 641, 642, 643, 644 and 648. Each
''' Case block declares its own locals and fills layoutItems from scratch, so a block can be edited
''' without affecting the others.
''' </summary>
Module PageLayouts4
    ''' <summary>
    ''' Sets the ByRef outputs for one procedure and adds that procedure's controls to panel in call
    ''' order. procedureId is only read. windowTitle is the same resource string in every case.
    ''' maxIndex is assigned before the ReDim and equals the upper bound of layoutItems afterwards.
    ''' Each slot receives whatever the panel call returns for that control.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef windowTitle As String, ByRef maxIndex As Integer, ByRef layoutItems() As String, ByRef panel As PanelBuilder.PanelContext)

        ' There is no Case Else. For any other procedureId, none of the ByRef outputs is assigned:
        ' windowTitle, maxIndex and layoutItems keep the caller's values, and nothing is added to
        ' panel.
        Select Case procedureId
            ' Case 640 is the only case that stores the summary in slot 186 and uses slot 1 for a
            ' report row. It also makes no ParseFieldValues call. Apart from the panel itself,
            ' AddSmallButtons is the only helper here that receives the whole array.
            Case 640
                ' All six procedures share this title. Only maxIndex and the layout differ between
                ' them.
                windowTitle = StringTable.GetResourceString(878039)
                ' The highest slot this case writes is 210, the extra checkbox. ReDim
                ' layoutItems(210) therefore gives 211 slots, indexed 0 to 210. Writing a higher
                ' index in this case would throw an IndexOutOfRangeException.
                maxIndex = 210
                ' ReDim without Preserve discards whatever array the caller passed in. Every slot
                ' this case does not assign stays Nothing, so an unused slot is always Nothing and
                ' never a value left over from an earlier call.
                ReDim layoutItems(maxIndex)
                ' The first panel's arguments differ by case. 641 passes (235, 280), 642 passes
                ' (235, 270), 643 passes (250, 270, -4), 644 passes (220, 270, -4) and 648 passes
                ' (230, 270, -2). Each case ends the call with True.
                panel.AddPanel(250, 270, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim summaryText, itemsText1, itemsText2, itemsText3, itemsText4 As String
                Dim labelWidth As Integer
                Dim panelWidth As Integer = 551
                ' FormatList receives one resource string and an empty second argument, and its
                ' result is what BuildSummary receives. Cases 641 to 648 first concatenate three
                ' resource strings and then make the same FormatList call.
                summaryText = panel.FormatList(StringTable.GetResourceString(1076668), "")
                ' The summary is built with 1, id 3434 and width 190. Every other case passes 3438
                ' and 120 instead and stores the result in slot 1.
                layoutItems(186) = panel.BuildSummary(1, 3434, summaryText, 190)
                labelWidth = 135
                ' Headers 139 and 165 are added one after the other with resources 841678 and
                ' 247586 in all six cases. They always come directly before the Power and Alpha
                ' inputs.
                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                ' Slots 31 and 32 hold the Power and Alpha inputs in every case, with field ids
                ' 1286 and 311. Only the Alpha caption and the last argument vary between cases.
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                ' toolButtonLeft is the x argument for the four InputSpreadsheet buttons in this
                ' case. Slots 115 and 116 get 614, and slots 47 and 68 get 614 - 11 = 603.
                Dim toolButtonLeft As Integer = 614
                Dim buttonWidth As Integer = 95
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(1124336))
                layoutItems(34) = panel.AddHeader(StringTable.GetResourceString(1076778))
                ' Slots 115 and 116 receive identical calls, (InputSpreadsheet, 614, 3909). In
                ' cases 643 and 644 slot 115 is a header instead. In cases 642, 643, 644 and 648
                ' slot 116 is a Prop01 input.
                layoutItems(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolButtonLeft, 3909)
                layoutItems(116) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolButtonLeft, 3909)
                ' Combo 38 uses the short form ending in 350, 3884, 100. Combos 41, 42, 46, 57 and
                ' 66 all end with an empty string, 270, 0, 0. In cases 642 to 648 slot 38 holds a
                ' plot option instead.
                layoutItems(38) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3884, 100)

                ' Each formatted list is built directly before the list input that uses it.
                ' itemsText3 pairs with slot 39, itemsText4 with slot 56, and itemsText2 with slot
                ' 65.
                itemsText3 = panel.FormatList(StringTable.GetResourceString(1076811), "")
                ' Lists 39 and 56 share caption resource 1076924 and pass 0 as the third argument.
                ' They differ in ids (3432 and 4431, 3433 and 3872) and in width (220 and 250).
                layoutItems(39) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3432, 4431, itemsText3, 220)
                ' Combos 41, 42, 46 and 57 all pass 2747 as the fourth argument. Their captions,
                ' hint resources and last ids tell them apart, for example 3875 here and 3868 for
                ' slot 42.
                layoutItems(41) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124405), StringTable.GetResourceString(315979), 2747, 3875, "", 270, 0, 0)
                layoutItems(42) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3868, "", 270, 0, 0)
                ' Slots 40 and 49 share the NGroup_GT1 range type and caption 9737 but write to
                ' separate field ids, 3869 and 3870. Changing one leaves the other as it is.
                layoutItems(40) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124452), StringTable.GetResourceString(9737), 1897, 3869)
                layoutItems(49) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1124501), StringTable.GetResourceString(9737), 1897, 3870)

                ' The multi-line text inputs in slots 43, 58, 48 and 67 share hint resource 322374
                ' and three trailing zeros. Only their ids differ: 3871, 3874, 3982 and 3985.
                layoutItems(43) = panel.AddTextInput(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1124560), StringTable.GetResourceString(322374), 3871, 0, 0, 0)

                itemsText4 = panel.FormatList(StringTable.GetResourceString(1077250), "")
                layoutItems(56) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3433, 3872, itemsText4, 250)
                layoutItems(57) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3873, "", 270, 0, 0)
                layoutItems(58) = panel.AddTextInput(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3874, 0, 0, 0)
                ' Header 35 opens the section that holds the IntegerRange2To100 input. In cases
                ' 641 to 648 slot 35 is built with AddSubHeader instead of AddHeader.
                layoutItems(35) = panel.AddHeader(StringTable.GetResourceString(1124069))
                ' Slot 74 holds the only IntegerRange2To100 input in the whole method, with ids
                ' 2637 and 4424.
                layoutItems(74) = panel.AddRangeInput(Pass2023.Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1124094), StringTable.GetResourceString(2681), 2637, 4424)

                ' Header 160 with resource 824698 appears in all six cases. Here it is followed by
                ' two subheaders, 112 and 174. Each subheader opens a block of tool button, list,
                ' combo and multi-line text input.
                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                layoutItems(112) = panel.AddSubHeader(StringTable.GetResourceString(1125435))
                ' In each subheader block the tool button is added before its list. Button 47
                ' precedes list 45, and later button 68 precedes list 65.
                layoutItems(47) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolButtonLeft - 11, 3353)
                itemsText1 = panel.FormatList(StringTable.GetResourceString(1077656), "")
                ' List 45 passes a resource string directly as its items and ends with 220, 0, 0.
                ' List 65 below passes the FormatList result itemsText2 and ends with 250, 0, 0.
                layoutItems(45) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1077663), 0, 2700, 4445, StringTable.GetResourceString(1077696), 220, 0, 0)
                layoutItems(46) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077711), StringTable.GetResourceString(1080699), 2747, 4444, "", 270, 0, 0)
                layoutItems(48) = panel.AddTextInput(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077744), StringTable.GetResourceString(322374), 3982, 0, 0, 0)

                layoutItems(174) = panel.AddSubHeader(StringTable.GetResourceString(1079559))
                layoutItems(68) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet, toolButtonLeft - 11, 3353)
                itemsText2 = panel.FormatList(StringTable.GetResourceString(1079576), "")
                layoutItems(65) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079665), 0, 2811, 3983, itemsText2, 250, 0, 0)
                layoutItems(66) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1050296), 2812, 3984, "", 270, 0, 0)
                layoutItems(67) = panel.AddTextInput(Pass2023.Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079706), StringTable.GetResourceString(322374), 3985, 0, 0, 0)

                ' Subheader 113 introduces the single correlation input in slot 7. In case 641 the
                ' same slot number introduces the StdDev tool button and the StdDev input.
                layoutItems(113) = panel.AddSubHeader(StringTable.GetResourceString(1124877))

                ' Slot 7 is validated as Corr_GE0_LT1 here, while cases 641 and 642 store a
                ' Corr_GTNeg1_LT1 input in slot 7. The slot number does not determine the range
                ' type.
                layoutItems(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(89543), 461, 4427, "", 0, 0, 0)

                ' Header 130 opens a list and range input pair. In cases 643, 644 and 648 slot 130
                ' is a vertical spacer. In cases 642 to 648 slot 91 holds the list that follows
                ' the OddsRatio tool button.
                layoutItems(130) = panel.AddHeader(StringTable.GetResourceString(1124145))
                layoutItems(91) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1124226), 0, 3428, 4428, StringTable.GetResourceString(1124265), 110, 0, 0)
                ' Prop_GE0_LT1_Small is used only in this call. In cases 642 to 648 slot 95 holds
                ' the BuildControl companion of the range input in slot 94.
                layoutItems(95) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop_GE0_LT1_Small, StringTable.GetResourceString(1124276), StringTable.GetResourceString(27325), 2668, 4429, "", 0, 0, 0)

                ' The options block (header 185, checkboxes 182 and 28, and combo 175) uses
                ' identical arguments in all six cases. Keep the copies in step.
                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                ' Checkbox 182 passes resource 246747, 1 and 226. Checkbox 28 passes the same 1
                ' with 1483 and adds a fourth argument from FormatList. VB evaluates that
                ' FormatList call before AddCheckBox runs.
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                ' Combo 175 is placed between EndUpdate and BeginUpdate in every case. Move the
                ' pair together with the combo.
                panel.EndUpdate()
                ' Combo 175 has an empty caption and the longest trailing arguments of any combo
                ' here, ending in 60, 205, 1. Its hint resource 21503 is also the hint of the
                ' StdDevRange input in case 641.
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' The checkboxes are added in the order First, Third, Extra, Second, into slots
                ' 180, 90, 210 and 181. This call order is the same in every case.
                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                ' Because maxIndex is 210 here, slot 210 is the last index of the array. This is
                ' the only assignment the method makes to that slot in this case.
                layoutItems(210) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()

                ' leftWidth applies to the left report column, rightWidth to the right column, and
                ' rowHeight to both columns and to the plot options.
                leftWidth = 70
                rightWidth = 75
                rowHeight = 60

                ' AddReportsLabel takes no arguments and goes into slot 140 in all six cases,
                ' directly before the SaveCursor call that starts the report rows.
                layoutItems(140) = panel.AddReportsLabel()

                ' In every two-column section, SaveCursor comes directly before the first
                ' left-column row and RestoreCursor directly after PushState. A new left-column
                ' row belongs after SaveCursor and before PushState.
                panel.SaveCursor()
                ' Every report row passes 5, 3361, 2331, rowHeight and 0 unchanged, so only the
                ' caption resource and the width argument vary. Here the width is leftWidth, 70.
                layoutItems(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(1047075), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, rowHeight, 0, leftWidth)
                ' Statements joined by ':' run left to right, so slot 6 is added before slot 14.
                layoutItems(6) = panel.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, rowHeight, 0, leftWidth) : layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331, rowHeight, 0, leftWidth)

                ' PushState and PopState(True) enclose the right column together with
                ' RestoreCursor and the base of 210. The base returns to 0 after PopState, before
                ' header 147 is built.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Slot 19 is the first right-column row and receives rightWidth, 75, which is five
                ' more than the left column's 70.
                layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(1124934), 5, 3361, 2331, rowHeight, 0, rightWidth)
                ' Rows are added in the order 10, 9, 1, 3. Slot 1 here is the report row that
                ' moves the summary to slot 186.
                layoutItems(10) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(9) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(1) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(3) = panel.AddListItem(StringTable.GetResourceString(1076439), 5, 3361, 2331, rowHeight, 0, rightWidth)

                ' Every PushState(True) in the method is closed by PopState(True), and the next
                ' call after it is SetSecondaryBase(0).
                panel.PopState(True)

                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                ' Header 147 and text box 163 use the same arguments in all six cases.
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' AddSmallButtons receives the whole array. Its first argument differs per case
                ' (3454, 3460, 3461, 3477, 3478, 3480), and the last is 170 in 640 to 642 and 180
                ' in the others.
                PanelBuilder.AddSmallButtons(3454, layoutItems, panel, 170)

                panel.AddPanel(100, 140)
                ' AddPlotLabel fills slot 89 in all six cases. SaveCursor follows it, in the same
                ' way as before the report rows.
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()

                ' The widths are reassigned for the plot section: leftWidth drops from 70 to 65.
                ' rowHeight keeps the value 60 set for the report rows.
                leftWidth = 65
                rightWidth = 55


                ' Plot rows reuse the report captions but pass 2332 where report rows pass 2331.
                ' This case adds them in a single column at leftWidth.
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                ' Plot options 8 and 21 take captions 841709 and 841731, the same as report rows
                ' 11 and 13 (10 and 13 in case 648). This pairing holds in all six cases.
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                ' Plot options 85 and 77 reuse the captions of report rows 1 and 3, resources
                ' 883124 and 1076439. No other case stores anything in slot 77.
                layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(77) = panel.AddListOption(StringTable.GetResourceString(1076439), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.SetSecondaryBase(0)
                ' Header 109, resource 1045667, opens the table section in all six cases. In every
                ' case it is followed by SaveCursor and then a SetWidth call for the left column.
                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))
                panel.SaveCursor()

                ' SetWidth(65) is called once before the six left-column combos, and those combos
                ' pass no width of their own. The right column calls SetWidth(70) after its
                ' PushState.
                panel.SetWidth(65)
                ' The table captions 841709 and 841731 match the Power and Alpha inputs and report
                ' rows, so a quantity is labelled the same way in every section.
                layoutItems(167) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3431, 1132)
                ' Every table combo passes 1132 as its last argument, so caption, hint and fourth
                ' argument tell them apart. In this left column the fourth arguments are 3431,
                ' 397, 395, 3168, 3452 and 3453.
                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124763), StringTable.GetResourceString(1124778), 3168, 1132)
                ' Combos 153 and 161 share hint resource 1047082. They differ only in caption and
                ' fourth argument, 3452 and 3453.
                layoutItems(153) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047075), StringTable.GetResourceString(1047082), 3452, 1132)
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1124953), StringTable.GetResourceString(1047082), 3453, 1132)

                ' The right table column gets a base of 280 instead of the 210 used for the right
                ' report column. Cases 641 to 644 keep the same pair of values, and case 648
                ' raises both by 20.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(280)
                panel.SetWidth(70)
                ' Combos 170, 156, 159 and 169 take the captions of report rows 6, 10, 1 and 3.
                ' Combos 172 and 157 have captions that no report row in this case uses.
                layoutItems(172) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 3169, 1132)
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077856), StringTable.GetResourceString(1077861), 2805, 1132)
                layoutItems(170) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1079813), 2813, 1132)
                layoutItems(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132)
                layoutItems(159) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132)
                layoutItems(169) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(835198), 2706, 1132)
                panel.PopState(True)

                ' Clearing the base here leaves panel at base 0 when the method returns.
                panel.SetSecondaryBase(0)

            ' Case 641 is the only case with a StdDev tool button and StdDevRange input, in slots
            ' 177 and 44. It is also the only case that uses the NotEq0 range type, in slot 4.
            ' maxIndex stays 210 as in case 640.
            Case 641
                windowTitle = StringTable.GetResourceString(878039)
                maxIndex = 210
                ReDim layoutItems(maxIndex)
                panel.AddPanel(235, 280, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim summaryPart1, summaryPart2, summaryPart3, summaryText As String
                Dim labelWidth As Integer

                Dim panelWidth As Integer = 551
                ' Each part is a separate GetResourceString call. The parts are concatenated as
                ' part 1, part 2, part 3 with no separator before FormatList sees them.
                summaryPart1 = StringTable.GetResourceString(1125520)
                summaryPart2 = StringTable.GetResourceString(1125535)
                summaryPart3 = StringTable.GetResourceString(1125548)
                ' The three parts are joined before FormatList is called, so it formats them as
                ' one text.
                summaryText = panel.FormatList(summaryPart1 & summaryPart2 & summaryPart3, "")
                ' Here the summary sits in slot 1, which this case does not reuse as a report row.
                layoutItems(1) = panel.BuildSummary(1, 3438, summaryText, 120)
                ' Both labels sit at x 540, at -3 and 17, which puts them 20 apart. Case 642
                ' repeats them, and 643, 644 and 648 use x 500 with other strings.
                layoutItems(178) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                layoutItems(179) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)

                labelWidth = 135

                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Alpha caption here is 1125565, which case 642 also uses. Cases 640, 643, 644
                ' and 648 use 841731. The last argument, 4430, matches cases 640 and 642.
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(1125565), StringTable.GetResourceString(841744), 311, 4430)
                Dim toolButtonLeft As Integer = 614
                Dim buttonWidth As Integer = 95
                ' Header 30 uses resource 301357 in cases 641 to 648 and 1124336 in case 640.
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(301357))
                ' Slots 2 and 3 use the same arguments as in case 642.
                layoutItems(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(315996), 1897, 4447)
                ' CountAtLeast1Range appears only in slot 3 of cases 641 and 642. Its fourth
                ' argument, 1897, is the same value the NGroup_GT1 input in slot 2 passes.
                layoutItems(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1125612), StringTable.GetResourceString(9737), 1897, 4446)
                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                layoutItems(35) = panel.AddSubHeader(StringTable.GetResourceString(918653))
                ' Slot 4 here has ids 736 and 4448. In case 643 the same slot holds a Prop01
                ' input, and in case 648 a list input.
                layoutItems(4) = panel.AddRangeInput(Pass2023.Enums._RangeType.NotEq0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(170700), 736, 4448)

                layoutItems(113) = panel.AddSubHeader(StringTable.GetResourceString(1125677))

                ' The StdDev tool button is added directly before the StdDev range input in slot
                ' 44.
                layoutItems(177) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                ' The StdDevRange input ends with an empty string and three zeros, with fourth
                ' argument 349 and id 4449.
                layoutItems(44) = panel.AddRangeInput(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 4449, "", 0, 0, 0)

                layoutItems(114) = panel.AddSubHeader(StringTable.GetResourceString(1125724))

                ' List 36, with ids 3455 and 4450 and width 280, is identical in cases 641 and
                ' 642. Cases 643 to 648 build slot 36 with 3462 and other resources.
                layoutItems(36) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1125789), 0, 3455, 4450, StringTable.GetResourceString(1125848), 280)
                ' Slots 37, 5 and 7 are three Corr_GTNeg1_LT1 inputs that share hint 89543 and
                ' fourth argument 461. They differ in caption and in ids 4451, 4452 and 4453. Case
                ' 642 repeats all three unchanged.
                layoutItems(37) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125867), StringTable.GetResourceString(89543), 461, 4451)
                layoutItems(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125930), StringTable.GetResourceString(89543), 461, 4452)
                layoutItems(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125997), StringTable.GetResourceString(89543), 461, 4453)

                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                panel.EndUpdate()
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' ParseFieldValues receives the array as it stands at this point. The checkboxes
                ' (180, 90, 210, 181) and every report, plot and table slot below have not been
                ' assigned yet by this method. Moving this call further down changes which slots
                ' it can see filled.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, layoutItems, panel)

                ' The checkboxes are built after ParseFieldValues here. Case 640 builds them
                ' directly after combo 175.
                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                layoutItems(210) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()
                ' Report column widths for this case are 65 and 85.
                leftWidth = 65
                rightWidth = 85
                rowHeight = 60
                layoutItems(140) = panel.AddReportsLabel()

                panel.SaveCursor()
                ' The left report column here holds four rows (11, 13, 18, 19) at width 65. The
                ' right column holds four more (16, 14, 10, 9) at width 85.
                layoutItems(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                ' Slot 18 is added before 19.
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, rowHeight, 0, leftWidth) : layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, rowHeight, 0, leftWidth)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Rows are added in the order 16, 14, 10, 9.
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1126062), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(10) = panel.AddListItem(StringTable.GetResourceString(1126069), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(9) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3460, layoutItems, panel, 170)

                panel.AddPanel(100, 140)
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()
                leftWidth = 65
                rightWidth = 65
                ' All five plot options in this case use leftWidth 65 and no PushState, so they
                ' form a single column. Cases 643 to 648 split their plot options into two
                ' columns.
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                ' Plot options are added in the order 76, 20, 85. Slots 76 and 20 share the
                ' captions of report rows 18 and 19.
                layoutItems(76) = panel.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, rowHeight, 0, leftWidth) : layoutItems(20) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, rowHeight, 0, leftWidth) : layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(1126076), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.SetSecondaryBase(0)
                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))

                panel.SaveCursor()

                ' The left table column here holds five combos at width 65. The right column holds
                ' five more at width 40, the narrowest table width in the method.
                panel.SetWidth(65)
                layoutItems(167) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3431, 1132)
                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Combos 155 and 153 take captions 14668 and 975102, which case 640 uses for
                ' report rows 9 and 10. Here they get hints 74384 and 178762 and fourth arguments
                ' 147 and 3456.
                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 147, 1132)
                layoutItems(153) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3456, 1132)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(280)
                panel.SetWidth(40)
                ' These right-column captions repeat the report row captions.
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                layoutItems(158) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                ' Combos 152, 157 and 150 have fourth arguments 3457, 3458 and 3459. Case 642
                ' repeats all three with the same captions and hints.
                layoutItems(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3457, 1132)
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1126062), StringTable.GetResourceString(1126093), 3458, 1132)
                layoutItems(150) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1126069), StringTable.GetResourceString(1126098), 3459, 1132)

                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Case 642 follows case 641 for the summary labels, the inputs in slots 2 and 3, and
            ' the correlation block. In place of the StdDev section it has an odds-ratio list with
            ' four paired range inputs, and it adds report rows 40, 41 and 42.
            Case 642
                windowTitle = StringTable.GetResourceString(878039)
                maxIndex = 210
                ReDim layoutItems(maxIndex)
                panel.AddPanel(235, 270, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim listPart1, listPart2, listPart3, listPart4, summaryPart1, summaryPart2, summaryPart3, summaryText As String
                Dim labelWidth As Integer
                Dim panelWidth As Integer = 551
                ' Parts 1126103 and 1126179 are also the first and third summary parts of cases
                ' 643 and 644. Only the middle part differs: 1126142 here and 1126406 there.
                summaryPart1 = StringTable.GetResourceString(1126103)
                summaryPart2 = StringTable.GetResourceString(1126142)
                summaryPart3 = StringTable.GetResourceString(1126179)
                summaryText = panel.FormatList(summaryPart1 & summaryPart2 & summaryPart3, "")
                layoutItems(1) = panel.BuildSummary(1, 3438, summaryText, 120)
                layoutItems(178) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                layoutItems(179) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                labelWidth = 135
                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(1125565), StringTable.GetResourceString(841744), 311, 4430)
                Dim toolButtonLeft As Integer = 614
                Dim buttonWidth As Integer = 95
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(301357))
                layoutItems(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(315996), 1897, 4447)
                layoutItems(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(1125612), StringTable.GetResourceString(9737), 1897, 4446)
                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                ' Subheader 35 uses resource 818512 here. It is followed by the OddsRatio tool
                ' button in slot 164, which is built with no further arguments, and then by the
                ' list in slot 91.
                layoutItems(35) = panel.AddSubHeader(StringTable.GetResourceString(818512))

                layoutItems(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' The four list parts are read before the AddListInput call and used only there.
                ' List 91 has ids 2737 and 3952 here, against 3463 and 3888 in cases 643, 644 and
                ' 648.
                listPart1 = StringTable.GetResourceString(1126210)
                listPart2 = StringTable.GetResourceString(1126259)
                listPart3 = StringTable.GetResourceString(1126308)
                listPart4 = StringTable.GetResourceString(1126357)
                ' The four parts are joined with no separator and passed without FormatList.
                layoutItems(91) = _
                    panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2737, 3952, listPart1 & listPart2 & listPart3 & listPart4, 160)

                ' Each range input in slots 92, 94, 96 and 98 is followed by a companion
                ' BuildControl in the next slot. The companion's third argument repeats the
                ' caption resource of the input just before it: 983596 here, then 127795, 127838
                ' and 1079147. Changing one caption without the other leaves the pair out of step.
                layoutItems(92) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(983596), StringTable.GetResourceString(911985), 835, 3885)
                ' EndUpdate comes after range input 92 and BeginUpdate after its companion 93, so
                ' the companion BuildControl is the only call inside the bracket. The same bracket
                ' repeats for 94 and 95, 96 and 97, and 98 and 99.
                panel.EndUpdate()
                layoutItems(93) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(983596), 160)
                panel.BeginUpdate()

                ' Slot 94 uses the PDiff_Full_LEP5_NE0 range type with hint 841744, the same hint
                ' resource as the Alpha input in slot 32.
                layoutItems(94) = panel.AddRangeInput(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(127795), StringTable.GetResourceString(841744), 493, 3954)
                panel.EndUpdate()
                layoutItems(95) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(127795), 160)
                panel.BeginUpdate()

                ' Slots 96 and 98 are both Ratio_NE1 inputs with fourth argument 444. They differ
                ' in caption, in hint (871232 and 871349) and in id (3955 and 3956).
                layoutItems(96) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(127838), StringTable.GetResourceString(871232), 444, 3955)
                panel.EndUpdate()
                layoutItems(97) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(127838), 160)
                panel.BeginUpdate()

                layoutItems(98) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1079147), StringTable.GetResourceString(871349), 444, 3956)
                panel.EndUpdate()
                layoutItems(99) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(1079147), 160)
                panel.BeginUpdate()

                ' Slot 116 holds a Prop01 input here but a tool button in case 640.
                layoutItems(116) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)

                ' Subheader 114 uses 1125724 in both 641 and 642. From here through slot 7, the
                ' calls match case 641 exactly.
                layoutItems(114) = panel.AddSubHeader(StringTable.GetResourceString(1125724))

                layoutItems(36) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1125789), 0, 3455, 4450, StringTable.GetResourceString(1125848), 280)
                layoutItems(37) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125867), StringTable.GetResourceString(89543), 461, 4451)
                layoutItems(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125930), StringTable.GetResourceString(89543), 461, 4452)
                layoutItems(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125997), StringTable.GetResourceString(89543), 461, 4453)
                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                panel.EndUpdate()
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' As in case 641, ParseFieldValues runs after combo 175 and before the checkboxes
                ' and the report, plot and table slots are assigned.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, layoutItems, panel)

                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                layoutItems(210) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()

                ' Report column widths for this case are 65 and 55.
                leftWidth = 65
                rightWidth = 55
                rowHeight = 60

                layoutItems(140) = panel.AddReportsLabel()

                panel.SaveCursor()
                ' The left report column here holds five rows (11, 13, 18, 19, 40) and the right
                ' column five more (41, 42, 16, 14, 10), all at row height 60.
                layoutItems(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                ' Slot 18 is added before 19.
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, rowHeight, 0, leftWidth) : layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(127788), 5, 3361, 2331, rowHeight, 0, leftWidth)
                ' Slot 40 is a report row in cases 642 to 648, with caption 1046358 (937085 in
                ' case 648). In case 640 slot 40 is an NGroup_GT1 input.
                layoutItems(40) = panel.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, rowHeight, 0, leftWidth)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Slots 41 and 42 are report rows here but combos in case 640.
                layoutItems(41) = panel.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(42) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, rowHeight, 0, rightWidth)
                ' Rows 16, 14 and 10 keep their captions from case 641. Slot 9 is not filled here,
                ' so with 41 and 42 added this right column has five rows.
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1126062), 5, 3361, 2331, rowHeight, 0, rightWidth) : layoutItems(10) = panel.AddListItem(StringTable.GetResourceString(1126069), 5, 3361, 2331, rowHeight, 0, rightWidth)

                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3461, layoutItems, panel, 170)

                panel.AddPanel(100, 140)
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()
                leftWidth = 65
                rightWidth = 65
                ' Eight plot options share one column at leftWidth.
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(76) = panel.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, rowHeight, 0, leftWidth) : layoutItems(20) = panel.AddListOption(StringTable.GetResourceString(127788), 5, 3361, 2332, rowHeight, 0, leftWidth)
                ' Plot options 22, 38 and 39 carry the captions of report rows 40, 41 and 42, so
                ' each report row added in this case has a matching plot option.
                layoutItems(22) = panel.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(38) = panel.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(39) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, rowHeight, 0, leftWidth)
                ' Slot 85 uses caption 1126076 as in case 641, not 883124 as report row 16 does.
                layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(1126076), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.SetSecondaryBase(0)
                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))
                panel.SaveCursor()

                ' The left table column here holds seven combos (167, 154, 162, 155, 153, 161,
                ' 158), two more than case 641. The right column, at width 55, holds six.
                panel.SetWidth(65)
                layoutItems(167) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3431, 1132)
                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 147, 1132)
                layoutItems(153) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3456, 1132)

                ' Combos 161 and 158 reuse the captions of report rows 18 and 19, 127781 and
                ' 127788, with fourth arguments 2738 and 2739.
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 2738, 1132)
                layoutItems(158) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 2739, 1132)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(280)
                panel.SetWidth(55)
                ' Combos 156, 151 and 159 take the captions of report rows 40, 41 and 42, with
                ' fourth arguments 2718, 2719 and 2720. Cases 643, 644 and 648 keep these values
                ' for the same slots.
                layoutItems(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2718, 1132)
                layoutItems(151) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132)
                layoutItems(159) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 2720, 1132)
                layoutItems(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3457, 1132)
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1126062), StringTable.GetResourceString(1126093), 3458, 1132)
                layoutItems(150) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1126069), StringTable.GetResourceString(1126098), 3459, 1132)

                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Case 643 raises maxIndex to 213 for the label grid. It adds header 33 with two
            ' lists, a design list in slot 43 and three paired inputs, and it puts a second combo,
            ' 168, into the left table column.
            Case 643
                windowTitle = StringTable.GetResourceString(878039)
                maxIndex = 213
                ReDim layoutItems(maxIndex)
                panel.AddPanel(250, 270, -4, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim listPart1, listPart2, listPart3, listPart4, designList, summaryPart1, summaryPart2, summaryPart3, summaryText As String
                Dim labelWidth, column1, column2, column3, column4, column5, column6, extraHeight As Integer
                Dim panelWidth As Integer = 551
                summaryPart1 = StringTable.GetResourceString(1126103)
                summaryPart2 = StringTable.GetResourceString(1126406)
                summaryPart3 = StringTable.GetResourceString(1126179)
                summaryText = panel.FormatList(summaryPart1 & summaryPart2 & summaryPart3, "")
                layoutItems(1) = panel.BuildSummary(1, 3438, summaryText, 120)
                layoutItems(178) = panel.AddLabel(StringTable.GetResourceString(998839), 500, -3, 0, 1)
                layoutItems(179) = panel.AddLabel(StringTable.GetResourceString(998884), 500, 17, 0, 1)
                ' Header 33 and the lists in slots 34 and 9 appear only in cases 643, 644 and 648,
                ' and 644 omits the list in slot 34.
                layoutItems(33) = panel.AddHeader(StringTable.GetResourceString(177716))
                ' List 34 has ids 3465 and 3886 and width 280. List 9 passes an empty string where
                ' other lists pass items, with width 160.
                layoutItems(34) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 3465, 3886, StringTable.GetResourceString(1126449), 280, 0, 0)
                layoutItems(9) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3466, 3887, "", 160, 0, 0)
                labelWidth = 135
                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Alpha input here ends with 1029, where cases 640 to 642 end with 4430. Cases
                ' 644 and 648 also use 1029.
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                Dim toolButtonLeft As Integer = 614
                Dim scrollPosition, subLabelWidth As Integer
                Dim buttonWidth As Integer = 95
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(301357))
                ' Slot 2 here uses caption 1003241 and id 1321, where cases 641 and 642 use
                ' 1000623 and 4447. Slot 3 is not filled at this point; it is filled later as a
                ' Prop01 input.
                layoutItems(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1003241), StringTable.GetResourceString(315996), 1897, 1321)

                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                layoutItems(35) = panel.AddSubHeader(StringTable.GetResourceString(1126488))
                layoutItems(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                listPart1 = StringTable.GetResourceString(1126553)
                listPart2 = StringTable.GetResourceString(1126622)
                listPart3 = StringTable.GetResourceString(1126691)
                listPart4 = StringTable.GetResourceString(1126760)
                layoutItems(91) = _
                    panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126827), 0, 3463, 3888, listPart1 & listPart2 & listPart3 & listPart4, 160)

                ' This is the same input and companion pattern as case 642. Each BuildControl in
                ' 93, 95, 97 and 99 repeats the caption resource of the range input before it,
                ' starting with 1126856 here.
                layoutItems(92) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1126856), StringTable.GetResourceString(892473), 835, 3890)
                panel.EndUpdate()
                layoutItems(93) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126909), StringTable.GetResourceString(1126856), 160)
                panel.BeginUpdate()

                layoutItems(94) = panel.AddRangeInput(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(1126932), StringTable.GetResourceString(841744), 493, 3891)
                panel.EndUpdate()
                layoutItems(95) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(1126932), 160)
                panel.BeginUpdate()

                layoutItems(96) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1126975), StringTable.GetResourceString(871232), 444, 3892)
                panel.EndUpdate()
                layoutItems(97) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(1126975), 160)
                panel.BeginUpdate()

                layoutItems(98) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1127008), StringTable.GetResourceString(871349), 444, 3893)
                panel.EndUpdate()
                layoutItems(99) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(1127008), 160)
                panel.BeginUpdate()

                ' Slot 116 keeps range type Prop01, hint 89543 and fourth argument 336 from case
                ' 642, but uses caption 1127051 and id 3894. Cases 644 and 648 repeat this call
                ' exactly.
                layoutItems(116) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127051), StringTable.GetResourceString(89543), 336, 3894)

                layoutItems(114) = panel.AddSubHeader(StringTable.GetResourceString(1127104))

                ' List 36 here uses 3462 and 3895 with width 220 and trailing zeros. Input 37
                ' keeps Corr_GTNeg1_LT1 and caption 1125867 from case 642, but its hint becomes
                ' 879719 and its id 3896.
                layoutItems(36) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1127151), 0, 3462, 3895, StringTable.GetResourceString(1127182), 220, 0, 0)
                layoutItems(37) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125867), StringTable.GetResourceString(879719), 461, 3896, "", 0, 0, 0)

                ' Slot 3 is a Prop01 input with fourth argument 1897, the value the NGroup_GT1
                ' inputs pass, together with hint 89536 and id 3897.
                layoutItems(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127195), StringTable.GetResourceString(89536), 1897, 3897)

                ' Header 115 uses resource 1127266 here and 1127999 in case 644. In case 640 the
                ' same slot holds an InputSpreadsheet tool button.
                layoutItems(115) = panel.AddHeader(StringTable.GetResourceString(1127266))
                designList = StringTable.GetResourceString(1127317)
                ' designList is passed as it is, without FormatList.
                layoutItems(43) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1127356), 0, 3467, 3898, designList, 270, 0, 0)

                ' Slots 5 and 4, 7 and 6, and 44 and 45 form pairs. Each pair shares a caption and
                ' a field id (3899, 3900 and 4454) but differs in range type: Corr_GE0_LT1 for 5,
                ' 7 and 44, and Prop01 for 4, 6 and 45. Edit both members of a pair together.
                layoutItems(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1127403), StringTable.GetResourceString(89529), 461, 3899, "", 0, 0, 0)
                layoutItems(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1127470), StringTable.GetResourceString(89529), 461, 3900, "", 0, 0, 0)

                layoutItems(4) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127403), StringTable.GetResourceString(89529), 461, 3899, "", 0, 0, 0)
                layoutItems(6) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127470), StringTable.GetResourceString(89529), 461, 3900, "", 0, 0, 0)
                layoutItems(44) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1127537), StringTable.GetResourceString(89529), 461, 4454, "", 0, 0, 0)
                layoutItems(45) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127537), StringTable.GetResourceString(89529), 461, 4454, "", 0, 0, 0)
                ' Slot 213, the top index, is the reason maxIndex is 213.
                layoutItems(213) = panel.AddSubHeader(StringTable.GetResourceString(999372))
                ' Worked values: column1 = 40, column2 = 155, column3 = 215, column4 = 275,
                ' column5 = 340, column6 = 390. Each column is defined from the previous one, so
                ' changing column1 moves every later column by the same amount.
                column1 = 40

                column2 = column1 + 115

                column3 = column2 + 60

                column4 = column3 + 60
                column5 = column4 + 65
                column6 = column5 + 50
                ' subLabelWidth, 170, is passed only to the two empty subheaders in slots 191 and
                ' 207. Both are placed at column3, which is 215.
                subLabelWidth = 170

                ' Each grid row runs in this order: spacer, first label, EndUpdate, further
                ' labels, BeginUpdate.
                layoutItems(119) = panel.BuildVertSpacer(-5)
                ' Slot 186 is a label here but the summary in case 640.
                layoutItems(186) = panel.AddLabel(StringTable.GetResourceString(999393), column3)
                ' Slot 130 is a vertical spacer of -1 between labels 186 and 187. Both labels sit
                ' at column3, 215, and both come before the first EndUpdate of the grid.
                layoutItems(130) = panel.BuildVertSpacer(-1)
                layoutItems(187) = panel.AddLabel(StringTable.GetResourceString(999430), column3)

                panel.EndUpdate()
                ' Labels 188 and 189 sit at column4 and column5, 275 and 340. Their resources,
                ' 999455 and 999478, are reused for the column2 labels in slots 202 and 209.
                layoutItems(188) = panel.AddLabel(StringTable.GetResourceString(999455), column4)
                layoutItems(189) = panel.AddLabel(StringTable.GetResourceString(999478), column5)
                panel.BeginUpdate()

                ' The grid's spacer heights, in call order, are -5, -1, -16, -10, -15, -15, -16
                ' and -10. Case 644 changes only the second -16, to -18.
                layoutItems(190) = panel.BuildVertSpacer(-16)
                layoutItems(191) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(192) = panel.BuildVertSpacer(-10)
                ' Label 193 reuses resource 999430 from label 187 but places it at column2, 155,
                ' instead of column3.
                layoutItems(193) = panel.AddLabel(StringTable.GetResourceString(999430), column2)
                panel.EndUpdate()
                layoutItems(194) = panel.AddLabel(StringTable.GetResourceString(999499), column3)
                layoutItems(195) = panel.AddLabel(StringTable.GetResourceString(999516), column4)
                layoutItems(196) = panel.AddLabel(StringTable.GetResourceString(999533), column5)
                panel.BeginUpdate()

                layoutItems(197) = panel.BuildVertSpacer(-15)
                ' Slots 199, 200 and 183 all sit at column6 (390).
                layoutItems(198) = panel.AddLabel(StringTable.GetResourceString(999548), column1)
                panel.EndUpdate()
                ' In case 648, slot 199 uses 1129327 instead of 1127612. Labels 200 and 183 keep
                ' their resources there.
                layoutItems(199) = panel.AddLabel(StringTable.GetResourceString(1127612), column6)
                layoutItems(200) = panel.AddLabel(StringTable.GetResourceString(1127687), column6)
                layoutItems(183) = panel.AddLabel(StringTable.GetResourceString(1127790), column6)
                panel.BeginUpdate()

                layoutItems(201) = panel.BuildVertSpacer(-15)
                ' The row from slot 202 to 205 has the same shape as the row from 193 to 196. A
                ' label at column2 comes first, then labels at column3, column4 and column5
                ' between EndUpdate and BeginUpdate.
                layoutItems(202) = panel.AddLabel(StringTable.GetResourceString(999455), column2)
                panel.EndUpdate()
                layoutItems(203) = panel.AddLabel(StringTable.GetResourceString(999725), column3)
                layoutItems(204) = panel.AddLabel(StringTable.GetResourceString(999742), column4)
                layoutItems(205) = panel.AddLabel(StringTable.GetResourceString(999759), column5)
                panel.BeginUpdate()

                layoutItems(206) = panel.BuildVertSpacer(-16)
                layoutItems(207) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(208) = panel.BuildVertSpacer(-10)
                layoutItems(209) = panel.AddLabel(StringTable.GetResourceString(999478), column2)
                panel.EndUpdate()
                ' Slots 210 to 212 are labels, which is why the extra checkbox moves to slot 184.
                layoutItems(210) = panel.AddLabel(StringTable.GetResourceString(999782), column3)
                layoutItems(211) = panel.AddLabel(StringTable.GetResourceString(999797), column4)
                layoutItems(212) = panel.AddLabel(StringTable.GetResourceString(999820), column5)
                panel.BeginUpdate()

                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                panel.EndUpdate()
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' ParseFieldValues runs after the whole grid (slots 119 to 213) and combo 175 are
                ' filled, and before the checkboxes and output slots.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, layoutItems, panel)


                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                layoutItems(184) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()
                ' leftWidth 65 and rightWidth 105 set the report column widths. rowHeight 60 is
                ' used unchanged by the plot options further down.
                leftWidth = 65
                rightWidth = 105
                scrollPosition = 1040
                rowHeight = 60
                extraHeight = 234
                layoutItems(140) = panel.AddReportsLabel()
                panel.SaveCursor()
                ' The left report column holds five rows: 11, 13, 18, 40 and 41. Rows 40 and 41
                ' keep their captions from case 642. Row 18 uses 1127831, which plot option 76
                ' repeats.
                layoutItems(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(1127831), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(40) = panel.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(41) = panel.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' The right column at width 105 starts with slot 42.
                layoutItems(42) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(1127846), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1127855), 5, 3361, 2331, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3477, layoutItems, panel, 180)

                panel.AddPanel(100, 140)
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()
                scrollPosition = 1041
                leftWidth = 65

                rightWidth = 105
                panel.SaveCursor()
                ' The plot section splits into two columns here. Slots 8, 21, 76, 22 and 38 are
                ' added at leftWidth 65, and after PushState and base 210 four more are added at
                ' rightWidth 105.
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(76) = panel.AddListOption(StringTable.GetResourceString(1127831), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(22) = panel.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(38) = panel.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                ' Plot slots 39, 85, 20 and 84 mirror report rows 42, 16, 19 and 14 by caption.
                layoutItems(39) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(20) = panel.AddListOption(StringTable.GetResourceString(1127846), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(84) = panel.AddListOption(StringTable.GetResourceString(1127855), 5, 3361, 2332, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)

                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))
                panel.SaveCursor()
                ' SetWidth(65) comes before combos 167 and 168, which have fourth arguments 3468
                ' and 3469. Cases 640 to 642 give slot 167 caption 933433 instead.
                panel.SetWidth(65)
                ' The table's left column begins with combos 167 and 168.
                layoutItems(167) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127882), StringTable.GetResourceString(1127897), 3468, 1132)
                layoutItems(168) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127910), StringTable.GetResourceString(1127925), 3469, 1132)

                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 147, 1132)
                ' Combos 161 and 158 take captions 1010254 and 1000169 with fourth arguments 3470
                ' and 3471. Cases 644 and 648 repeat both calls exactly.
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1010254), StringTable.GetResourceString(1127938), 3470, 1132)
                layoutItems(158) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000169), StringTable.GetResourceString(1127943), 3471, 1132)

                ' Combo 166 is the eighth left-column combo. Its caption, 1127846, matches report
                ' row 19 and plot option 20.
                layoutItems(166) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127846), StringTable.GetResourceString(1127948), 3472, 1132)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(280)
                ' The right table column uses width 55.
                panel.SetWidth(55)
                layoutItems(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2718, 1132)
                layoutItems(151) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132)
                layoutItems(159) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 2720, 1132)
                layoutItems(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3457, 1132)
                ' Combos 157, 150 and 153 close the right column with fourth arguments 3473, 3474
                ' and 3475. In cases 640 to 642 slot 153 is in the left table column.
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127955), StringTable.GetResourceString(1127964), 3473, 1132)
                layoutItems(150) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127971), StringTable.GetResourceString(1127980), 3474, 1132)
                layoutItems(153) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127987), StringTable.GetResourceString(1127994), 3475, 1132)

                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Case 644 makes no ParseFieldValues call. As in case 640, the checkboxes follow combo
            ' 175 directly.
            Case 644
                windowTitle = StringTable.GetResourceString(878039)
                maxIndex = 213
                ReDim layoutItems(maxIndex)
                ' Unlike case 643, this case has no list in slot 34 and no design list, and it has
                ' one correlation input, in slot 5, with id 4455.
                panel.AddPanel(220, 270, -4, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim listPart1, listPart2, listPart3, listPart4, summaryPart1, summaryPart2, summaryPart3, summaryText As String
                Dim labelWidth, column1, column2, column3, column4, column5, column6 As Integer
                Dim panelWidth As Integer = 551
                summaryPart1 = StringTable.GetResourceString(1126103)
                summaryPart2 = StringTable.GetResourceString(1126406)
                summaryPart3 = StringTable.GetResourceString(1126179)
                summaryText = panel.FormatList(summaryPart1 & summaryPart2 & summaryPart3, "")
                layoutItems(1) = panel.BuildSummary(1, 3438, summaryText, 120)
                layoutItems(178) = panel.AddLabel(StringTable.GetResourceString(998839), 500, -3, 0, 1)
                layoutItems(179) = panel.AddLabel(StringTable.GetResourceString(998884), 500, 17, 0, 1)
                layoutItems(33) = panel.AddHeader(StringTable.GetResourceString(177716))
                ' List 9 keeps ids 3466 and 3887 from case 643. It is the only list input under
                ' header 33 in this case.
                layoutItems(9) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3466, 3887, "", 160, 0, 0)
                labelWidth = 135
                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                Dim toolButtonLeft As Integer = 614
                Dim subLabelWidth As Integer
                Dim buttonWidth As Integer = 95
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(301357))
                layoutItems(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1003241), StringTable.GetResourceString(315996), 1897, 1321)

                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                layoutItems(35) = panel.AddSubHeader(StringTable.GetResourceString(1126488))
                layoutItems(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                listPart1 = StringTable.GetResourceString(1126553)
                listPart2 = StringTable.GetResourceString(1126622)
                listPart3 = StringTable.GetResourceString(1126691)
                listPart4 = StringTable.GetResourceString(1126760)
                layoutItems(91) = _
                    panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126827), 0, 3463, 3888, listPart1 & listPart2 & listPart3 & listPart4, 160)

                ' The same paired pattern as case 643 is used, with identical resource ids. Keep
                ' the two cases in step when a caption changes.
                layoutItems(92) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1126856), StringTable.GetResourceString(892473), 835, 3890)
                panel.EndUpdate()
                layoutItems(93) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126909), StringTable.GetResourceString(1126856), 160)
                panel.BeginUpdate()

                layoutItems(94) = panel.AddRangeInput(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(1126932), StringTable.GetResourceString(841744), 493, 3891)
                panel.EndUpdate()
                layoutItems(95) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(1126932), 160)
                panel.BeginUpdate()

                layoutItems(96) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1126975), StringTable.GetResourceString(871232), 444, 3892)
                panel.EndUpdate()
                layoutItems(97) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(1126975), 160)
                panel.BeginUpdate()

                layoutItems(98) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1127008), StringTable.GetResourceString(871349), 444, 3893)
                panel.EndUpdate()
                layoutItems(99) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(1127008), 160)
                panel.BeginUpdate()

                layoutItems(116) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127051), StringTable.GetResourceString(89543), 336, 3894)

                layoutItems(114) = panel.AddSubHeader(StringTable.GetResourceString(1127104))

                layoutItems(36) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1127151), 0, 3462, 3895, StringTable.GetResourceString(1127182), 220, 0, 0)
                layoutItems(37) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125867), StringTable.GetResourceString(879719), 461, 3896, "", 0, 0, 0)

                layoutItems(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127195), StringTable.GetResourceString(89536), 1897, 3897)

                layoutItems(115) = panel.AddHeader(StringTable.GetResourceString(1127999))

                ' Field id 4455 here, where case 643 uses 3899.
                layoutItems(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1127403), StringTable.GetResourceString(89529), 461, 4455, "", 0, 0, 0)
                layoutItems(213) = panel.AddSubHeader(StringTable.GetResourceString(999372))
                ' The column grid is the same as in case 643: 40, 155, 215, 275, 340 and 390.
                column1 = 40

                column2 = column1 + 115

                column3 = column2 + 60

                column4 = column3 + 60
                column5 = column4 + 65
                column6 = column5 + 50
                subLabelWidth = 170

                layoutItems(119) = panel.BuildVertSpacer(-5)
                layoutItems(186) = panel.AddLabel(StringTable.GetResourceString(999393), column3)
                layoutItems(130) = panel.BuildVertSpacer(-1)
                layoutItems(187) = panel.AddLabel(StringTable.GetResourceString(999430), column3)

                panel.EndUpdate()
                layoutItems(188) = panel.AddLabel(StringTable.GetResourceString(999455), column4)
                layoutItems(189) = panel.AddLabel(StringTable.GetResourceString(999478), column5)
                panel.BeginUpdate()

                layoutItems(190) = panel.BuildVertSpacer(-16)
                layoutItems(191) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(192) = panel.BuildVertSpacer(-10)
                layoutItems(193) = panel.AddLabel(StringTable.GetResourceString(999430), column2)
                panel.EndUpdate()
                layoutItems(194) = panel.AddLabel(StringTable.GetResourceString(999499), column3)
                layoutItems(195) = panel.AddLabel(StringTable.GetResourceString(999516), column4)
                layoutItems(196) = panel.AddLabel(StringTable.GetResourceString(999533), column5)
                panel.BeginUpdate()

                layoutItems(197) = panel.BuildVertSpacer(-15)
                layoutItems(198) = panel.AddLabel(StringTable.GetResourceString(999548), column1)
                panel.EndUpdate()
                layoutItems(199) = panel.AddLabel(StringTable.GetResourceString(1127612), column6)
                layoutItems(200) = panel.AddLabel(StringTable.GetResourceString(1127687), column6)
                layoutItems(183) = panel.AddLabel(StringTable.GetResourceString(1127790), column6)
                panel.BeginUpdate()

                layoutItems(201) = panel.BuildVertSpacer(-15)
                layoutItems(202) = panel.AddLabel(StringTable.GetResourceString(999455), column2)
                panel.EndUpdate()
                layoutItems(203) = panel.AddLabel(StringTable.GetResourceString(999725), column3)
                layoutItems(204) = panel.AddLabel(StringTable.GetResourceString(999742), column4)
                layoutItems(205) = panel.AddLabel(StringTable.GetResourceString(999759), column5)
                panel.BeginUpdate()

                ' The spacer is -18 here, while case 643 uses -16 in the same row.
                layoutItems(206) = panel.BuildVertSpacer(-18)
                layoutItems(207) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(208) = panel.BuildVertSpacer(-10)
                layoutItems(209) = panel.AddLabel(StringTable.GetResourceString(999478), column2)
                panel.EndUpdate()
                layoutItems(210) = panel.AddLabel(StringTable.GetResourceString(999782), column3)
                layoutItems(211) = panel.AddLabel(StringTable.GetResourceString(999797), column4)
                layoutItems(212) = panel.AddLabel(StringTable.GetResourceString(999820), column5)
                panel.BeginUpdate()

                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                panel.EndUpdate()
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                layoutItems(184) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()
                leftWidth = 65
                ' The right report column here is 115 wide, 10 more than in case 643. Its rows 19
                ' and 14 use 1128034 and 1127955 instead of 1127846 and 1127855.
                rightWidth = 115
                rowHeight = 60
                layoutItems(140) = panel.AddReportsLabel()

                panel.SaveCursor()
                layoutItems(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(1127831), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(40) = panel.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(41) = panel.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                layoutItems(42) = panel.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(1128034), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1127955), 5, 3361, 2331, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3478, layoutItems, panel, 180)

                panel.AddPanel(100, 140)
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()
                leftWidth = 65
                ' rightWidth is 50 for the right plot column, while the right report column above
                ' used 115.
                rightWidth = 50
                panel.SaveCursor()
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(76) = panel.AddListOption(StringTable.GetResourceString(1127831), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(22) = panel.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(38) = panel.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(210)
                layoutItems(39) = panel.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(20) = panel.AddListOption(StringTable.GetResourceString(1127846), 5, 3361, 2332, rowHeight, 0, rightWidth)
                ' Plot option 84 uses 1127955, matching report row 14 here. Plot option 20 keeps
                ' 1127846, although report row 19 in this case uses 1128034.
                layoutItems(84) = panel.AddListOption(StringTable.GetResourceString(1127955), 5, 3361, 2332, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)

                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))
                panel.SaveCursor()
                panel.SetWidth(65)
                ' The table begins with slot 168, and this case has no combo in slot 167.
                layoutItems(168) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1128065), StringTable.GetResourceString(819061), 3479, 1132)

                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 147, 1132)
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1010254), StringTable.GetResourceString(1127938), 3470, 1132)
                layoutItems(158) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000169), StringTable.GetResourceString(1127943), 3471, 1132)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(280)
                ' The right column uses width 60 and begins with slot 166, which case 643 places
                ' on the left.
                panel.SetWidth(60)
                layoutItems(166) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127846), StringTable.GetResourceString(1127948), 3472, 1132)
                layoutItems(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2718, 1132)
                layoutItems(151) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132)
                layoutItems(159) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 2720, 1132)
                layoutItems(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3457, 1132)
                ' The right column ends with combo 157, fourth argument 3473. This case makes no
                ' assignment to slots 150, 153 or 167.
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127955), StringTable.GetResourceString(1127964), 3473, 1132)
                panel.PopState(True)
                panel.SetSecondaryBase(0)

            ' Case 648 adds a header with list 44 and combo 45 before header 33, a list in slot 4,
            ' and a block from 120 to 125. It places two extra labels at column6 and raises each
            ' second-column base by 20.
            Case 648
                windowTitle = StringTable.GetResourceString(878039)

                maxIndex = 213
                ReDim layoutItems(maxIndex)
                panel.AddPanel(230, 270, -2, True)
                Dim leftWidth, rightWidth, rowHeight As Integer
                Dim testPart1, testPart2, listPart1, listPart2, listPart3, listPart4, summaryPart1, summaryPart2, summaryPart3, summaryText As String
                Dim labelWidth, listWidth, column1, column2, column3, column4, column5, column6 As Integer
                Dim panelWidth As Integer = 551
                ' The summary parts here are 1128074, 1128129 and 1128188. As in case 641, no
                ' other case uses any of the three.
                summaryPart1 = StringTable.GetResourceString(1128074)
                summaryPart2 = StringTable.GetResourceString(1128129)
                summaryPart3 = StringTable.GetResourceString(1128188)
                summaryText = panel.FormatList(summaryPart1 & summaryPart2 & summaryPart3, "")
                layoutItems(1) = panel.BuildSummary(1, 3438, summaryText, 120)
                layoutItems(178) = panel.AddLabel(StringTable.GetResourceString(998839), 500, -3, 0, 1)
                layoutItems(179) = panel.AddLabel(StringTable.GetResourceString(998884), 500, 17, 0, 1)
                layoutItems(43) = panel.AddHeader(StringTable.GetResourceString(942722))
                ' This list passes 1, where the other lists pass 0, and its companion in slot 45
                ' is built as a ComboBox2.
                layoutItems(44) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2354, 4456, StringTable.GetResourceString(1128235), 185)
                ' Combo 45 is built by BuildControl right after list 44, with no EndUpdate or
                ' BeginUpdate around it. The ListBox2 companions in slots 93 to 99, 122 and 124
                ' all have that bracket.
                layoutItems(45) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1128246), StringTable.GetResourceString(998940), 110)
                layoutItems(33) = panel.AddHeader(StringTable.GetResourceString(177716))
                ' List 9 uses ids 478 and 2875 and width 110, where cases 643 and 644 use 3466,
                ' 3887 and 160.
                layoutItems(9) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 478, 2875, "", 110, 0, 0)
                labelWidth = 135
                layoutItems(139) = panel.AddHeader(StringTable.GetResourceString(841678))
                layoutItems(165) = panel.AddHeader(StringTable.GetResourceString(247586))
                layoutItems(31) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                layoutItems(32) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                Dim toolButtonLeft As Integer = 614
                Dim subLabelWidth As Integer
                Dim buttonWidth As Integer = 95
                layoutItems(30) = panel.AddHeader(StringTable.GetResourceString(301357))
                layoutItems(2) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1003241), StringTable.GetResourceString(315996), 1897, 1321)
                ' listWidth 220 is used only by the lists in slots 4 and 120.
                listWidth = 220
                layoutItems(160) = panel.AddHeader(StringTable.GetResourceString(824698))
                ' Each part is formatted separately and then joined with no separator.
                testPart1 = panel.FormatList(StringTable.GetResourceString(1128275), "")
                testPart2 = panel.FormatList(StringTable.GetResourceString(1128376), "")
                ' List 4 receives the joined text of two formatted parts. List 120 below receives
                ' a raw resource string. Both use listWidth 220.
                layoutItems(4) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1128429), 0, 3481, 4457, testPart1 & testPart2, listWidth)
                layoutItems(34) = panel.AddSubHeader(StringTable.GetResourceString(1128476))
                ' List 120, with ids 3482 and 4458, opens the block under subheader 34 that runs
                ' through slot 125.
                layoutItems(120) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1128559), 0, 3482, 4458, StringTable.GetResourceString(1128606), listWidth)
                ' The companion controls in 122 and 124 repeat the caption resources 1128665 and
                ' 1128733 of the range inputs in 121 and 123.
                layoutItems(121) = panel.AddRangeInput(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(1128665), StringTable.GetResourceString(89529), 493, 4460)
                panel.EndUpdate()
                layoutItems(122) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1128712), StringTable.GetResourceString(1128665), 110)
                panel.BeginUpdate()

                ' Slots 121, 123 and 125 pass fourth arguments 493, 492 and 491 and ids 4460, 4459
                ' and 4461 respectively.
                layoutItems(123) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1128733), StringTable.GetResourceString(9731), 492, 4459)
                panel.EndUpdate()
                layoutItems(124) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1128796), StringTable.GetResourceString(1128733), 110)
                panel.BeginUpdate()

                ' Slot 125 is a Prop01 input with no companion BuildControl, so it is added
                ' outside any EndUpdate and BeginUpdate bracket.
                layoutItems(125) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1128817), StringTable.GetResourceString(937544), 491, 4461)

                ' The block from slot 91 to slot 116 repeats cases 643 and 644 apart from the list
                ' parts.
                layoutItems(35) = panel.AddSubHeader(StringTable.GetResourceString(1128886))
                layoutItems(164) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                listPart1 = StringTable.GetResourceString(1128965)
                listPart2 = StringTable.GetResourceString(1129036)
                listPart3 = StringTable.GetResourceString(1129107)
                listPart4 = StringTable.GetResourceString(1129178)
                layoutItems(91) = _
                    panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126827), 0, 3463, 3888, listPart1 & listPart2 & listPart3 & listPart4, 160)

                layoutItems(92) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1126856), StringTable.GetResourceString(892473), 835, 3890)
                panel.EndUpdate()
                layoutItems(93) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1126909), StringTable.GetResourceString(1126856), 160)
                panel.BeginUpdate()

                layoutItems(94) = panel.AddRangeInput(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(1126932), StringTable.GetResourceString(841744), 493, 3891)
                panel.EndUpdate()
                layoutItems(95) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(1126932), 160)
                panel.BeginUpdate()

                layoutItems(96) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1126975), StringTable.GetResourceString(871232), 444, 3892)
                panel.EndUpdate()
                layoutItems(97) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(1126975), 160)
                panel.BeginUpdate()

                layoutItems(98) = panel.AddRangeInput(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1127008), StringTable.GetResourceString(871349), 444, 3893)
                panel.EndUpdate()
                layoutItems(99) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(954719), StringTable.GetResourceString(1127008), 160)
                panel.BeginUpdate()

                layoutItems(116) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127051), StringTable.GetResourceString(89543), 336, 3894)

                ' Subheader 114 uses 1129247 here. Unlike cases 643 and 644, no header 115 and no
                ' Corr_GE0_LT1 input follow it.
                layoutItems(114) = panel.AddSubHeader(StringTable.GetResourceString(1129247))

                ' Field id 4462 here, where cases 643 and 644 use 3895.
                layoutItems(36) = panel.AddListInput(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(1129300), 0, 3462, 4462, StringTable.GetResourceString(1127182), 220)
                layoutItems(37) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1125867), StringTable.GetResourceString(879719), 461, 3896, "", 0, 0, 0)

                layoutItems(3) = panel.AddRangeInput(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(1127195), StringTable.GetResourceString(89536), 1897, 3897)
                layoutItems(213) = panel.AddSubHeader(StringTable.GetResourceString(999372))
                ' The column grid is again 40, 155, 215, 275, 340 and 390. Only the spacer heights
                ' and the labels in column6 differ from cases 643 and 644.
                column1 = 40

                column2 = column1 + 115

                column3 = column2 + 60

                column4 = column3 + 60
                column5 = column4 + 65
                column6 = column5 + 50
                subLabelWidth = 170

                layoutItems(119) = panel.BuildVertSpacer(-5)
                layoutItems(186) = panel.AddLabel(StringTable.GetResourceString(999393), column3)
                ' The spacers here are -2, -20, -12 and -17, where case 643 uses -1, -16, -10 and
                ' -15.
                layoutItems(130) = panel.BuildVertSpacer(-2)
                layoutItems(187) = panel.AddLabel(StringTable.GetResourceString(999430), column3)
                panel.EndUpdate()
                layoutItems(188) = panel.AddLabel(StringTable.GetResourceString(999455), column4)
                layoutItems(189) = panel.AddLabel(StringTable.GetResourceString(999478), column5)
                panel.BeginUpdate()

                layoutItems(190) = panel.BuildVertSpacer(-20)
                layoutItems(191) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(192) = panel.BuildVertSpacer(-12)
                layoutItems(193) = panel.AddLabel(StringTable.GetResourceString(999430), column2)
                panel.EndUpdate()
                layoutItems(194) = panel.AddLabel(StringTable.GetResourceString(999499), column3)
                layoutItems(195) = panel.AddLabel(StringTable.GetResourceString(999516), column4)
                layoutItems(196) = panel.AddLabel(StringTable.GetResourceString(999533), column5)
                panel.BeginUpdate()

                layoutItems(197) = panel.BuildVertSpacer(-17)
                layoutItems(198) = panel.AddLabel(StringTable.GetResourceString(999548), column1)
                panel.EndUpdate()
                ' Label 199 uses 1129327, where cases 643 and 644 use 1127612. Labels 200 and 183
                ' keep their resources.
                layoutItems(199) = panel.AddLabel(StringTable.GetResourceString(1129327), column6)
                layoutItems(200) = panel.AddLabel(StringTable.GetResourceString(1127687), column6)
                layoutItems(183) = panel.AddLabel(StringTable.GetResourceString(1127790), column6)
                ' Slots 126 and 127 bring the number of labels at column6 to five.
                layoutItems(126) = panel.AddLabel(StringTable.GetResourceString(1129378), column6)
                layoutItems(127) = panel.AddLabel(StringTable.GetResourceString(1129433), column6)
                panel.BeginUpdate()

                layoutItems(201) = panel.BuildVertSpacer(-17)
                layoutItems(202) = panel.AddLabel(StringTable.GetResourceString(999455), column2)
                panel.EndUpdate()
                layoutItems(203) = panel.AddLabel(StringTable.GetResourceString(999725), column3)
                layoutItems(204) = panel.AddLabel(StringTable.GetResourceString(999742), column4)
                layoutItems(205) = panel.AddLabel(StringTable.GetResourceString(999759), column5)
                panel.BeginUpdate()

                layoutItems(206) = panel.BuildVertSpacer(-20)
                layoutItems(207) = panel.AddSubHeader("", subLabelWidth, column3)
                layoutItems(208) = panel.BuildVertSpacer(-12)
                layoutItems(209) = panel.AddLabel(StringTable.GetResourceString(999478), column2)
                panel.EndUpdate()
                layoutItems(210) = panel.AddLabel(StringTable.GetResourceString(999782), column3)
                layoutItems(211) = panel.AddLabel(StringTable.GetResourceString(999797), column4)
                layoutItems(212) = panel.AddLabel(StringTable.GetResourceString(999820), column5)
                panel.BeginUpdate()

                panel.AddPanel(150, 285)
                layoutItems(185) = panel.AddHeader(StringTable.GetResourceString(845779))
                layoutItems(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                layoutItems(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

                panel.EndUpdate()
                layoutItems(175) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                panel.BeginUpdate()

                ' Same position as in 641 to 643: after combo 175 and before the checkboxes and
                ' the report, plot and table slots.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, layoutItems, panel)

                layoutItems(180) = panel.AddFirstCheckBox()
                layoutItems(90) = panel.AddThirdCheckBox()
                layoutItems(184) = panel.AddExtraCheckBox()
                layoutItems(181) = panel.AddSecondCheckBox()

                ' Report and plot widths for this case are 85 and 145.
                leftWidth = 85
                rightWidth = 145
                rowHeight = 60

                layoutItems(140) = panel.AddReportsLabel()

                panel.SaveCursor()
                ' The left report column starts with slot 10. This case makes no assignment to
                ' slot 11, and the Power caption 841709 goes to slot 10 instead.
                layoutItems(10) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(18) = panel.AddListItem(StringTable.GetResourceString(1127831), 5, 3361, 2331, rowHeight, 0, leftWidth)
                ' Rows 40 and 42 use 937085 and 934952 here, replacing the 1046358 and 1054164 of
                ' cases 642 to 644. Row 41 keeps 953853.
                layoutItems(40) = panel.AddListItem(StringTable.GetResourceString(937085), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(41) = panel.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, rowHeight, 0, leftWidth)
                layoutItems(42) = panel.AddListItem(StringTable.GetResourceString(934952), 5, 3361, 2331, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                ' This case uses a base of 230 with leftWidth 85. The other cases pair 210 with
                ' leftWidth 65, so both values are 20 higher here.
                panel.SetSecondaryBase(230)
                ' The right report column has five rows at width 145: 16, 19, 14, 49 and 48. In
                ' case 640, slots 49 and 48 hold an NGroup_GT1 input and a multi-line text input.
                layoutItems(16) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(19) = panel.AddListItem(StringTable.GetResourceString(1127846), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(14) = panel.AddListItem(StringTable.GetResourceString(1129488), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(49) = panel.AddListItem(StringTable.GetResourceString(1129507), 5, 3361, 2331, rowHeight, 0, rightWidth)
                layoutItems(48) = panel.AddListItem(StringTable.GetResourceString(1129546), 5, 3361, 2331, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)
                panel.SetSecondaryBase(0)
                layoutItems(147) = panel.AddHeader(StringTable.GetResourceString(846160))
                layoutItems(163) = panel.AddTextInput(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3480, layoutItems, panel, 180)

                panel.AddPanel(100, 140)
                layoutItems(89) = panel.AddPlotLabel()
                panel.SaveCursor()
                leftWidth = 85
                rightWidth = 145
                panel.SaveCursor()
                ' The plot options follow the report captions. Slots 86 and 87 match rows 49 and
                ' 48, and slot 39 matches row 42. Report row 14 (1129488) has no plot option.
                layoutItems(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(76) = panel.AddListOption(StringTable.GetResourceString(1127831), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(22) = panel.AddListOption(StringTable.GetResourceString(937085), 5, 3361, 2332, rowHeight, 0, leftWidth)
                layoutItems(38) = panel.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, rowHeight, 0, leftWidth)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetSecondaryBase(230)
                layoutItems(39) = panel.AddListOption(StringTable.GetResourceString(934952), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(85) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(20) = panel.AddListOption(StringTable.GetResourceString(1127846), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(86) = panel.AddListOption(StringTable.GetResourceString(1129507), 5, 3361, 2332, rowHeight, 0, rightWidth)
                layoutItems(87) = panel.AddListOption(StringTable.GetResourceString(1129546), 5, 3361, 2332, rowHeight, 0, rightWidth)
                panel.PopState(True)
                panel.SetSecondaryBase(0)

                layoutItems(109) = panel.AddHeader(StringTable.GetResourceString(1045667))
                panel.SaveCursor()
                ' The table's left column uses width 85.
                panel.SetWidth(85)
                ' Combo 167 pairs caption 933433, as used in cases 640 to 642, with hint 1129591
                ' and fourth argument 3484.
                layoutItems(167) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1129591), 3484, 1132)


                layoutItems(154) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                layoutItems(162) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)


                layoutItems(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 147, 1132)
                layoutItems(161) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1010254), StringTable.GetResourceString(1127938), 3470, 1132)
                layoutItems(158) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1000169), StringTable.GetResourceString(1127943), 3471, 1132)

                ' Combo 156 is in the left column here. It takes caption 937085 to match report
                ' row 40 and keeps fourth argument 2718.
                layoutItems(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937085), StringTable.GetResourceString(1046369), 2718, 1132)

                panel.PushState(True)
                panel.RestoreCursor()
                ' The table's right column uses a base of 300 and a width of 145. The other cases
                ' use 280 with widths of 40 to 70, so the base is again 20 higher, matching the
                ' left width of 85.
                panel.SetSecondaryBase(300)
                panel.SetWidth(145)
                ' The right column holds six combos: 151, 159, 152, 166, 157 and 168. Combo 159
                ' takes caption 934952 to follow report row 42.
                layoutItems(151) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132)
                layoutItems(159) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(934952), StringTable.GetResourceString(165012), 2720, 1132)
                layoutItems(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3457, 1132)

                layoutItems(166) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1127846), StringTable.GetResourceString(1127948), 3472, 1132)

                ' The right column ends with slots 157 and 168, and slot 168 is a left-column
                ' combo in case 643.
                layoutItems(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1129507), StringTable.GetResourceString(1129606), 3486, 1132)
                ' Combo 157 is added first with fourth argument 3486, then combo 168 with 3485, so
                ' these two values run opposite to the call order.
                layoutItems(168) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1129546), StringTable.GetResourceString(1129615), 3485, 1132)
                panel.PopState(True)
                ' Every case ends with PopState(True) followed by SetSecondaryBase(0). The last
                ' base value passed to panel in any case is therefore 0.
                panel.SetSecondaryBase(0)
        End Select
    End Sub
End Module
