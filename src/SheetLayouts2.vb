' Builds one of five panel layouts, selected by layoutId 495 to 499, by calling
' PanelBuilder.PanelContext methods in a fixed sequence and storing each returned String in a
' numbered slot of items. Every case takes the same path: it sets title and upperBound and resizes
' items to 201 slots. It then opens three panels in turn. The first holds range inputs, the second
' holds check boxes, list items and a text input, and the third holds list options and two columns
' of combo inputs. Most Add calls pass no position, and the shared context also receives AddPanel,
' SaveCursor, RestoreCursor, SetSize, SetPosition, EndUpdate and BeginUpdate calls, so reordering
' calls within a case can change the result. Labels come from StringTable.GetResourceString by
' numeric id, and one id often labels matching controls in several panels.
Imports Pass2023

''' <summary>
''' The module has no fields; every piece of state touched here lives in the context passed in or in
''' the ByRef outputs.
''' </summary>
Module SheetLayouts2
    ''' <summary>
    ''' All five parameters are ByRef, but only title, upperBound and items are assigned; layoutId
    ''' and context are only read or called on. Because items is rebuilt with ReDim in each case,
    ''' the caller's variable ends up referring to the new 201-slot array, and any array it passed
    ''' in is dropped.
    ''' </summary>
    Public Sub BuildSheetLayout(ByRef layoutId As Integer, ByRef title As String, ByRef upperBound As Integer, ByRef items As String(), ByRef context As PanelBuilder.PanelContext)
        ' Only 495 to 499 are handled and there is no Case Else. Any other layoutId returns with
        ' title, upperBound and items exactly as the caller passed them and makes no context
        ' calls, so the outputs alone do not show whether a layout was built.
        Select Case layoutId
            ' Layout 495 has one Power/Alpha block, a group holding slots 117 and 163, and a
            ' second group holding slot 4. It is the only case that stores the Unbounded_Not0
            ' input in slot 114; the other four use 118.
            Case 495
                ' All five cases use resource id 878039 for title, so the layouts differ in their
                ' controls but not in their title text.
                title = StringTable.GetResourceString(878039)
                upperBound = 200
                ' ReDim without Preserve gives slots 0 to 200, all Nothing. Slot 0 is never
                ' filled, and slot 200 is the highest one written (by AddFourthCheckBox), so an
                ' upperBound below 200 would make that assignment throw IndexOutOfRangeException.
                ' Any slot a case does not assign stays Nothing.
                ReDim items(upperBound)
                ' This is the first of three AddPanel calls and the only one passed True. Its
                ' first argument varies by case (215, 265, 265, 235, 260), while the second stays
                ' 270.
                context.AddPanel(215, 270, True)
                ' FormatList receives a single resource id's text plus an empty second argument,
                ' and its result goes to BuildSummary. The second BuildSummary argument is a
                ' per-layout number (2871 here; 2875, 2887, 2907 and 2873 in the other cases). The
                ' last argument, 250, is the lowest of the five.
                items(1) = context.BuildSummary(1, 2871, context.FormatList(StringTable.GetResourceString(1087246), ""), 250)
                ' Slots 88 and 89 come from identical AddLabel calls except for the third
                ' argument, -3 versus 17. The 550 here matches layout 499, while 496 to 498 pass
                ' 540 and use other text ids.
                items(88) = context.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = context.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(38) = context.AddText(StringTable.GetResourceString(247586))
                items(132) = context.AddText(StringTable.GetResourceString(841678))
                ' The Power and Alpha inputs take the same ids and numbers in all five layouts
                ' (1286, 2747 and 311, 1029), so slots 9 and 8 hold the same controls everywhere.
                ' Resource 841709 labels the Power input here and again list item 20, list option
                ' 21 and combo 162. Likewise 841731 labels slots 8, 22, 39 and 161.
                items(9) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = context.AddText(StringTable.GetResourceString(1083181))
                ' Each AddGroupTag call comes directly before the range inputs that follow it.
                ' Here tag 135 precedes slots 117 and 163, and tag 136 precedes slot 4.
                items(135) = context.AddGroupTag(StringTable.GetResourceString(1083260))
                items(117) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083297), StringTable.GetResourceString(1048057), 513, 4012)
                ' AddRangeInputWithList takes two arguments beyond AddRangeInput: a further
                ' resource string and 0. This case uses range type KeyedIntegerRange2To500,
                ' whereas 496 and 498 use Int_2to500_K00, 497 uses Int_2to500_M00 and 499 uses
                ' Int_2to500_C1.
                items(163) = context.AddRangeInputWithList(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1083342), StringTable.GetResourceString(317154), 880, 4014, StringTable.GetResourceString(276833), 0)
                items(136) = context.AddGroupTag(StringTable.GetResourceString(1083387))
                items(4) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083436), StringTable.GetResourceString(912019), 514, 4013)
                items(137) = context.AddText(StringTable.GetResourceString(824698))
                ' In every case the StdDev tool button goes into slot 180 immediately before the
                ' Unbounded_Not0 input, with the StdDevRange input two calls after that.
                items(180) = context.BuildToolButton(Enums._ToolButton.StdDev)
                ' The label id 1002840 here differs from the list box label 1083592 in the next
                ' call. In 496 to 499, by contrast, the list box reuses the label id of the
                ' Unbounded_Not0 input.
                items(114) = context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4043)
                ' This AddListInput call, with ListBox2 and the constants 1, 1789, 4006 and 105,
                ' is identical across all five layouts apart from its label id.
                items(119) = context.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)
                items(2) = context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4016)
                items(6) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)
                ' This second AddPanel call passes 80 and 60 in every case. The check boxes, list
                ' items, text input and small buttons follow it, up to the next AddPanel call.
                context.AddPanel(80, 60)
                items(144) = context.AddText(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' AddNumberedCheckBox is passed 112, which is also the slot that stores the
                ' AddDivider result two calls later. All five cases keep that pairing.
                items(28) = context.AddNumberedCheckBox(112)
                ' EndUpdate comes before the divider and BeginUpdate after it, so the divider is
                ' the only control added between those two calls. All five cases use this same
                ' bracket.
                context.EndUpdate()
                items(112) = context.AddDivider()
                context.BeginUpdate()
                ' Five check boxes are added in the order First, Third, Fourth, Second, Fifth,
                ' into slots 179, 94, 200, 47 and 143. The call order and slot numbers are the
                ' same in every case, so neither follows the number in the method name.
                items(179) = context.AddFirstCheckBox()
                items(94) = context.AddThirdCheckBox()
                items(200) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(143) = context.AddFifthCheckBox()
                ' These AddListItem calls share every argument except the label (5, 3361, 2331, 0,
                ' 0, 0). The third panel's AddListOption calls mirror them with 2332 in that
                ' position. Case 495 adds seven list items but only six list options: label
                ' 1081843 in slot 92 has no matching option, and slot 90 is left empty.
                items(20) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(40) = context.AddListItem(StringTable.GetResourceString(1087341), 5, 3361, 2331, 0, 0, 0)
                items(41) = context.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(92) = context.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(93) = context.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(42) = context.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = context.AddText(StringTable.GetResourceString(846160))
                ' The TextBox2 text input passes the same numbers (1034, 510, 0, 80) in every
                ' layout; only the case it runs in changes.
                items(13) = context.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' AddSmallButtons is a shared PanelBuilder method rather than a context call. It
                ' receives the items array itself together with context, so it has to run after
                ' ReDim. It runs after the second panel's controls and before the third AddPanel.
                ' Its first argument is per-layout, 2872 here.
                PanelBuilder.AddSmallButtons(2872, items, context, 150)
                ' This third AddPanel call passes 170 and 150 in every case. The column header,
                ' the list options and both combo columns follow it.
                context.AddPanel(170, 150)
                items(18) = context.AddColumnHeader()
                ' SaveCursor is called here and again before the combo block, but RestoreCursor
                ' runs only once, after the first combo column. Layout 495 passes 75 as the first
                ' SetSize argument in both SetSize calls, where the other layouts pass 80.
                context.SaveCursor()
                context.SetSize(75, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = context.AddListOption(StringTable.GetResourceString(1087341), 5, 3361, 2332, 0, 0, 0)
                items(45) = context.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(91) = context.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(48) = context.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
                ' The text in slot 19 falls between the list options and the second SaveCursor in
                ' every case, so it comes after the options and before the combos.
                items(19) = context.AddText(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(75, 140)
                ' Every combo uses ComboBox2 and ends with 1132. The Power- and Alpha-labelled
                ' combos always take 397 and 395, while the number for each other row varies with
                ' the layout.
                items(162) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(149) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                items(151) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(164) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)
                ' RestoreCursor is followed by SetPosition, and the second combo column is added
                ' only after SetPosition. SetPosition's first and third arguments are 300 and 140
                ' in every case. The second is 45 here, 65 in 496 to 498, and 40 in 499.
                context.RestoreCursor()
                context.SetPosition(300, 45, 140)
                ' This second column fills slots 155 to 158. Other cases fill the same slots in a
                ' different call order and with different labels and numbers, so a slot index
                ' alone does not tell which label a combo carries.
                items(155) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
            ' Layout 496 adds two more list-style range inputs, in slots 165 and 166, to the first
            ' group. All three use Int_2to500_K00 with the consecutive numbers 4050 to 4052. It
            ' also adds a list item and a combo labelled 14668 that layout 495 lacks.
            Case 496
                title = StringTable.GetResourceString(878039)
                upperBound = 200
                ReDim items(upperBound)
                context.AddPanel(265, 270, True)
                ' BuildSummary has the same shape as in 495, with 2875 and 270. Resource 1081395
                ' is also used by layout 498, which shares most of this case's first-panel ids.
                items(1) = context.BuildSummary(1, 2875, context.FormatList(StringTable.GetResourceString(1081395), ""), 270)
                items(88) = context.AddLabel(StringTable.GetResourceString(1087354), 540, -3, 0, 1)
                items(89) = context.AddLabel(StringTable.GetResourceString(1087385), 540, 17, 0, 1)
                items(38) = context.AddText(StringTable.GetResourceString(247586))
                items(132) = context.AddText(StringTable.GetResourceString(841678))
                items(9) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = context.AddText(StringTable.GetResourceString(1087416))
                items(135) = context.AddGroupTag(StringTable.GetResourceString(1087515))
                items(117) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1087562), StringTable.GetResourceString(1048057), 513, 4048)
                items(163) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087627), StringTable.GetResourceString(322360), 880, 4050, StringTable.GetResourceString(276833), 0)
                items(165) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087692), StringTable.GetResourceString(322360), 880, 4051, StringTable.GetResourceString(276833), 0)
                items(166) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087757), StringTable.GetResourceString(322360), 880, 4052, StringTable.GetResourceString(276833), 0)
                items(136) = context.AddGroupTag(StringTable.GetResourceString(1087822))
                items(4) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1087903), StringTable.GetResourceString(912019), 514, 4049)
                items(137) = context.AddText(StringTable.GetResourceString(824698))
                items(180) = context.BuildToolButton(Enums._ToolButton.StdDev)
                ' Slot 118 and list box 119 share label id 1087984 here. The numbers 4053, 4055
                ' and 4054 on the next inputs recur unchanged in layout 497.
                items(118) = context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1087984), StringTable.GetResourceString(89543), 2828, 4053)
                items(119) = context.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1087984), 1, 1789, 4006, "", 105)
                items(2) = context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4055)
                ' This case uses Corr_GE0_LT1_Small, where 495 and 498 use Corr_GE0_LT1. The
                ' second string, 841744, is the same id as the Alpha input's second string.
                items(6) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1003049), StringTable.GetResourceString(841744), 510, 4054)
                context.AddPanel(80, 60)
                items(144) = context.AddText(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = context.AddNumberedCheckBox(112)
                context.EndUpdate()
                items(112) = context.AddDivider()
                context.BeginUpdate()
                items(179) = context.AddFirstCheckBox()
                items(94) = context.AddThirdCheckBox()
                items(200) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(143) = context.AddFifthCheckBox()
                items(20) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(40) = context.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(41) = context.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(90) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(92) = context.AddListItem(StringTable.GetResourceString(1082862), 5, 3361, 2331, 0, 0, 0)
                items(93) = context.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(42) = context.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = context.AddText(StringTable.GetResourceString(846160))
                items(13) = context.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Here AddSmallButtons gets 2880 while BuildSummary got 2875. In 495, 498 and 499
                ' the two numbers are consecutive (for example 2871 and 2872), so they are not
                ' linked by a fixed offset across cases.
                PanelBuilder.AddSmallButtons(2880, items, context, 150)
                context.AddPanel(170, 150)
                items(18) = context.AddColumnHeader()
                context.SaveCursor()
                context.SetSize(80, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = context.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(45) = context.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(95) = context.AddListOption(StringTable.GetResourceString(1082862), 5, 3361, 2332, 0, 0, 0)
                items(91) = context.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(48) = context.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddText(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(80, 140)
                items(162) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(150) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(164) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)
                ' The combo in slot 152, labelled 14668, ends the first column in 496 to 498. In
                ' 499 it is instead the last call of the second column, after SetPosition.
                items(152) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                context.RestoreCursor()
                ' The second column here uses consecutive numbers 2876 to 2879 for slots 156, 157,
                ' 155 and 153, then 2826 for the 975102 combo. Layout 498 repeats this column
                ' exactly.
                context.SetPosition(300, 65, 140)
                items(156) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088073), StringTable.GetResourceString(322360), 2876, 1132)
                items(157) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088082), StringTable.GetResourceString(1088091), 2877, 1132)
                items(155) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088098), StringTable.GetResourceString(1088107), 2878, 1132)
                items(153) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088114), StringTable.GetResourceString(1088123), 2879, 1132)
                items(158) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
            ' Layout 497 places the slot-4 group before the slot-117 group, reversing the order in
            ' 496. It uses Int_2to500_M00 with 4058 to 4060 for slots 163, 165 and 166.
            Case 497
                title = StringTable.GetResourceString(878039)
                upperBound = 200
                ReDim items(upperBound)
                context.AddPanel(265, 270, True)
                items(1) = context.BuildSummary(1, 2887, context.FormatList(StringTable.GetResourceString(1083819), ""), 270)
                items(88) = context.AddLabel(StringTable.GetResourceString(1087354), 540, -3, 0, 1)
                items(89) = context.AddLabel(StringTable.GetResourceString(1087385), 540, 17, 0, 1)
                items(38) = context.AddText(StringTable.GetResourceString(247586))
                items(132) = context.AddText(StringTable.GetResourceString(841678))
                items(9) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = context.AddText(StringTable.GetResourceString(1087416))
                ' Tag text follows position rather than slot. Id 1087515 labelled slot 135 in 496
                ' but labels slot 136 here, and 1087822 moves the other way. Each id therefore
                ' stays with the first or second group, not with an index.
                items(136) = context.AddGroupTag(StringTable.GetResourceString(1087515))
                items(4) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1088130), StringTable.GetResourceString(912019), 514, 4056)
                items(135) = context.AddGroupTag(StringTable.GetResourceString(1087822))
                items(117) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1088177), StringTable.GetResourceString(1048057), 513, 4057)
                ' The extra list string here is 178762. In 495, 496 and 498 that id is the second
                ' string of the combo labelled 975102.
                items(163) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_M00, StringTable.GetResourceString(1088242), StringTable.GetResourceString(322367), 880, 4058, StringTable.GetResourceString(178762), 0)
                items(165) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_M00, StringTable.GetResourceString(1088307), StringTable.GetResourceString(322367), 880, 4059, StringTable.GetResourceString(178762), 0)
                items(166) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_M00, StringTable.GetResourceString(1088372), StringTable.GetResourceString(322367), 880, 4060, StringTable.GetResourceString(178762), 0)
                items(137) = context.AddText(StringTable.GetResourceString(824698))
                items(180) = context.BuildToolButton(Enums._ToolButton.StdDev)
                items(118) = context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1087984), StringTable.GetResourceString(89543), 2828, 4053)
                items(119) = context.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1087984), 1, 1789, 4006, "", 105)
                items(2) = context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4055)
                items(6) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1003049), StringTable.GetResourceString(841744), 510, 4054)
                context.AddPanel(80, 60)
                items(144) = context.AddText(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = context.AddNumberedCheckBox(112)
                context.EndUpdate()
                items(112) = context.AddDivider()
                context.BeginUpdate()
                items(179) = context.AddFirstCheckBox()
                items(94) = context.AddThirdCheckBox()
                items(200) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(143) = context.AddFifthCheckBox()
                items(20) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The list items repeat 496's ids except slots 92 and 93, which take 886937 and
                ' 906136. No control in this case uses 975102.
                items(40) = context.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(41) = context.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(90) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(92) = context.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                items(93) = context.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(42) = context.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = context.AddText(StringTable.GetResourceString(846160))
                items(13) = context.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2886, items, context, 150)

                context.AddPanel(170, 150)
                items(18) = context.AddColumnHeader()
                context.SaveCursor()
                context.SetSize(80, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = context.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(45) = context.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(95) = context.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                items(91) = context.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(48) = context.AddListOption(StringTable.GetResourceString(1047951), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddText(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(80, 140)
                items(162) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(150) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920682), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(164) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)
                items(152) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                context.RestoreCursor()
                context.SetPosition(300, 65, 140)
                ' In this case slot 158 opens the second column, with label 886937 and number
                ' 2881. The five second-column combos take consecutive numbers 2881 to 2885 across
                ' slots 158, 156, 157, 155 and 153.
                items(158) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2881, 1132)
                items(156) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088437), StringTable.GetResourceString(322367), 2882, 1132)
                items(157) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088446), StringTable.GetResourceString(1088455), 2883, 1132)
                items(155) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088462), StringTable.GetResourceString(1088471), 2884, 1132)
                items(153) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088478), StringTable.GetResourceString(1088487), 2885, 1132)
            ' Layout 498 reuses 496's first group (same ids, with 4048 and 4050 to 4052) and its
            ' whole second combo column. It gives slot 4 a new tag and label, adds a Ratio_GE00
            ' input in slot 7, and changes several first-column combos.
            Case 498
                title = StringTable.GetResourceString(878039)
                upperBound = 200
                ReDim items(upperBound)
                context.AddPanel(235, 270, True)
                items(1) = context.BuildSummary(1, 2907, context.FormatList(StringTable.GetResourceString(1081395), ""), 270)
                items(88) = context.AddLabel(StringTable.GetResourceString(1087354), 540, -3, 0, 1)
                items(89) = context.AddLabel(StringTable.GetResourceString(1087385), 540, 17, 0, 1)
                items(38) = context.AddText(StringTable.GetResourceString(247586))
                items(132) = context.AddText(StringTable.GetResourceString(841678))
                items(9) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = context.AddText(StringTable.GetResourceString(1087416))
                items(135) = context.AddGroupTag(StringTable.GetResourceString(1087515))
                items(117) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1087562), StringTable.GetResourceString(1048057), 513, 4048)
                items(163) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087627), StringTable.GetResourceString(322360), 880, 4050, StringTable.GetResourceString(276833), 0)
                items(165) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087692), StringTable.GetResourceString(322360), 880, 4051, StringTable.GetResourceString(276833), 0)
                items(166) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_K00, StringTable.GetResourceString(1087757), StringTable.GetResourceString(322360), 880, 4052, StringTable.GetResourceString(276833), 0)
                items(136) = context.AddGroupTag(StringTable.GetResourceString(1088494))
                ' Slot 4's second string here is 2678, the same id that layout 499 uses for its
                ' slot-3 input.
                items(4) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1088648), StringTable.GetResourceString(2678), 514, 4083)
                items(137) = context.AddText(StringTable.GetResourceString(824698))
                items(180) = context.BuildToolButton(Enums._ToolButton.StdDev)
                items(118) = context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1088719), StringTable.GetResourceString(89543), 2828, 4082)
                items(119) = context.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1088719), 1, 1789, 4006, "", 105)
                items(2) = context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4077)
                items(6) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1088778), StringTable.GetResourceString(89529), 510, 4031)
                ' Slot 7 is filled only in 498 and 499. Here it is a Ratio_GE00 input with 336 and
                ' 4085. The 336 matches the StdDevRange input two calls earlier, and 89529 matches
                ' the second string of the Corr_GE0_LT1 input just before it.
                items(7) = context.AddRangeInput(Enums._RangeType.Ratio_GE00, StringTable.GetResourceString(1088853), StringTable.GetResourceString(89529), 336, 4085)
                context.AddPanel(80, 60)

                items(144) = context.AddText(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = context.AddNumberedCheckBox(112)
                context.EndUpdate()
                items(112) = context.AddDivider()
                context.BeginUpdate()
                items(179) = context.AddFirstCheckBox()
                items(94) = context.AddThirdCheckBox()
                items(200) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(143) = context.AddFifthCheckBox()
                items(20) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(40) = context.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
                items(41) = context.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(90) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(92) = context.AddListItem(StringTable.GetResourceString(1082862), 5, 3361, 2331, 0, 0, 0)
                items(93) = context.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Slot 42 and option 48 take 1088884 in this case, where 495 to 497 use 1047951.
                items(42) = context.AddListItem(StringTable.GetResourceString(1088884), 5, 3361, 2331, 0, 0, 0)
                items(142) = context.AddText(StringTable.GetResourceString(846160))
                items(13) = context.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' BuildSummary got 2907 and AddSmallButtons gets 2908, consecutive as in 495 and
                ' 499.
                PanelBuilder.AddSmallButtons(2908, items, context, 150)
                context.AddPanel(170, 150)
                items(18) = context.AddColumnHeader()
                context.SaveCursor()
                context.SetSize(80, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = context.AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
                items(45) = context.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(95) = context.AddListOption(StringTable.GetResourceString(1082862), 5, 3361, 2332, 0, 0, 0)
                items(91) = context.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(48) = context.AddListOption(StringTable.GetResourceString(1088884), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddText(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(80, 140)
                items(162) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' The combos in slots 150 and 147 use numbers found in no other case (2900 and
                ' 2899). Slot 147 is filled only in this layout. Slot 164 takes 883257 with 2840,
                ' the same pair layout 499 uses for slot 164.
                items(150) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088895), StringTable.GetResourceString(1088906), 2900, 1132)
                items(151) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2168, 1132)
                items(164) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                items(147) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088915), StringTable.GetResourceString(1088922), 2899, 1132)
                items(152) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                context.RestoreCursor()
                context.SetPosition(300, 65, 140)
                items(156) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088073), StringTable.GetResourceString(322360), 2876, 1132)
                items(157) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088082), StringTable.GetResourceString(1088091), 2877, 1132)
                items(155) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088098), StringTable.GetResourceString(1088107), 2878, 1132)
                items(153) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1088114), StringTable.GetResourceString(1088123), 2879, 1132)
                items(158) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
            ' Layout 499 has three group tags: 135 before slots 117 and 163, 136 before slot 4,
            ' and 131 before slot 3. It adds two Corr_GE0_LT1_Small inputs in slots 6 and 7 and a
            ' one-argument label in slot 37. It is the only case to fill slots 3, 37, 96 and 131.
            Case 499
                title = StringTable.GetResourceString(878039)
                upperBound = 200
                ReDim items(upperBound)
                context.AddPanel(260, 270, True)
                items(1) = context.BuildSummary(1, 2873, context.FormatList(StringTable.GetResourceString(1087014), ""), 280)
                items(88) = context.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = context.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(38) = context.AddText(StringTable.GetResourceString(247586))
                items(132) = context.AddText(StringTable.GetResourceString(841678))
                items(9) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(133) = context.AddText(StringTable.GetResourceString(301357))
                items(135) = context.AddGroupTag(StringTable.GetResourceString(1088927))
                items(117) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1086060), StringTable.GetResourceString(1048057), 513, 4044)
                ' With Int_2to500_C1, the extra list string is 3465, rather than 276833 (495, 496,
                ' 498) or 178762 (497).
                items(163) = context.AddRangeInputWithList(Enums._RangeType.Int_2to500_C1, StringTable.GetResourceString(1086139), StringTable.GetResourceString(322374), 880, 4045, StringTable.GetResourceString(3465), 0)
                items(136) = context.AddGroupTag(StringTable.GetResourceString(1089026))
                items(4) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1085471), StringTable.GetResourceString(2681), 514, 4046)
                items(131) = context.AddGroupTag(StringTable.GetResourceString(1089141))
                items(3) = context.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1084512), StringTable.GetResourceString(2678), 514, 4047)
                items(137) = context.AddText(StringTable.GetResourceString(824698))
                items(180) = context.BuildToolButton(Enums._ToolButton.StdDev)
                items(118) = context.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4043)
                items(119) = context.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1002840), 1, 1789, 4006, "", 105)
                items(2) = context.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4023)
                items(6) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1085121), StringTable.GetResourceString(1048265), 510, 4024)
                items(7) = context.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1085196), StringTable.GetResourceString(974092), 510, 4025)
                ' AddLabel is called here with only a resource string. Slots 88 and 89, by
                ' contrast, pass four more arguments, so this label takes whatever AddLabel does
                ' when those are omitted.
                items(37) = context.AddLabel(StringTable.GetResourceString(1085271))
                context.AddPanel(80, 60)
                items(144) = context.AddText(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = context.AddNumberedCheckBox(112)
                context.EndUpdate()
                items(112) = context.AddDivider()
                context.BeginUpdate()
                items(179) = context.AddFirstCheckBox()
                items(94) = context.AddThirdCheckBox()
                items(200) = context.AddFourthCheckBox()
                items(47) = context.AddSecondCheckBox()
                items(143) = context.AddFifthCheckBox()
                items(20) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(40) = context.AddListItem(StringTable.GetResourceString(1087341), 5, 3361, 2331, 0, 0, 0)
                items(41) = context.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                ' Slot 90 holds 1084583 here, while 496 to 498 put 14668 in slot 90. In this case
                ' 14668 appears only as the final combo.
                items(90) = context.AddListItem(StringTable.GetResourceString(1084583), 5, 3361, 2331, 0, 0, 0)
                items(92) = context.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                items(93) = context.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(42) = context.AddListItem(StringTable.GetResourceString(1085324), 5, 3361, 2331, 0, 0, 0)
                items(142) = context.AddText(StringTable.GetResourceString(846160))
                items(13) = context.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(2874, items, context, 150)
                context.AddPanel(170, 150)
                items(18) = context.AddColumnHeader()
                context.SaveCursor()
                context.SetSize(80, 60)
                items(21) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(44) = context.AddListOption(StringTable.GetResourceString(1087341), 5, 3361, 2332, 0, 0, 0)
                items(45) = context.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                ' Unlike 496 to 498, where slot 91 held 975102, this case puts 1084583 in 91,
                ' 886937 in 95 and 975102 in slot 96. Slot 96 is used by no other layout.
                items(91) = context.AddListOption(StringTable.GetResourceString(1084583), 5, 3361, 2332, 0, 0, 0)
                items(95) = context.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                items(96) = context.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(48) = context.AddListOption(StringTable.GetResourceString(1085339), 5, 3361, 2332, 0, 0, 0)
                items(19) = context.AddText(StringTable.GetResourceString(846438))
                context.SaveCursor()
                context.SetSize(80, 140)
                items(162) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(150) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                items(151) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(164) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 2840, 1132)
                ' Slot 165 is a combo here, whereas 496 to 498 use 165 for a list-style range
                ' input. The same index therefore holds different kinds of control depending on
                ' layoutId.
                items(165) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1085352), StringTable.GetResourceString(1085359), 2841, 1132)
                context.RestoreCursor()
                ' SetPosition's second argument is 40 here, the smallest of the five cases; its
                ' first and third arguments match the others.
                context.SetPosition(300, 40, 140)
                ' The second column's numbers 2842 to 2845 run consecutively across slots 156,
                ' 157, 155 and 158, continuing from 2840 and 2841 in the first column.
                items(156) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1086547), StringTable.GetResourceString(322374), 2842, 1132)
                items(157) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1086554), StringTable.GetResourceString(1086561), 2843, 1132)
                items(155) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2844, 1132)
                items(158) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2845, 1132)
                ' This combo reuses 2171 and label 14668 as in 496 to 498, but here it is the last
                ' call in the case, placed after SetPosition rather than before RestoreCursor.
                items(152) = context.AddComboInput(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
        End Select
    End Sub
End Module
