' Fills a screen's field array and builds its controls on a panel, for procedure ids 327, 328, 329
' and 330. For a matching id it sets the title and field count and reallocates the caller's array.
' It then calls methods on the shared panel context in a fixed sequence, storing each returned
' string at a fixed slot of the array. The slot number, not the call order, ties each value to its
' field. Calls that open panels, set sizes, save or restore the cursor and set positions are
' interleaved with the control calls, so moving a control call changes which of those calls run
' before it. Any other id leaves every argument as it came in.
Option Explicit On

Module ScreenBuilder5
    ''' <summary>
    ''' Every parameter is ByRef. procedureId is only read. title, fieldCount and fields are outputs
    ''' the caller sees replaced. panel is written to step by step. Each case calls methods on panel
    ''' at once, so the caller must pass a usable context.
    ''' </summary>
    Public Sub BuildScreenFields(ByRef procedureId As Integer, _
                                 ByRef title As String, _
                                 ByRef fieldCount As Integer, _
                                 ByRef fields As String(), _
                                 ByRef panel As PanelBuilder.PanelContext)
        ' Only ids 327 to 330 have cases and there is no Case Else, so for an id such as 331 the
        ' sub returns without changing title, fieldCount, fields or panel.
        Select Case procedureId
            Case 327
                ' All four cases load the same title resource, so the title alone does not show
                ' which procedure built the screen.
                title = StringTable.GetResourceString(878039)
                ' 309 is also the highest slot written (fields(309) from AddFourthCheckBox), so a
                ' smaller count would make that assignment throw IndexOutOfRangeException.
                fieldCount = 309
                ' ReDim without Preserve gives a new array of 310 elements, indices 0 to 309, all
                ' Nothing. Because fields is ByRef, the caller's variable holds this new array
                ' afterwards and none of its earlier contents.
                ReDim fields(fieldCount)

                ' 327, 329 and 330 open this first panel at 185 by 270 with True; 328 uses 195 by
                ' 270.
                panel.AddPanel(185, 270, True)
                ' Slot 1 gets the summary. Its second argument (2106 here, 2116, 2118 and 2148 in
                ' the other cases) is the only argument that varies between cases.
                fields(1) = _
                    panel.BuildSummary( _
                    2, _
                    2106, _
                    panel.FormatList(StringTable.GetResourceString(1041828), ""), _
                    250)

                ' Most labels store their result in slots 292 to 307, while the input control that
                ' follows goes to a low slot, for example label 292 then range box 3.
                fields(304) = _
                    panel.AddLabel(StringTable.GetResourceString(1017482)) 'X축코드

                fields(306) = _
                    panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140) 'X축값

                fields(292) = _
                    panel.AddLabel(StringTable.GetResourceString(1012526)) 'Y축코드

                ' The first argument picks the range type. Slots 3 (CL) and 5 (CountAtLeast1Range)
                ' use the same type in all four cases. Slots 2 and 307 change type per case: GT0
                ' here, Times in 328, Corr_GT0_LT1 in 329 and HR in 330.
                fields(3) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CL, _
                    StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899) 'CL
                fields(295) = _
                    panel.AddLabel(StringTable.GetResourceString(1041887)) '정규화코드

                fields(293) = _
                    panel.AddLabel(StringTable.GetResourceString(1041906)) '정규화포함
                fields(5) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CountAtLeast1Range, _
                    StringTable.GetResourceString(1041967), StringTable.GetResourceString(1042010), 2119, 2889)
                ' Slot 4 is a combo box placed between range boxes 5 and 2. Its arguments,
                ' including the trailing 120, are identical in all four cases.
                fields(4) = _
                    panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042041), StringTable.GetResourceString(2686), 2107, 2893, 120) '정규화시간

                fields(294) = _
                    panel.AddLabel(StringTable.GetResourceString(967014)) '최대횟수
                fields(2) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.GT0, _
                    StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 2892)
                ' In this case slots 2 and 307 share type GT0 and fourth argument 1562, and differ
                ' only in text and last number (2892 vs 2891).
                fields(307) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.GT0, _
                        StringTable.GetResourceString(1042076), StringTable.GetResourceString(841744), 1562, 2891) 'Y축최대값

                fields(305) = _
                    panel.AddLabel(StringTable.GetResourceString(1042127)) 'Y축최소값
                ' Slot 6 uses Times in 327, 328 and 329 and HR in 330.
                fields(6) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                    StringTable.GetResourceString(1042196), StringTable.GetResourceString(315927), 518, 2890)
                ' A second panel, 185 by 60, is opened without the third argument. The check
                ' boxes, list items and text box below are added after it.
                panel.AddPanel(185, 60)
                fields(296) = _
                    panel.AddLabel(StringTable.GetResourceString(845779)) '퍼센트값
                fields(11) = _
                    panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 112 equals the slot the group field fills two lines down. If that
                ' slot is ever moved, check whether this argument must follow it.
                fields(28) = panel.AddNumberedCheckBox(112)
                ' In every case AddGroupField runs after EndUpdate and before BeginUpdate. Moving
                ' it outside that span changes which of the two calls precede it.
                panel.EndUpdate()
                fields(112) = panel.AddGroupField()
                panel.BeginUpdate()
                ' The calls run First, Third, Fourth, Second, Fifth into slots 162, 90, 309, 47,
                ' 300. Each slot is bound to its call, so reordering the calls changes the order
                ' the panel receives them but not which slot holds which value.
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()

                ' Size 145 by 60 is set before the list items and again before the list options.
                ' The items share the trailing arguments 5, 3361, 2331, 0, 0, 0 and differ only in
                ' their text.
                panel.SetSize(145, 60)
                ' 327 and 330 fill list item slots 20, 22 and 26; 328 and 329 also fill 33 and 31.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(940376), 5, 3361, 2331, 0, 0, 0)
                fields(301) = _
                    panel.AddLabel(StringTable.GetResourceString(846160)) 'Y축명칭

                ' The parentheses around the call do not change the value stored. Slot 13 gets a
                ' text box whose default text is the empty string.
                fields(13) = (panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, _
                      StringTable.GetResourceString(846192), "", 1034, 510, 0, 80))

                ' The whole fields array and the panel are passed, so any slot AddSmallButtons
                ' fills lands in the array returned to the caller. The first argument varies per
                ' case (2109, 2117, 2094, 2150) while 160 stays the same.
                PanelBuilder.AddSmallButtons(2109, fields, panel, 160)

                ' A third panel, 170 by 160, holds the option list in slot 18 and the options
                ' added after it.
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionList()
                panel.SetSize(145, 60)
                ' Options mirror the list items above in text, but use 2332 instead of 2331 and
                ' their own slots: 21, 29, 30 against 20, 22, 26. 328 and 329 extend both lists
                ' together, with 34 and 32 against 33 and 31.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(940376), 5, 3361, 2332, 0, 0, 0)

                fields(19) = _
                    panel.AddLabel(StringTable.GetResourceString(846438)) 'Y축축소
                ' The cursor is saved before the three combo boxes at size 120 by 140. It is
                ' restored afterwards, and SetPosition(305, 165, 140) is then called before the
                ' remaining combo boxes.
                panel.SaveCursor() 'Line항목

                panel.SetSize(120, 140)
                ' Combo boxes 150, 153 and 152 all end with 1132. In 330 slot 150 uses 2147 and a
                ' different default text instead of 2110.
                fields(150) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012729), StringTable.GetResourceString(1042233), 2110, 1132)
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042246), StringTable.GetResourceString(264510), 2111, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                ' In 327 and 330 the two combo boxes after RestoreCursor have no trailing
                ' argument. In 328 and 329 they pass 170 and are followed by a third combo box.
                fields(151) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132)
                ' In this case one resource supplies the text of list item 26, option 30 and this
                ' combo box. 330 does not follow that pattern.
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(940376), StringTable.GetResourceString(1042269), 2112, 1132)


                Exit Select
            Case 328
                ' 328 repeats the 327 sequence with these differences: panel width 195, summary
                ' number 2116, Times for slots 2 and 307, an extra label 303 and Percent range box
                ' 7, two more list items and options, and three combo boxes after the restored
                ' cursor.
                title = StringTable.GetResourceString(878039)
                fieldCount = 309
                ReDim fields(fieldCount)

                ' 195 is the only first-panel width that differs from the other cases.
                panel.AddPanel(195, 270, True)
                fields(1) = _
                    panel.BuildSummary( _
                    2, _
                    2116, _
                    panel.FormatList(StringTable.GetResourceString(1041828), ""), _
                    250)

                fields(304) = _
                    panel.AddLabel(StringTable.GetResourceString(1017482)) 'X축코드

                fields(306) = _
                    panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140) 'X축값

                fields(292) = _
                    panel.AddLabel(StringTable.GetResourceString(1012526)) 'Y축코드

                fields(3) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CL, _
                    StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899) 'CL
                fields(295) = _
                    panel.AddLabel(StringTable.GetResourceString(1041887)) '정규화코드

                fields(293) = _
                    panel.AddLabel(StringTable.GetResourceString(1041906)) '정규화포함
                fields(5) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CountAtLeast1Range, _
                    StringTable.GetResourceString(1041967), StringTable.GetResourceString(1042010), 2119, 2889)
                fields(4) = _
                    panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042041), StringTable.GetResourceString(2686), 2107, 2893, 120) '정규화시간

                fields(294) = _
                    panel.AddLabel(StringTable.GetResourceString(967014)) '최대횟수
                ' Slots 2 and 307 use Times here, with last numbers 2886 and 2887. Slot 307's text
                ' comes from a different resource than in 327.
                fields(2) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                    StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 2886)
                fields(307) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                        StringTable.GetResourceString(1042272), StringTable.GetResourceString(841744), 1562, 2887) 'Y축최대값

                fields(305) = _
                    panel.AddLabel(StringTable.GetResourceString(1042127)) 'Y축최소값
                fields(6) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                    StringTable.GetResourceString(1042196), StringTable.GetResourceString(21503), 518, 2890)
                ' Slots 303 and 7 are written only in 328 and 329. In 327 and 330 they stay
                ' Nothing unless AddSmallButtons sets them.
                fields(303) = _
                    panel.AddLabel(StringTable.GetResourceString(1042325))
                ' The Percent range type is used only here, for slot 7. 329 uses Times for the
                ' same slot.
                fields(7) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Percent, _
                    StringTable.GetResourceString(1042412), StringTable.GetResourceString(1042473), 2113, 2888)
                panel.AddPanel(185, 60)
                fields(296) = _
                    panel.AddLabel(StringTable.GetResourceString(845779)) '퍼센트값
                fields(11) = _
                    panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddGroupField()
                panel.BeginUpdate()
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()

                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                fields(26) = panel.AddListItem(StringTable.GetResourceString(940376), 5, 3361, 2331, 0, 0, 0)
                ' The two extra items go to slots 33 then 31, matching the extra options 34 then
                ' 32 below.
                fields(33) = panel.AddListItem(StringTable.GetResourceString(1042490), 5, 3361, 2331, 0, 0, 0)
                fields(31) = panel.AddListItem(StringTable.GetResourceString(1021426), 5, 3361, 2331, 0, 0, 0)
                fields(301) = _
                    panel.AddLabel(StringTable.GetResourceString(846160)) 'Y축명칭

                fields(13) = (panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, _
                      StringTable.GetResourceString(846192), "", 1034, 510, 0, 80))

                ' 2117 is this case's small-button number, compared with 2109 in 327.
                PanelBuilder.AddSmallButtons(2117, fields, panel, 160)


                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionList()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(940376), 5, 3361, 2332, 0, 0, 0)
                ' These two options pair with list items 33 and 31 and use the same texts.
                fields(34) = panel.AddListOption(StringTable.GetResourceString(1042490), 5, 3361, 2332, 0, 0, 0)
                fields(32) = panel.AddListOption(StringTable.GetResourceString(1021426), 5, 3361, 2332, 0, 0, 0)
                fields(19) = _
                    panel.AddLabel(StringTable.GetResourceString(846438)) 'Y축축소
                panel.SaveCursor() 'Line항목

                panel.SetSize(120, 140)
                fields(150) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012729), StringTable.GetResourceString(1042233), 2110, 1132)
                ' From this case on, slot 153's default text comes from a different resource than
                ' in 327.
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042246), StringTable.GetResourceString(313088), 2111, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                ' Slot 154 is added before 151 here, the reverse of 327 and 330. Both pass the
                ' trailing 170.
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(940376), StringTable.GetResourceString(1042269), 2112, 1132, 170)
                fields(151) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132, 170)
                ' Slot 156 is written only in this case.
                fields(156) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042511), StringTable.GetResourceString(1042556), 2115, 1132, 170)

                Exit Select
            Case 329
                ' 329 follows 328's shape with these differences: Corr_GT0_LT1 for slots 2 and
                ' 307, Times and its own texts for slot 7, other texts for list entries 26/30 and
                ' 31/32, small-button number 2094, and slot 155 in place of 156.
                title = StringTable.GetResourceString(878039)
                fieldCount = 309
                ReDim fields(fieldCount)

                panel.AddPanel(185, 270, True)
                fields(1) = _
                    panel.BuildSummary( _
                    2, _
                    2118, _
                    panel.FormatList(StringTable.GetResourceString(1041828), ""), _
                    250)

                fields(304) = _
                    panel.AddLabel(StringTable.GetResourceString(1017482)) 'X축코드

                fields(306) = _
                    panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140) 'X축값

                fields(292) = _
                    panel.AddLabel(StringTable.GetResourceString(1012526)) 'Y축코드

                fields(3) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CL, _
                    StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899) 'CL
                fields(295) = _
                    panel.AddLabel(StringTable.GetResourceString(1041887)) '정규화코드

                fields(293) = _
                    panel.AddLabel(StringTable.GetResourceString(1041906)) '정규화포함
                fields(5) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CountAtLeast1Range, _
                    StringTable.GetResourceString(1041967), StringTable.GetResourceString(1042010), 2119, 2889)
                fields(4) = _
                    panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042041), StringTable.GetResourceString(2686), 2107, 2893, 120) '정규화시간

                fields(294) = _
                    panel.AddLabel(StringTable.GetResourceString(967014)) '최대횟수
                ' Corr_GT0_LT1 appears only in this case, for slots 2 and 307, with last numbers
                ' 2885 and 2884.
                fields(2) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT1, _
                    StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 1562, 2885)
                fields(307) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Corr_GT0_LT1, _
                        StringTable.GetResourceString(1042599), StringTable.GetResourceString(841744), 1562, 2884) 'Y축최대값

                fields(305) = _
                    panel.AddLabel(StringTable.GetResourceString(1042127)) 'Y축최소값
                fields(6) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                    StringTable.GetResourceString(1042196), StringTable.GetResourceString(21503), 518, 2890)
                ' Label 303 and range box 7 use different resources and numbers from 328, and
                ' Times instead of Percent.
                fields(303) = _
                    panel.AddLabel(StringTable.GetResourceString(1042656))
                fields(7) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.Times, _
                    StringTable.GetResourceString(1042747), StringTable.GetResourceString(170700), 2113, 2883)
                panel.AddPanel(185, 60)
                fields(296) = _
                    panel.AddLabel(StringTable.GetResourceString(845779)) '퍼센트값
                fields(11) = _
                    panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddGroupField()
                panel.BeginUpdate()
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()

                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                ' Item 26, option 30 and combo box 154 all take their text from the same resource
                ' here, as in 327, but not the resource 327 uses.
                fields(26) = panel.AddListItem(StringTable.GetResourceString(1042776), 5, 3361, 2331, 0, 0, 0)
                fields(33) = panel.AddListItem(StringTable.GetResourceString(1042490), 5, 3361, 2331, 0, 0, 0)
                fields(31) = panel.AddListItem(StringTable.GetResourceString(1042795), 5, 3361, 2331, 0, 0, 0)
                fields(301) = _
                    panel.AddLabel(StringTable.GetResourceString(846160)) 'Y축명칭

                fields(13) = (panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, _
                      StringTable.GetResourceString(846192), "", 1034, 510, 0, 80))

                ' Here AddSmallButtons runs straight into the next AddPanel, with no separating
                ' blank line or other call in between.
                PanelBuilder.AddSmallButtons(2094, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionList()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(1042776), 5, 3361, 2332, 0, 0, 0)
                fields(34) = panel.AddListOption(StringTable.GetResourceString(1042490), 5, 3361, 2332, 0, 0, 0)
                fields(32) = panel.AddListOption(StringTable.GetResourceString(1042795), 5, 3361, 2332, 0, 0, 0)
                fields(19) = _
                    panel.AddLabel(StringTable.GetResourceString(846438)) 'Y축축소
                panel.SaveCursor() 'Line항목

                panel.SetSize(120, 140)
                fields(150) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012729), StringTable.GetResourceString(1042233), 2110, 1132)
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042246), StringTable.GetResourceString(313088), 2111, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042776), StringTable.GetResourceString(1042269), 2112, 1132, 170)
                fields(151) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132, 170)
                ' Slot 155 is set only in this case. Its text is the same resource as list item 33
                ' and option 34.
                fields(155) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042490), StringTable.GetResourceString(1042824), 2120, 1132, 170)


                Exit Select
            Case 330
                ' 330 goes back to three list entries and two trailing combo boxes, like 327. It
                ' uses HR for range boxes 2, 307 and 6, along with its own numbers and texts for
                ' several controls.
                title = StringTable.GetResourceString(878039)
                fieldCount = 309
                ReDim fields(fieldCount)

                panel.AddPanel(185, 270, True)
                fields(1) = _
                    panel.BuildSummary( _
                    2, _
                    2148, _
                    panel.FormatList(StringTable.GetResourceString(1041828), ""), _
                    250)

                fields(304) = _
                    panel.AddLabel(StringTable.GetResourceString(1017482)) 'X축코드

                fields(306) = _
                    panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, _
                    StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140) 'X축값

                fields(292) = _
                    panel.AddLabel(StringTable.GetResourceString(1012526)) 'Y축코드

                fields(3) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CL, _
                    StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2899) 'CL
                fields(295) = _
                    panel.AddLabel(StringTable.GetResourceString(1041887)) '정규화코드

                fields(293) = _
                    panel.AddLabel(StringTable.GetResourceString(1041906)) '정규화포함
                fields(5) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.CountAtLeast1Range, _
                    StringTable.GetResourceString(1041967), StringTable.GetResourceString(1042010), 2119, 2889)
                fields(4) = _
                    panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042041), StringTable.GetResourceString(2686), 2107, 2893, 120) '정규화시간

                fields(294) = _
                    panel.AddLabel(StringTable.GetResourceString(967014)) '최대횟수
                ' Slots 2 and 307 pass 2149 as the fourth argument, where the other cases pass
                ' 1562.
                fields(2) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.HR, _
                    StringTable.GetResourceString(1021187), StringTable.GetResourceString(89529), 2149, 2882)
                fields(307) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.HR, _
                        StringTable.GetResourceString(1042843), StringTable.GetResourceString(89543), 2149, 2881) 'Y축최대값

                ' Only in this case does label 305 use a different text resource.
                fields(305) = _
                    panel.AddLabel(StringTable.GetResourceString(1042894)) 'Y축최소값
                ' Slot 6 is the only range box whose type changes here as well, to HR with last
                ' number 2859.
                fields(6) = _
                    panel.AddRangeBox(Pass2023.Enums._RangeType.HR, _
                    StringTable.GetResourceString(1042959), StringTable.GetResourceString(315927), 518, 2859)
                panel.AddPanel(185, 60)
                fields(296) = _
                    panel.AddLabel(StringTable.GetResourceString(845779)) '퍼센트값
                fields(11) = _
                    panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddGroupField()
                panel.BeginUpdate()
                fields(162) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(309) = panel.AddFourthCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFifthCheckBox()

                panel.SetSize(145, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                ' Item 26 and combo box 154 share one text resource, while option 30 uses another.
                ' In 327 all three share one resource.
                fields(26) = panel.AddListItem(StringTable.GetResourceString(1042992), 5, 3361, 2331, 0, 0, 0)
                fields(301) = _
                    panel.AddLabel(StringTable.GetResourceString(846160)) 'Y축명칭

                fields(13) = (panel.AddTextBox(Pass2023.Enums._ButtonType.TextBox2, _
                      StringTable.GetResourceString(846192), "", 1034, 510, 0, 80))

                PanelBuilder.AddSmallButtons(2150, fields, panel, 160)
                panel.AddPanel(170, 160)
                fields(18) = panel.AddOptionList()
                panel.SetSize(145, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                fields(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                fields(30) = panel.AddListOption(StringTable.GetResourceString(1043027), 5, 3361, 2332, 0, 0, 0)

                fields(19) = _
                    panel.AddLabel(StringTable.GetResourceString(846438)) 'Y축축소
                panel.SaveCursor() 'Line항목

                panel.SetSize(120, 140)
                ' Slot 150 uses 2147 and a different default text, where the other three cases use
                ' 2110.
                fields(150) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012729), StringTable.GetResourceString(1043060), 2147, 1132)
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042246), StringTable.GetResourceString(313088), 2111, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                fields(151) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1021903), StringTable.GetResourceString(105471), 1603, 1132)
                ' Slot 154 passes 2121 here and 2112 in the other cases, and has no trailing
                ' argument, like 327.
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, _
                    StringTable.GetResourceString(1042992), StringTable.GetResourceString(1043073), 2121, 1132)


                Exit Select

        End Select

    End Sub


End Module
