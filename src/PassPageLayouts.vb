' Builds one numbered options page through a shared panel builder: FillPageLayout picks a branch
' by pageId, writes back the page title and top index, replaces the caller's fields array, and
' stores each control the panel returns in a fixed numbered slot. Six groups of four pages, plus
' pages 494 and 135, share nearly all controls, and inner Select Case blocks swap the parts that
' differ. Each branch builds a main panel, then a 90 by 60 panel of check boxes and list items,
' then list options and combo boxes after a plot section. Every call goes through the one panel
' object, so the order of the lines is the order the panel receives its calls.
Imports Pass2023

Module PassPageLayouts
    ''' <summary>
    ''' Every parameter is ByRef. pageTitle, upperIndex and fields are written back to the caller,
    ''' pageId is only read, and panel is the same builder object for the whole page. The outer
    ''' Select Case has no Case Else, so for an unlisted pageId nothing is assigned: the caller gets
    ''' back the title, index and array it passed in, and no panel call is made.
    ''' </summary>
    Public Sub FillPageLayout(ByRef pageId As Integer, ByRef pageTitle As String, ByRef upperIndex As Integer, ByRef fields() As String, ByRef panel As PanelBuilder.PanelContext)

        'FORMAT 1
        Select Case pageId

            'C-FX-01ac
            Case 494
                ' Every group from 494 down to 450 sets the same title resource, 878039; only page
                ' 135 uses a different title and a different upper index.
                pageTitle = GetResourceString(878039)
                ' The highest slot written on this page is 306, the summary check box, so 306 is
                ' the smallest bound that fits every index used below.
                upperIndex = 306
                ' ReDim without Preserve creates a new array of upperIndex + 1 elements, here 307
                ' (indices 0 to 306), with each element Nothing. Because fields is ByRef, the
                ' caller's variable now refers to it. Slots this branch never writes, including 0
                ' and 6 to 8 on this page, stay Nothing, so any reader of fields must allow for
                ' gaps.
                ReDim fields(upperIndex)

                ' 255 - 30 works out to 225. The first panel of every branch passes True as its
                ' last argument. Groups 462-465 and 450-453 insert a small negative number before
                ' it.
                panel.AddPanel(255 - 30, 270, True)
                ' The summary list is formatted from one resource string with an empty second
                ' argument. Its numeric id differs by group: 2761 here, 2484 for 490-493, 466-469
                ' and 454-457, 2752 for 462-465, 2496 for 458-461 and 2475 for 450-453. Page 135
                ' passes 559 and a first argument of 2 instead of 1.
                fields(1) = panel.BuildSummary(1, 2761, panel.FormatList(GetResourceString(1003174), ""), 160)

                ' Slots 38 and 39 hold these two headings in every branch, and slot 292 follows
                ' them. They are always built before the power and alpha range boxes.
                fields(38) = panel.AddHeading(GetResourceString(247586))
                fields(39) = panel.AddHeading(GetResourceString(277655))
                fields(292) = panel.AddHeading(GetResourceString(841678))

                ' Power goes in slot 5 and Alpha in slot 4 in every group except page 135, which
                ' puts power in slot 9. The trailing pairs are always 1286/2747 for power and
                ' 311/1029 for alpha. Only this page passes 918124 as the power box's second
                ' string; the other branches pass 841722.
                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(918124), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))

                ' The N_GE2 range box always passes 309 as its first number. Only its last id
                ' changes: 1321 here, 1790 for 490-493 and 466-469, 1485 for the four rate-type
                ' groups, and 1107 for page 135, which stores it in slot 6.
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1003241), GetResourceString(917938), 309, 1321)

                fields(294) = panel.AddHeading(GetResourceString(824698))

                ' Only this page builds the InputSpreadsheet tool button, and it uses slot 9. The
                ' grouped pages store an OddsRatio button in slot 150 where they have one, and
                ' page 135 stores a Survival button in 123. On this page, slot 150 is filled later
                ' by a combo box.
                fields(9) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' Slot 2 is a combo box here, while the grouped pages use slot 2 for a list box.
                ' The same slot number therefore does not give the same control kind across pages.
                fields(2) = panel.AddComboBox(Enums._ButtonType.ComboBox2, GetResourceString(1003282), GetResourceString(9734), 350, 1882, 60)
                ' Slot 31 holds a formula list on this page and on 458, 454 and 450. On the last
                ' page of several groups (493, 469, 465, 461, 457, 453) it holds a range box
                ' instead.
                fields(31) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(1003333), 0, 2750, 1887, GetResourceString(1003380), 330)
                fields(10) = panel.AddRangeBox(Enums._RangeType.GT0, GetResourceString(1003403), GetResourceString(89529), 493, 1888)
                ' The multi-line box passes only one numeric id, 1891, after its two strings,
                ' unlike the range boxes, which pass two.
                fields(14) = panel.AddMultiLineBox(Enums._ButtonType.MultiLineTextBox, GetResourceString(1003472), GetResourceString(1003543), 1891)

                fields(200) = panel.AddHeading(GetResourceString(1003554))
                ' Slots 201 to 207 get seven title labels in order under the heading in slot 200.
                ' No other call on this page writes that range.
                fields(201) = panel.AddTitleLabel(GetResourceString(1003667))
                fields(202) = panel.AddTitleLabel(GetResourceString(1003863))
                fields(203) = panel.AddTitleLabel(GetResourceString(1004069))
                fields(204) = panel.AddTitleLabel(GetResourceString(1004279))
                fields(205) = panel.AddTitleLabel(GetResourceString(1004483))
                fields(206) = panel.AddTitleLabel(GetResourceString(1004691))
                fields(207) = panel.AddTitleLabel(GetResourceString(1004893))

                ' Every branch opens this same 90 by 60 panel. It then always adds heading 296,
                ' check box 11 (847154, 1, 1032), numbered check box 28 and report check box 46,
                ' in that order. This page inserts check box 48 and page 135 inserts check box 10
                ' between 11 and 28.
                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                ' This is the only page with check box 48. It passes panel.BaseTop + 20 as its
                ' fourth argument where check box 11 passes none.
                fields(48) = panel.AddCheckBox(GetResourceString(1005035), 1, 1895, panel.BaseTop + 20)
                ' AddNumberedCheckBox receives 46, the same index the report check box is stored
                ' in two lines later. Every branch pairs slot 28 with slot 46 this way.
                fields(28) = panel.AddNumberedCheckBox(46)
                ' In every branch, EndUpdate and BeginUpdate wrap only the report check box. The
                ' call pattern is the same on all pages, so moving the report box outside the pair
                ' would change it for this page alone.
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                ' ParseFieldValues receives the array as filled so far, so only the slots written
                ' above it are set when it runs. The check boxes, list items and plot controls
                ' that follow are assigned afterwards. The procedure type is OneGroupN only here.
                ' Groups 490-493 and 466-469 pass GroupSetN, the other four groups pass
                ' GroupSetRateAlt, and page 135 does not call it at all.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fields, panel)

                ' Slots 184, 90, 306, 47 and 300 take the first, third, summary, second and
                ' references check boxes in that order. Group 450-453 puts the summary box in 303,
                ' because 306 there already holds a note. Page 135 moves the first box to 161 and
                ' the summary box to 305, because 306 and 307 there hold notes.
                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()

                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                ' Each list item passes 5, 3361, 2331 and three zeros, so only the string and the
                ' slot change. The plot panel later reuses the first three of these strings as
                ' list options, passing 2332 in place of 2331 and storing them in different slots
                ' (42, 44, 41).
                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(GetResourceString(1005098), 5, 3361, 2331, 0, 0, 0)
                fields(21) = panel.AddListItem(GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                ' Heading 301 and text box 13 are built with identical arguments in every branch,
                ' including page 135.
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                ' This page alone uses AddSmallButtons. Every other branch except 135 calls
                ' AddPlainButtons with a per-page id, 150 and PassSectionKind.Code4.
                PanelBuilder.AddSmallButtons(2762, fields, panel, 150)

                ' 255 - 85 is 170, so this panel gets 170 and 170. Every branch except 135 opens
                ' the same panel before the plot section. Page 135 instead adds its plot section
                ' inside a panel opened with 90 + 80 and 170 - 20, that is 170 and 150.
                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                ' SetSize(95, 60) comes before the list options and a second SetSize comes before
                ' the combo boxes, so each block is built after its own size call.
                panel.SetSize(95, 60)
                fields(42) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(1005098), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))
                ' The cursor position is saved after heading 19 and before the combo box block
                ' starts.
                panel.SaveCursor()

                ' 255 - 95 gives 160 for this page's combo box block. The grouped pages use 255 -
                ' 115, which is 140.
                panel.SetSize(95, 255 - 95)
                ' Combo boxes are created in the order 150, 154, 153, 151, 152. Slot numbers do
                ' not follow creation order, so the slot a control lands in cannot be inferred
                ' from its position in this list.
                fields(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1005119), GetResourceString(846552))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1005178), GetResourceString(1005098))
                fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(918220), GetResourceString(895889))

                'C-FX-01al,am,an,ao
            Case 490, 491, 492, 493
                ' Pages 490 to 493 share one layout, and inner Select Case blocks pick the parts
                ' that differ. Pages 491 and 492 always take the same arm in the summary,
                ' covariate, button and combo blocks. They differ only in the range-box labels and
                ' ids further down.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                ' The first argument to the first panel grows by page: 200 for 490, 220 for 491
                ' and 492, and 250 for 493. Each of the three variants also has its own summary
                ' string.
                Select Case pageId
                    Case 490
                        panel.AddPanel(200, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005207), ""), 130)

                    Case 491, 492
                        panel.AddPanel(220, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005278), ""), 130)

                    Case 493 : panel.AddPanel(250, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005337), ""), 130)

                End Select

                ' Page 493 builds no covariate heading or list, so slots 295 and 2 stay Nothing
                ' for it. Page 490 passes 110 as the list's last argument, while 491 and 492 pass
                ' 100 and different strings.
                Select Case pageId

                    Case 490
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 491, 492
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005429), GetResourceString(846788), 100)

                    Case 493 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                ' A spacer of -7 is stored in slot 251 just before check box 7. The check box then
                ' passes panel.BaseTop + panel.OffsetBase as its fourth argument, so the spacer
                ' runs first.
                fields(251) = panel.BuildVertSpacer(-7)
                fields(7) = panel.AddCheckBox(GetResourceString(1005450), 1, 1785, panel.BaseTop + panel.OffsetBase)

                fields(293) = panel.AddHeading(GetResourceString(1005513))

                ' Combo box 6 and range box 3 use ids 1786 and 1790. Group 466-469 repeats exactly
                ' the same two lines.
                fields(6) = panel.AddComboBox(Enums._ButtonType.ComboBox2, GetResourceString(1005562), GetResourceString(9734), 350, 1786, 110)
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1790)

                ' Title labels 181 and 182 and heading 294 come before the OddsRatio tool button
                ' in slot 150. No combo box in this group reuses slot 150.
                fields(181) = panel.AddTitleLabel(GetResourceString(1005672))
                fields(182) = panel.AddTitleLabel(GetResourceString(1005787))
                fields(294) = panel.AddHeading(GetResourceString(824698))

                fields(150) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)

                ' Every page stores a note in slot 200 and a range box in slot 10. The range type
                ' is Unbounded_Not0 on 490 and Unbounded on 491 to 493. The first three notes
                ' share resource 126301 and page 493 uses its own, but each note passes 255 + 315,
                ' which is 570.
                Select Case pageId
                    Case 490
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        ' The list in slot 16 repeats, as its second string, the label of range
                        ' box 10 just above it. This pairing holds on every page in every group
                        ' that builds slot 16.
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Unbounded_Not0, GetResourceString(1005902), GetResourceString(89543), 492, 1824)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(1005902), 110)
                        ' Pages 490 and 493 end their arm with BeginUpdate after list 16. Pages
                        ' 491 and 492 build no list 16 and make no update call in this block.
                        panel.BeginUpdate()

                    Case 491
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)

                        ' Page 491 uses ids 1837 and 1838 for slots 32 and 10, and page 492 uses
                        ' 1839 and 1840 for the same slots. The two pages therefore share a layout
                        ' but not their validation ids.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Unbounded, GetResourceString(869175), GetResourceString(328500), 444, 1837)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Unbounded, GetResourceString(1005902), GetResourceString(2675), 492, 1838)

                    Case 492
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Unbounded, GetResourceString(906739), GetResourceString(21503), 444, 1839)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Unbounded, GetResourceString(1005902), GetResourceString(867905), 492, 1840)

                    Case 493
                        fields(200) = panel.AddNote(GetResourceString(1005978), 255 + 315)
                        ' Only the last page of the group adds range box 31 beside range box 32,
                        ' with 869 and 871 as their first numbers. Slot 31 is a formula list on
                        ' page 494, so code reading slot 31 must know which page built it.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.GT0, GetResourceString(905158), GetResourceString(21503), 869, 1871)
                        fields(31) = panel.AddRangeBox(Enums._RangeType.LT0_DOL, GetResourceString(905231), GetResourceString(319955), 871, 1872)

                        ' Note 202 appears only on the last page of each group, between the paired
                        ' range boxes and range box 10.
                        fields(202) = panel.AddNote(GetResourceString(1006025))

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Unbounded, GetResourceString(1005902), GetResourceString(2675), 492, 1873)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(1005902), 110)
                        panel.BeginUpdate()
                End Select

                ' A spacer of 10 in slot 250 comes before label 183, note 201 and the StdDevRange
                ' box in slot 9. All four pages build these, whichever inner arm ran above.
                fields(250) = panel.BuildVertSpacer(10)
                fields(183) = panel.AddLabel(GetResourceString(1006060))
                fields(201) = panel.AddNote(GetResourceString(1006194))
                fields(9) = panel.AddRangeBox(Enums._RangeType.StdDevRange, GetResourceString(1006275), GetResourceString(21503), 958, 1874)

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                ' GroupSetN is passed here and in group 466-469. Both calls run after slot 46 and
                ' before the check boxes that follow.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                ' The four list items always use slots 20, 40, 163 and 164 in this group. The
                ' matching list options below go into slots 21, 41, 43 and 44 with the same
                ' strings.
                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(163) = panel.AddListItem(GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                fields(164) = panel.AddListItem(GetResourceString(847551), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                ' Each page passes its own button id: 2749 for 490, 2486 for 491 and 492, and 2487
                ' for 493. Groups 466-469 and 454-457 reuse 2486 and 2487 for their middle and
                ' last pages.
                Select Case pageId
                    Case 490 : PanelBuilder.AddPlainButtons(2749, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 491, 492 : PanelBuilder.AddPlainButtons(2486, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 493 : PanelBuilder.AddPlainButtons(2487, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                ' Slot 21 is a list option here but a list item on page 494, and slot 44 holds
                ' this group's fourth option rather than 494's second. A given slot number does
                ' not hold the same control from one group to the next.
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))

                ' 255 - 115 is 140. Groups 490-493, 466-469, 458-461 and 454-457 all pass 95 and
                ' 140 here.
                panel.SetSize(95, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                ' Page 490 builds only slots 151 and 152. Pages 491 to 493 also fill slot 156
                ' first, with strings that differ between the 491/492 arm and the 493 arm.
                Select Case pageId
                    Case 490
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(868762), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 491, 492
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870351), GetResourceString(870376))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870383), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                    Case 493
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906256), GetResourceString(906285))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906296), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                End Select

                'C-FX-01w,x,y,z,aa
            Case 466, 467, 468, 469
                ' Pages 466 to 469 repeat the layout of 490 to 493 line for line. The differences
                ' are the covariate strings for the middle pages, the PDiff range types and ids,
                ' and the label in slot 183.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                Select Case pageId
                    Case 466
                        panel.AddPanel(200, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005207), ""), 130)

                    Case 467, 468
                        panel.AddPanel(220, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005278), ""), 130)

                    Case 469
                        panel.AddPanel(250, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1005337), ""), 130)

                End Select

                Select Case pageId
                    Case 466
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 467, 468
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        ' The middle pages pass 1006372 and 906614 here, where 491 and 492 pass
                        ' 1005429 and 846788. Everything else in this block matches the 490 group.
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1006372), GetResourceString(906614), 100)

                    Case 469 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(251) = panel.BuildVertSpacer(-7)
                ' Check box 7 passes BaseTop + OffsetBase after the -7 spacer, exactly as in the
                ' 490 group.
                fields(7) = panel.AddCheckBox(GetResourceString(1005450), 1, 1785, panel.BaseTop + panel.OffsetBase)

                fields(293) = panel.AddHeading(GetResourceString(1005513))

                fields(6) = panel.AddComboBox(Enums._ButtonType.ComboBox2, GetResourceString(1005562), GetResourceString(9734), 350, 1786, 110)
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1790)

                fields(181) = panel.AddTitleLabel(GetResourceString(1005672))
                fields(182) = panel.AddTitleLabel(GetResourceString(1005787))
                fields(294) = panel.AddHeading(GetResourceString(824698))

                fields(150) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)

                Select Case pageId
                    Case 466
                        ' The range types used in this group are PDiff_Full_LEP5_NE0 on 466,
                        ' PDiff_Full_LEP5 on 467 and 468, and PDiff_Pos_LTEP5 with PDiff_Neg_D0U
                        ' on 469. The note ids and the 570 argument match the 490 group.
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5_NE0, GetResourceString(1005902), GetResourceString(89536), 492, 1787)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(1005902), 110)
                        panel.BeginUpdate()

                    Case 467
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        ' Pages 467 and 468 use ids 1797/1803 and 1804/1807 for slots 32 and 10.
                        ' Each page keeps distinct ids although its layout matches the other
                        ' middle page.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(869175), GetResourceString(1006393), 444, 1797)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(1005902), GetResourceString(2675), 492, 1803)

                    Case 468
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(906739), GetResourceString(89536), 444, 1804)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(1005902), GetResourceString(937544), 492, 1807)

                    Case 469
                        fields(200) = panel.AddNote(GetResourceString(1005978), 255 + 315)
                        ' As on page 493, the last page adds a second range box in slot 31 and
                        ' note 202. Its ids are 1811, 1819 and 1823.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Pos_LTEP5, GetResourceString(905158), GetResourceString(89536), 869, 1811)
                        fields(31) = panel.AddRangeBox(Enums._RangeType.PDiff_Neg_D0U, GetResourceString(905231), GetResourceString(319955), 871, 1819)

                        fields(202) = panel.AddNote(GetResourceString(1006025))

                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(1005902), GetResourceString(2675), 492, 1823)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(1005902), 110)
                        panel.BeginUpdate()
                End Select

                fields(250) = panel.BuildVertSpacer(10)
                ' The label in slot 183 is the only resource in this trailing block that differs
                ' from the 490 group. Range box 9 keeps id 1788 here against 1874 there.
                fields(183) = panel.AddLabel(GetResourceString(1006402))
                fields(201) = panel.AddNote(GetResourceString(1006194))
                fields(9) = panel.AddRangeBox(Enums._RangeType.StdDevRange, GetResourceString(1006275), GetResourceString(21503), 958, 1788)

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                ' The procedure type matches group 490-493. Every slot written above this point,
                ' including slot 16 on pages 466 and 469, is in place when it runs.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(163) = panel.AddListItem(GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                fields(164) = panel.AddListItem(GetResourceString(847551), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                Select Case pageId
                    ' The button ids repeat the 490 group's mapping exactly: 2749, 2486 for both
                    ' middle pages, and 2487.
                    Case 466 : PanelBuilder.AddPlainButtons(2749, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 467, 468 : PanelBuilder.AddPlainButtons(2486, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 469 : PanelBuilder.AddPlainButtons(2487, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))

                panel.SetSize(95, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                ' The combo box arms repeat the 490 group's, so the 467/468 and 469 arms again
                ' fill slot 156 before 151 and 152.
                Select Case pageId
                    Case 466
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(868762), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                    Case 467, 468
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870351), GetResourceString(870376))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870383), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                    Case 469
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906256), GetResourceString(906285))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906296), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                End Select

                'C-FX-01s,t,u,v
            Case 462, 463, 464, 465
                ' Pages 462 to 465 use ratio range types and add a block of four combo boxes. This
                ' group passes an extra argument to its first panel and builds no OddsRatio tool
                ' button, so slot 150 stays Nothing.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                Select Case pageId
                    Case 462
                        ' 255 - 55 is 200 for 462, 255 + 5 is 260 for 463 and 464, and 255 + 10 is
                        ' 265 for 465. The extra third argument is -2, -2 and -3 respectively.
                        panel.AddPanel(255 - 55, 270, -2, True)
                        fields(1) = panel.BuildSummary(1, 2752, panel.FormatList(GetResourceString(1006536), ""), 145)

                    Case 463, 464 : panel.AddPanel(255 + 5, 270, -2, True)
                        fields(1) = panel.BuildSummary(1, 2752, panel.FormatList(GetResourceString(1006607), ""), 145)

                    Case 465 : panel.AddPanel(255 + 10, 270, -3, True)
                        fields(1) = panel.BuildSummary(1, 2752, panel.FormatList(GetResourceString(1006666), ""), 145)

                End Select

                Select Case pageId
                    Case 462
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 463, 464
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1006737), GetResourceString(1006758), 100)

                    Case 465 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))
                ' From this group on, the N_GE2 range box uses id 1485 in all four rate-type
                ' groups.
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1485)
                fields(294) = panel.AddHeading(GetResourceString(824698))

                Select Case pageId
                    Case 462
                        ' Range box 10 is Ratio_NE1 on the first page and Ratio_GT0 on the others.
                        ' Page 465 pairs Ratio_GT1 in slot 32 with Ratio_LT1_GOR0U in slot 31.
                        fields(200) = panel.AddNote(GetResourceString(1006795))
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, GetResourceString(1006884), GetResourceString(9731), 492, 1559)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1006937), GetResourceString(1006884), 110)
                        panel.BeginUpdate()

                    Case 463
                        fields(200) = panel.AddNote(GetResourceString(1006795))

                        ' Pages 463 and 464 differ in the strings and ids of slots 32 and 10
                        ' (1746/1757 against 1758/1775), not in layout.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1006960), GetResourceString(911985), 444, 1746)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1007039), GetResourceString(21503), 492, 1757)

                    Case 464
                        fields(200) = panel.AddNote(GetResourceString(1006795))
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1007100), GetResourceString(871349), 444, 1758)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1007039), GetResourceString(9731), 492, 1775)

                    Case 465
                        fields(200) = panel.AddNote(GetResourceString(1007171))
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT1, GetResourceString(1007286), GetResourceString(871349), 869, 1780)
                        fields(31) = panel.AddRangeBox(Enums._RangeType.Ratio_LT1_GOR0U, GetResourceString(1007363), GetResourceString(320390), 871, 1781)

                        fields(202) = panel.AddNote(GetResourceString(1007440))

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1007039), GetResourceString(21503), 492, 1784)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1006937), GetResourceString(1007039), 110)
                        panel.BeginUpdate()

                End Select

                ' Note 201 and the formula list in slot 49 follow straight on from the inner
                ' block, with no spacer, unlike groups 490 and 466.
                fields(201) = panel.AddNote(GetResourceString(1007543))

                ' The formula list takes a FormatList value as its last string and passes no
                ' width, while group 450-453 passes 315 after the same call.
                fields(49) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(1007642), 1, 2751, 1589, panel.FormatList(GetResourceString(1007679), ""))
                fields(9) = panel.AddRangeBox(Enums._RangeType.StdDevRange, GetResourceString(1006275), GetResourceString(992167), 958, 1590)
                fields(30) = panel.AddLabel(GetResourceString(1007712))
                ' The four combo boxes share one base expression with two offsets: 34 and 33 pass
                ' -3, and 36 and 35 pass +165, so the offsets differ by 168. Boxes 34 and 36 sit
                ' together between EndUpdate and BeginUpdate. Box 33 comes after BeginUpdate, and
                ' box 35 has its own EndUpdate/BeginUpdate pair.
                panel.EndUpdate()
                fields(34) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1007759), GetResourceString(1007786), 90, panel.BaseTop + panel.OffsetBase - 3, 55)
                fields(36) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1007759), GetResourceString(1007799), 90, panel.BaseTop + panel.OffsetBase + 165, 55)
                panel.BeginUpdate()

                fields(33) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1007812), GetResourceString(1007841), 90, panel.BaseTop + panel.OffsetBase - 3, 55)
                panel.EndUpdate()
                fields(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1007812), GetResourceString(1007854), 90, panel.BaseTop + panel.OffsetBase + 165, 55)
                panel.BeginUpdate()

                ' The array lists the slot numbers just filled, but in the order 34, 33, 36, 35
                ' rather than the creation order 34, 36, 33, 35. This groups them by shared
                ' offset.
                panel.AddRow(New Integer() {34, 33, 36, 35})

                fields(304) = panel.AddHeading(GetResourceString(1007867)) '"(for 2 x 2 table)"

                ' Slots 181 and 211 take labels and 212, 213, 217 and 218 take title labels. No
                ' other call in this group writes those slots.
                fields(181) = panel.AddLabel(GetResourceString(1007890))
                fields(211) = panel.AddLabel(GetResourceString(1008040))
                fields(212) = panel.AddTitleLabel(GetResourceString(1008059))
                fields(213) = panel.AddTitleLabel(GetResourceString(1008164))
                fields(217) = panel.AddTitleLabel(GetResourceString(1008269))
                fields(218) = panel.AddTitleLabel(GetResourceString(1008451))

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                ' GroupSetRateAlt is shared by this group and the next three. The call comes after
                ' slots 34 to 36 and the row added above.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetRateAlt, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 163 uses string 989261 here, as in group 450-453, where 490-493, 466-469
                ' and 454-457 use 846024 at this position.
                fields(163) = panel.AddListItem(GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                fields(164) = panel.AddListItem(GetResourceString(847551), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                Select Case pageId
                    ' This group has its own button ids: 2753 for 462, 2754 for 463 and 464, and
                    ' 2755 for 465.
                    Case 462 : PanelBuilder.AddPlainButtons(2753, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 463, 464 : PanelBuilder.AddPlainButtons(2754, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 465 : PanelBuilder.AddPlainButtons(2755, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))

                ' Only this group passes 65 as the first size for the combo boxes; the 490, 466,
                ' 458 and 454 groups pass 95. The second value is the same 140.
                panel.SetSize(65, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                ' Each arm ends with slot 152 built from the same two strings, 1006347 and 847551.
                ' Page 462 skips slot 156.
                Select Case pageId
                    Case 462
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1008633), GetResourceString(1008662))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 463, 464
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1008673), GetResourceString(1008702))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1008713), GetResourceString(1008662))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 465
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1008742), GetResourceString(1008775))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1008713), GetResourceString(1008662))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                End Select

                'C-FX-01k,l,m,n
            Case 458, 459, 460, 461
                ' Pages 458 to 461 build ratio boxes with no tool button. The first page adds a
                ' formula list, two extra list boxes and range box 32.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                Select Case pageId
                    Case 458
                        panel.AddPanel(200, 270, True)
                        ' The first panel arguments are 200, 220 and 250, as in the 490 group, and
                        ' the summary id is 2496.
                        fields(1) = panel.BuildSummary(1, 2496, panel.FormatList(GetResourceString(1008790), ""), 130)

                    Case 459, 460
                        panel.AddPanel(220, 270, True)
                        fields(1) = panel.BuildSummary(1, 2496, panel.FormatList(GetResourceString(1008881), ""), 130)

                    Case 461
                        panel.AddPanel(250, 270, True)
                        fields(1) = panel.BuildSummary(1, 2496, panel.FormatList(GetResourceString(1008948), ""), 130)

                End Select

                Select Case pageId
                    Case 458
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 459, 460
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1009027), GetResourceString(1009048), 100)

                    Case 461 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))

                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1485)
                fields(294) = panel.AddHeading(GetResourceString(824698))

                Select Case pageId
                    Case 458
                        fields(200) = panel.AddNote(GetResourceString(1009095))

                        ' Page 458 pairs a formula list in slot 31 with range box 161. Between
                        ' EndUpdate and BeginUpdate, list 14 repeats range 161's label and list 16
                        ' repeats range 10's label. Range box 32 is built after BeginUpdate, so it
                        ' falls outside that pair.
                        fields(31) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(867434), 1, 2495, 1515, GetResourceString(1009128), 110)
                        fields(161) = panel.AddRangeBox(Enums._RangeType.GT0, GetResourceString(1009189), GetResourceString(871349), 493, 1516)
                        panel.EndUpdate()

                        fields(14) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1009248), GetResourceString(1009189), 110)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1009271), GetResourceString(871349), 492, 1517)
                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1009316), GetResourceString(1009271), 110)
                        panel.BeginUpdate()
                        fields(32) = panel.AddRangeBox(Enums._RangeType.GT0, GetResourceString(1009339), GetResourceString(21503), 493, 1541)

                    Case 459
                        fields(200) = panel.AddNote(GetResourceString(1009095))
                        ' The middle pages fill only slots 200, 32 and 10, so slots 16, 31 and 202
                        ' stay Nothing for them.
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869616), GetResourceString(911985), 444, 1549)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869671), GetResourceString(21503), 492, 1562)

                    Case 460
                        fields(200) = panel.AddNote(GetResourceString(1009095))
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(906886), GetResourceString(871349), 444, 1563)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869671), GetResourceString(982724), 492, 1564)

                    Case 461
                        fields(200) = panel.AddNote(GetResourceString(1009388))
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT1, GetResourceString(905747), GetResourceString(871349), 869, 1572)
                        ' Page 461 uses Ratio_GT1 and Ratio_LT1_R0U for slots 32 and 31. The other
                        ' groups pass GOR0U and OR0U variants in the same position.
                        fields(31) = panel.AddRangeBox(Enums._RangeType.Ratio_LT1_R0U, GetResourceString(905810), GetResourceString(320362), 871, 1573)

                        fields(202) = panel.AddNote(GetResourceString(1009447))

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869671), GetResourceString(21503), 492, 1585)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1009316), GetResourceString(869671), 110)
                        panel.BeginUpdate()

                End Select

                fields(250) = panel.BuildVertSpacer(10)
                fields(181) = panel.AddLabel(GetResourceString(1009494))
                fields(201) = panel.AddNote(GetResourceString(1009646))

                ' This group adds range box 8 next to range box 9. Both pass 958 and resource
                ' 21503 but have separate ids, 1542 and 1547.
                fields(8) = panel.AddRangeBox(Enums._RangeType.GT0, GetResourceString(1009689), GetResourceString(21503), 958, 1542)
                fields(9) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(1009730), GetResourceString(21503), 958, 1547)

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetRateAlt, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22 is a list item here and slot 164 is never written. Slots 20, 40, 22 and
                ' 163 are matched below by options 21, 41, 42 and 43.
                fields(22) = panel.AddListItem(GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                fields(163) = panel.AddListItem(GetResourceString(1009777), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                Select Case pageId
                    Case 458 : PanelBuilder.AddPlainButtons(2492, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 459, 460 : PanelBuilder.AddPlainButtons(2493, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 461 : PanelBuilder.AddPlainButtons(2494, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(42) = panel.AddListOption(GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(1009777), 5, 3361, 2332, 0, 0, 0)

                fields(19) = panel.AddHeading(GetResourceString(846438))

                panel.SetSize(95, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                ' The 877558 combo box goes into slot 159 here, not 158, because 158 is filled
                ' next by a per-page combo box in each arm.
                fields(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                ' Page 458 builds five combo boxes (158, 151, 156, 152, 157), while the other
                ' pages build four. Slot 151 is written only for 458.
                Select Case pageId
                    Case 458
                        fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906405), GetResourceString(868819))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009802), GetResourceString(1009827))
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009834), GetResourceString(1009859))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009866), GetResourceString(1009889))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009894), GetResourceString(1009919))
                    Case 459, 460
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009926), GetResourceString(870509))
                        fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906405), GetResourceString(868819))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009866), GetResourceString(1009889))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009894), GetResourceString(1009919))
                    Case 461
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906365), GetResourceString(906394))
                        fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906405), GetResourceString(868819))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009866), GetResourceString(1009889))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1009894), GetResourceString(1009919))
                End Select

                'ap,aq,ar,as
            Case 454, 455, 456, 457
                ' Pages 454 to 457 follow the 490 group's shape with PDiff range types. Page 454
                ' alone adds an extra list item and list option.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                Select Case pageId
                    Case 454
                        panel.AddPanel(255 - 55, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1008790), ""), 130)

                    ' 255 - 35 is 220, the same value group 490 writes directly. 255 - 55 on the
                    ' first page is 200.
                    Case 455, 456 : panel.AddPanel(255 - 35, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1008881), ""), 130)

                    Case 457 : panel.AddPanel(250, 270, True)
                        fields(1) = panel.BuildSummary(1, 2484, panel.FormatList(GetResourceString(1008948), ""), 130)

                End Select

                Select Case pageId
                    Case 454
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 455, 456
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1009951), GetResourceString(906614), 100)

                    Case 457 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1485)
                fields(294) = panel.AddHeading(GetResourceString(824698))

                fields(150) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)

                Select Case pageId
                    Case 454
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)

                        ' On page 454, formula list 31 and range box 161 come before the EndUpdate
                        ' pair, which holds lists 14 and 16 and range box 10. Range box 32 follows
                        ' after BeginUpdate, as on page 458.
                        fields(31) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(867434), 1, 2488, 1486, GetResourceString(1009128), 110)
                        fields(161) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1009972), GetResourceString(89543), 493, 1487)
                        panel.EndUpdate()
                        fields(14) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1010031), GetResourceString(1009972), 110)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5_NE0, GetResourceString(1010054), GetResourceString(89536), 492, 1489)
                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(1010054), 110)
                        panel.BeginUpdate()
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1010113), GetResourceString(937544), 493, 1488)

                    Case 455
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(869175), GetResourceString(1006393), 444, 1492)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(869251), GetResourceString(2675), 492, 1494)

                    Case 456
                        fields(200) = panel.AddNote(GetResourceString(126301), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(906739), GetResourceString(89536), 444, 1493)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(869251), GetResourceString(937544), 492, 1498)

                    Case 457
                        fields(200) = panel.AddNote(GetResourceString(1005978), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.PDiff_Pos_LTEP5, GetResourceString(905158), GetResourceString(89536), 869, 1510)
                        fields(31) = panel.AddRangeBox(Enums._RangeType.PDiff_Neg_D0U, GetResourceString(905231), GetResourceString(319955), 871, 1511)

                        fields(202) = panel.AddNote(GetResourceString(1006025))
                        fields(10) = panel.AddRangeBox(Enums._RangeType.PDiff_Full_LEP5, GetResourceString(869251), GetResourceString(2675), 492, 1514)
                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005957), GetResourceString(869251), 110)
                        panel.BeginUpdate()

                End Select

                fields(250) = panel.BuildVertSpacer(10)
                fields(181) = panel.AddLabel(GetResourceString(1010162))
                fields(201) = panel.AddNote(GetResourceString(1006194))
                fields(9) = panel.AddRangeBox(Enums._RangeType.StdDevRange, GetResourceString(1006275), GetResourceString(21503), 958, 1490)

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetRateAlt, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(306) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                If pageId = 454 Then fields(22) = panel.AddListItem(GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                fields(163) = panel.AddListItem(GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                fields(164) = panel.AddListItem(GetResourceString(847551), 5, 3361, 2331, 0, 0, 0) 'DO NOT CHANGE THIS SEQUENCE OF D AND O. it is assumed by _LOG CLASS OASIS

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                Select Case pageId
                    ' Page 454 has its own button id, 2485. The other pages reuse 2486 and 2487,
                    ' as in groups 490 and 466.
                    Case 454 : PanelBuilder.AddPlainButtons(2485, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 455, 456 : PanelBuilder.AddPlainButtons(2486, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 457 : PanelBuilder.AddPlainButtons(2487, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                If pageId = 454 Then fields(42) = panel.AddListOption(GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))

                panel.SetSize(95, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))
                Select Case pageId
                    Case 454
                        ' Page 454 fills slots 157, 151, 156 and 152. The later pages skip 151 and
                        ' put their first combo box in 156.
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(868762), GetResourceString(868787))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010229), GetResourceString(1010254))
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010261), GetResourceString(1010286))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 455, 456
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870351), GetResourceString(870376))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870383), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 457
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906256), GetResourceString(906285))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(906296), GetResourceString(868787))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                End Select

                'ax,ay,az,ba
            Case 450, 451, 452, 453
                ' Pages 450 to 453 add, after the ratio inputs, a table of labels laid out in
                ' fixed columns. The summary check box moves to slot 303 because slots 305 and 306
                ' hold table notes.
                pageTitle = GetResourceString(878039)
                upperIndex = 306
                ReDim fields(upperIndex)

                Select Case pageId
                    Case 450
                        ' 255 - 55 is 200, 255 - 35 is 220, and 453 passes 255 directly. All four
                        ' pass -4 as the extra argument.
                        panel.AddPanel(255 - 55, 270, -4, True)
                        fields(1) = panel.BuildSummary(1, 2475, panel.FormatList(GetResourceString(1008790), ""), 130)

                    Case 451, 452 : panel.AddPanel(255 - 35, 270, -4, True)
                        fields(1) = panel.BuildSummary(1, 2475, panel.FormatList(GetResourceString(1008881), ""), 130)

                    Case 453 : panel.AddPanel(255, 270, -4, True)
                        fields(1) = panel.BuildSummary(1, 2475, panel.FormatList(GetResourceString(1008948), ""), 130)

                End Select

                Select Case pageId
                    Case 450
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1005408), GetResourceString(878214), 110)

                    Case 451, 452
                        fields(295) = panel.AddHeading(GetResourceString(177716)) '"Covariates:"
                        fields(2) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1010293), GetResourceString(906614), 100)

                    Case 453 'nothing

                End Select

                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"

                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(5) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))
                fields(3) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(1005613), GetResourceString(917938), 309, 1485)
                fields(294) = panel.AddHeading(GetResourceString(824698))

                fields(150) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)

                Select Case pageId
                    Case 450
                        fields(200) = panel.AddNote(GetResourceString(126239), 255 + 315)

                        ' The formula list and range boxes here use ids outside the 14xx range of
                        ' the other groups: 612, 3257, 658 and 3259. The EndUpdate pair again
                        ' holds lists 14 and 16 and range box 10.
                        fields(31) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(867434), 1, 2343, 612, GetResourceString(1010312), 110)
                        fields(161) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1009972), GetResourceString(879719), 493, 3257)

                        panel.EndUpdate()

                        fields(14) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1010031), GetResourceString(1009972), 110)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, GetResourceString(1010353), GetResourceString(9731), 492, 658)
                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1010410), GetResourceString(1010353), 110)
                        panel.BeginUpdate()

                        fields(32) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1010113), GetResourceString(957853), 493, 3259)

                    Case 451
                        fields(200) = panel.AddNote(GetResourceString(126239), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869873), GetResourceString(911985), 444, 1298)

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869940), GetResourceString(21503), 492, 1311)

                    Case 452
                        fields(200) = panel.AddNote(GetResourceString(126239), 255 + 315)
                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(955645), GetResourceString(871349), 444, 1299)
                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869940), GetResourceString(9731), 492, 1419)

                    Case 453
                        fields(200) = panel.AddNote(GetResourceString(1010431), 255 + 315)

                        fields(32) = panel.AddRangeBox(Enums._RangeType.Ratio_GT1, GetResourceString(957037), GetResourceString(871349), 869, 1426)
                        ' Page 453 pairs Ratio_GT1 with Ratio_LT1_OR0U. The notes in slots 200 and
                        ' 202 have their own resources for this page.
                        fields(31) = panel.AddRangeBox(Enums._RangeType.Ratio_LT1_OR0U, GetResourceString(957112), GetResourceString(320375), 871, 1427)
                        fields(202) = panel.AddNote(GetResourceString(1010478))

                        fields(10) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, GetResourceString(869940), GetResourceString(21503), 492, 1484)

                        fields(16) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1010410), GetResourceString(869940), 110)
                        panel.BeginUpdate()

                End Select

                fields(201) = panel.AddNote(GetResourceString(1010513))

                fields(49) = panel.AddFormulaList(Enums._ButtonType.ListBox2, GetResourceString(1007642), 1, 2478, 666, panel.FormatList(GetResourceString(1007679), ""), 315)
                fields(9) = panel.AddRangeBox(Enums._RangeType.StdDevRange, GetResourceString(1006275), GetResourceString(992167), 958, 667)
                fields(30) = panel.AddLabel(GetResourceString(1010588))
                panel.EndUpdate()
                ' The offsets here are -3 and +170, 173 apart, against -3 and +165 in group
                ' 462-465. The EndUpdate/BeginUpdate placement around 34, 36, 33 and 35 is the
                ' same.
                fields(34) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010645), GetResourceString(1010670), 90, panel.BaseTop + panel.OffsetBase - 3, 55)
                fields(36) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010645), GetResourceString(1010685), 90, panel.BaseTop + panel.OffsetBase + 170, 55)
                panel.BeginUpdate()

                fields(33) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010700), GetResourceString(1010727), 90, panel.BaseTop + panel.OffsetBase - 3, 55)
                panel.EndUpdate()
                fields(35) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010700), GetResourceString(1010742), 90, panel.BaseTop + panel.OffsetBase + 170, 55)
                panel.BeginUpdate()
                panel.AddRow(New Integer() {34, 33, 36, 35})

                fields(250) = panel.BuildVertSpacer(10)
                fields(304) = panel.AddHeading(GetResourceString(1010757)) '"(for 2 x 2 table)"
                ' The cursor is saved after heading 304, before the column positions are computed
                ' and the table is built.
                panel.SaveCursor()

                ' Worked values: L = 40, b1 = 140, b3 = 180, b4 = 230, b5 = 280. Column b2 is
                ' never defined or used.
                Dim L As Integer = 40 : Dim b1 As Integer = L + 100 : Dim b3 As Integer = b1 + 40 : Dim b4 As Integer = b3 + 50 : Dim b5 As Integer = b4 + 50
                ' Each r is its b plus 303: r1 = 343, r2 = 443, r3 = 483, r4 = 533, r5 = 583. The
                ' right-hand block repeats the left-hand spacing 303 further along.
                Dim r1 As Integer = L + 303 : Dim r2 As Integer = b1 + 303 : Dim r3 As Integer = b3 + 303 : Dim r4 As Integer = b4 + 303 : Dim r5 As Integer = b5 + 303
                fields(181) = panel.AddLabel(GetResourceString(1010824), L)  'Class
                fields(252) = panel.BuildVertSpacer(8)
                ' Every table row after this follows one pattern: the first control comes after a
                ' BeginUpdate, then EndUpdate, then the rest of the row at its column positions,
                ' and a closing BeginUpdate.
                fields(208) = panel.AddLabel(GetResourceString(1011006), L)  'outcome"event"
                panel.EndUpdate()
                ' Slots 6, 7 and 8 hold input controls in other groups but labels here, so their
                ' meaning depends on pageId.
                fields(6) = panel.AddLabel(GetResourceString(1011051), b3)  'total
                fields(209) = panel.AddLabel(GetResourceString(1011090), r1) 'outcome"Percent"
                fields(210) = panel.AddLabel(GetResourceString(1011135), r3)   'total percent
                panel.BeginUpdate()
                fields(8) = panel.AddLabel(GetResourceString(1011176), b3)  'neg
                panel.EndUpdate()
                fields(165) = panel.AddLabel(GetResourceString(1011193), b4) 'Odds
                fields(166) = panel.AddLabel(GetResourceString(999478), b5)    'Risk
                fields(211) = panel.AddLabel(GetResourceString(1011176), r3)  'neg percentages
                fields(212) = panel.AddLabel(GetResourceString(1011193), r4)   'odds percentages
                fields(213) = panel.AddLabel(GetResourceString(999478), r5)    'Risk percentages
                panel.BeginUpdate()
                ' The negative spacers (-22, -13, -17, -15, -18, -13) are stored in slots 110 to
                ' 115, one before each row, so every row keeps a distinct spacer slot.
                fields(110) = panel.BuildVertSpacer(-22)
                ' The same literal text and the value 148 are passed to both expected-cell notes
                ' in the row, with columns b3 = 180 and r3 = 483.
                fields(305) = panel.AddNote("x", 148, b3) 'Expected Cell label
                panel.EndUpdate()
                fields(215) = panel.AddNote("x", 148, r3) 'Expected Cell label
                panel.BeginUpdate()
                fields(111) = panel.BuildVertSpacer(-13)
                fields(167) = panel.AddLabel(GetResourceString(1011176), b1)
                panel.EndUpdate()
                fields(171) = panel.AddLabel(GetResourceString(1011208), b3)
                fields(173) = panel.AddLabel(GetResourceString(1011231), b4)
                fields(175) = panel.AddLabel(GetResourceString(1011254), b5)
                fields(217) = panel.AddLabel(GetResourceString(1011176), r2)
                fields(218) = panel.AddLabel(GetResourceString(1011275), r3)
                fields(219) = panel.AddLabel(GetResourceString(1011298), r4)
                fields(220) = panel.AddLabel(GetResourceString(1011321), r5)
                panel.BeginUpdate()
                fields(112) = panel.BuildVertSpacer(-17)
                fields(7) = panel.AddLabel(GetResourceString(1011342), L)
                panel.EndUpdate()
                fields(222) = panel.AddLabel(GetResourceString(1011383), r1)
                panel.BeginUpdate()
                fields(113) = panel.BuildVertSpacer(-15)
                fields(168) = panel.AddLabel(GetResourceString(1011193), b1)
                panel.EndUpdate()
                fields(172) = panel.AddLabel(GetResourceString(1011422), b3)
                fields(174) = panel.AddLabel(GetResourceString(1011445), b4)
                fields(176) = panel.AddLabel(GetResourceString(1011468), b5)
                fields(224) = panel.AddLabel(GetResourceString(1011193), r2)
                fields(225) = panel.AddLabel(GetResourceString(1011493), r3)
                fields(226) = panel.AddLabel(GetResourceString(1011516), r4)
                fields(227) = panel.AddLabel(GetResourceString(1011539), r5)
                panel.BeginUpdate()
                fields(114) = panel.BuildVertSpacer(-18)
                fields(306) = panel.AddNote("x", 148, b3) 'Expected Cell label
                panel.EndUpdate()
                fields(229) = panel.AddNote("x", 148, r3) 'Expected Cell label
                panel.BeginUpdate()
                fields(115) = panel.BuildVertSpacer(-13)
                fields(169) = panel.AddLabel(GetResourceString(999478), b1)
                panel.EndUpdate()
                fields(177) = panel.AddLabel(GetResourceString(1011564), b3)
                fields(178) = panel.AddLabel(GetResourceString(1011585), b4)
                fields(179) = panel.AddLabel(GetResourceString(999820), b5)
                fields(231) = panel.AddLabel(GetResourceString(999478), r2)
                fields(232) = panel.AddLabel(GetResourceString(1011610), r3)
                fields(233) = panel.AddLabel(GetResourceString(1011631), r4)
                fields(234) = panel.AddLabel(GetResourceString(999820), r5)
                panel.BeginUpdate()

                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetRateAlt, fields, panel)

                fields(184) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                ' Slot 303 is used for the summary check box only in this group, because slot 306
                ' was taken by the note above.
                fields(303) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                fields(20) = panel.AddListItem(GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(40) = panel.AddListItem(GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                If pageId = 450 Then fields(22) = panel.AddListItem(GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                fields(163) = panel.AddListItem(GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                fields(164) = panel.AddListItem(GetResourceString(847551), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                Select Case pageId
                    Case 450 : PanelBuilder.AddPlainButtons(2476, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 451, 452 : PanelBuilder.AddPlainButtons(2482, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                    Case 453 : PanelBuilder.AddPlainButtons(2483, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)
                End Select

                panel.AddPanel(255 - 85, 170)
                fields(18) = panel.AddPlotSection()

                panel.SetSize(95, 60)
                fields(21) = panel.AddListOption(GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(41) = panel.AddListOption(GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                If pageId = 450 Then fields(42) = panel.AddListOption(GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                fields(43) = panel.AddListOption(GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                fields(44) = panel.AddListOption(GetResourceString(847551), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddHeading(GetResourceString(846438))

                ' 95 + 15 - 50 is 60, which is smaller than the 95 the other groups pass and close
                ' to group 462-465's 65.
                panel.SetSize(95 + 15 - 50, 255 - 115)
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006324), GetResourceString(883240))
                fields(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(877558), GetResourceString(14668))
                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                Select Case pageId
                    Case 450
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(868826), GetResourceString(868853))
                        fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010229), GetResourceString(1010254))
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1010261), GetResourceString(1010286))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 451, 452
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870541), GetResourceString(870568))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870577), GetResourceString(868853))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))
                    Case 453
                        fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(957341), GetResourceString(957372))
                        fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(870577), GetResourceString(868853))
                        fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1006347), GetResourceString(847551))

                End Select

                'N. OddsRatio
            Case 135
                pageTitle = GetResourceString(992589)
                upperIndex = 307
                ReDim fields(upperIndex)

                panel.AddPanel(255 - 20, 270, True)

                ' The summary here passes 2 and 559 rather than the 1 and 24xx-range ids used by
                ' the grouped pages.
                fields(1) = panel.BuildSummary(2, 559, panel.FormatList(GetResourceString(1011656), ""), 150)
                ' Labels 42 and 43 both pass 550 with offsets -3 and 17, then 0 and 1.
                fields(42) = panel.AddLabel(GetResourceString(871886), 550, -3, 0, 1)
                fields(43) = panel.AddLabel(GetResourceString(871909), 550, 17, 0, 1)
                fields(302) = panel.AddHeading(GetResourceString(177716))
                ' Slot 5 holds a check box on this page, which is why power is stored in slot 9
                ' instead.
                fields(5) = panel.AddCheckBox(GetResourceString(1011747), 1, 1343)
                fields(38) = panel.AddHeading(GetResourceString(247586)) '"Confidence level (%):"
                fields(39) = panel.AddHeading(GetResourceString(277655)) '"Decimal places:"
                fields(292) = panel.AddHeading(GetResourceString(841678))

                fields(9) = panel.AddRangeBox(Enums._RangeType.Power, GetResourceString(841709), GetResourceString(841722), 1286, 2747)
                fields(4) = panel.AddRangeBox(Enums._RangeType.Alpha, GetResourceString(841731), GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddHeading(GetResourceString(301357))
                fields(306) = panel.AddNote(GetResourceString(992776))
                fields(6) = panel.AddRangeBox(Enums._RangeType.N_GE2, GetResourceString(900310), GetResourceString(992811), 309, 1107)
                fields(307) = panel.AddNote(GetResourceString(1011776))
                fields(7) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1011813), GetResourceString(992859), 120)
                fields(8) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1011838), GetResourceString(1011859), 120)
                fields(294) = panel.AddHeading(GetResourceString(824698))

                ' The Survival tool button goes into slot 123, which no other branch writes.
                fields(123) = panel.BuildToolButton(Enums._ToolButton.Survival) '"Survival parameters"

                ' Both Prop01 range boxes pass 346 and are told apart only by strings and ids 1374
                ' and 1375.
                fields(2) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1011926), GetResourceString(880020), 346, 1374) 'year
                fields(3) = panel.AddRangeBox(Enums._RangeType.Prop01, GetResourceString(1012001), GetResourceString(880072), 346, 1375) 'months


                panel.AddPanel(90, 60)

                fields(296) = panel.AddHeading(GetResourceString(845779))
                fields(11) = panel.AddCheckBox(GetResourceString(847154), 1, 1032)
                ' Check box 10 passes the same 1 and 1032 as check box 11 above it; only its
                ' string differs.
                fields(10) = panel.AddCheckBox(GetResourceString(1012076), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                fields(46) = panel.AddReportCheckBox()
                panel.BeginUpdate()

                ' The first check box goes into slot 161 here instead of 184. Slot 184 stays
                ' Nothing on this page.
                fields(161) = panel.AddFirstCheckBox()

                fields(90) = panel.AddThirdCheckBox()
                fields(305) = panel.AddSummaryCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddReferencesCheckBox()

                ' Only two list items, 20 and 22, are built here. There is no ParseFieldValues
                ' call on this page, so nothing runs between the report check box and these
                ' controls.
                fields(20) = panel.AddListItem(GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddHeading(GetResourceString(846160))
                fields(13) = panel.BuildControl(Enums._ButtonType.TextBox2, GetResourceString(846181), GetResourceString(846192), 510, 0, 80)

                ' Page 135 opens a second panel of 170 and 150 for its plot controls instead of
                ' the AddPanel(255 - 85, 170) call used by the other branches.
                panel.AddPanel(90 + 80, 170 - 20)

                fields(298) = panel.AddHeading(GetResourceString(87639))
                fields(12) = panel.AddCheckBox(GetResourceString(887441), 1, 1033)
                fields(17) = panel.BuildPlotButton()
                panel.EndUpdate()
                ' Check box 25 alone sits between EndUpdate and BeginUpdate, passing 0, 1045 and
                ' 166. Check box 12 before it passes 1 and 1033.
                fields(25) = panel.AddCheckBox(GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                fields(290) = panel.AddHeading(GetResourceString(313433))

                fields(15) = panel.AddLabel(GetResourceString(887493))
                panel.EndUpdate()

                ' Label 27 passes BaseTop + OffsetBase - 3 and is built between EndUpdate and
                ' BeginUpdate, just after label 15.
                fields(27) = panel.AddLabel(GetResourceString(887542), panel.BaseTop + panel.OffsetBase - 3)

                panel.BeginUpdate()

                fields(23) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1012113), GetResourceString(887608))
                fields(24) = panel.BuildControl(Enums._ButtonType.ListBox2, GetResourceString(1012134), GetResourceString(887684))

                fields(26) = panel.AddCheckBox(GetResourceString(993558), 1, 1046)  'warn msg

                ' The plot section comes after the list boxes and check box 26, inside the second
                ' panel, rather than opening a panel of its own.
                fields(18) = panel.AddPlotSection()
                panel.SetSize(95 - 5, 60)

                ' Page 135 builds a single list option in slot 21, matching list item 20's string.
                fields(21) = panel.AddListOption(GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                fields(19) = panel.AddHeading(GetResourceString(846438))
                panel.SaveCursor()

                ' 95 + 50 is 145 and 255 - 115 is 140. Four combo boxes (150, 151, 152, 157) are
                ' built under this size.
                panel.SetSize(95 + 50, 255 - 115)
                fields(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(1012155), GetResourceString(846552))
                fields(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(993619), GetResourceString(1012200))
                fields(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(993677), GetResourceString(1012247))
                fields(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846740), GetResourceString(841709))

                panel.RestoreCursor()
                panel.SetPosition(255 + 70, 255 - 95, 255 - 115)

                ' Combo boxes 153 to 156 form the second column and are built in slot order.
                fields(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(882052), GetResourceString(900310))

                fields(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(868739), GetResourceString(1012294))
                fields(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(846711), GetResourceString(841731))
                fields(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, GetResourceString(884020), GetResourceString(882175))

        End Select

    End Sub

End Module
