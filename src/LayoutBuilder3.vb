''' <summary>
''' Builds the input panel for one of eleven test numbers, grouped into six branches, by calling the
''' PanelContext builder in a fixed sequence and storing each returned string in MainArr at a chosen
''' slot. Before its first builder call, each branch sets FormText and NumberOfLines and reallocates
''' MainArr, so the array size and panel text belong to the chosen test. Two PanelBuilder helpers,
''' ParseFieldValues and AddSmallButtons, receive the partly filled MainArr and the same context
''' partway through the build. SaveCursor and RestoreCursor pairs bracket some column groups,
''' SetSize and SetPosition come before the controls that follow them, and every EndUpdate call is
''' followed by a BeginUpdate later in the same branch.
''' </summary>
Module LayoutBuilder3
    ''' <summary>
    ''' Lays out one procedure's input panel, chosen by NumberOfTest. FormText, NumberOfLines and
    ''' MainArr are outputs, and InsertEquation receives the controls in call order. MainArr is
    ''' indexed by fixed slot numbers, and each slot holds the string returned by its builder call.
    ''' Slots a test does not build stay Nothing, and slot 0 is never filled in any case, so code
    ''' reading MainArr must allow for empty slots.
    ''' </summary>
    Public Sub BuildLayout(ByRef NumberOfTest As Integer, ByRef FormText As String, ByRef NumberOfLines As Integer, ByRef MainArr() As String, ByRef InsertEquation As PanelBuilder.PanelContext)
        ' There is no Case Else. A test number not listed here leaves FormText, NumberOfLines and
        ' MainArr exactly as the caller passed them, and adds nothing to InsertEquation.
        Select Case NumberOfTest
            ' This is the covariance layout. It has only one test number, so there is no inner
            ' Select Case, and every call below runs for 248.
            Case 248
                ' Resource 878039 is the FormText for 248 and for all four proportion branches.
                ' Only the 645/646 branch sets a different one.
                FormText = StringTable.GetResourceString(878039)
                NumberOfLines = 312
                ' ReDim without Preserve creates a new array with indices 0 to NumberOfLines, and
                ' every slot starts as Nothing. MainArr is ByRef, so the caller gets this new
                ' array and the one it passed in is dropped. The highest slot written in this case
                ' is 312. NumberOfLines must stay at least that, or that assignment throws
                ' IndexOutOfRangeException.
                ReDim MainArr(NumberOfLines)
                ' The panel is opened before anything is stored, and in every branch the slot 1
                ' summary is built right after it. This call passes three arguments ending in
                ' True. The other branches pass a negative integer before True, so this call goes
                ' to whichever overload or optional default accepts three values.
                InsertEquation.AddPanel(203, 270, True)
                'Msg Box
                MainArr(1) = InsertEquation.BuildSummary(5, 182, InsertEquation.FormatList(StringTable.GetResourceString(900172), ""))
                ' Slots from 292 upward have no fixed role across tests. Slot 302 holds the first
                ' group header here but the significance header in the proportion tests. Slots 311
                ' and 312 are sub labels here, but a list item and a list option in the proportion
                ' tests.
                MainArr(302) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(177716))
                'Testing for - Covariance
                MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(900287), StringTable.GetResourceString(846788), 180)
                ' Slots 38, 292 and 293 get the same three header resources, 247586, 841678 and
                ' 301357, in every branch. Code keyed on those slots sees the same headers
                ' whatever the test.
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                ' Slot 39 is a group header only for 248. The 645/646 branch stores a
                ' BuildLinkedControl result in slot 39, and the proportion branches leave it
                ' Nothing.
                MainArr(39) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(277655))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                ' Slot numbers do not follow build order. Slot 9 is built before slot 8 here and
                ' in every other case, so code that walks MainArr by index meets them in a
                ' different order from the one they were added in.
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Power and Alpha range controls at slots 9 and 8 take the same numbers in
                ' every branch, 1286/2747 and 311/1029. Only the Alpha second string varies. It is
                ' 883338 here and in 229/230 and 231/232, and 841744 in 645/646, 233/234 and
                ' 146/147.
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                ' Slot 6 changes range type by branch. It is N_GE3 here, CountAtLeast1Range in
                ' 645/646, and Corr_GTNeg1_LT1 in every proportion branch. Both 248 and 645/646
                ' pass 309 as the fourth argument, but the last argument is 2071 here against 2015
                ' there.
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(900355), 309, 2071)
                ' Resource 824698 sits in slot 294 here and in 645/646, but in slot 296 in the
                ' proportion branches. In those branches slot 294 holds the 177716 header instead.
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Resource 230367 is used again as the sub label at slot 270 for 147, where it
                ' also takes the extra 570 argument.
                MainArr(311) = InsertEquation.AddSubLabel(StringTable.GetResourceString(230367))
                ' Slot 2 has no fixed control type. It is a GT0_NIM range here, a ComboBox2 in
                ' 645/646, and a Prop01 range with resource 867912 in the proportion branches.
                MainArr(2) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.GT0_NIM, StringTable.GetResourceString(846955), StringTable.GetResourceString(89536), 1016, 272)
                ' This slot 3 control has the same Ratio_GT0 type and label pair, 869671 and
                ' 89550, as slot 123 in 234 and 232. Only the two trailing numbers differ: 959 and
                ' 273 here, against 444/1981 in 234 and 252/1981 in 232.
                MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 959, 273)
                ' BuildVertSpacer is called only here. Slot 40 holds this spacer for 248 and a
                ' list item in 645/646, and the proportion branches leave it Nothing. Code reading
                ' slot 40 must not assume one kind of control.
                MainArr(40) = InsertEquation.BuildVertSpacer(10)
                ' Slot 304 is written only in this branch. For every other test it stays Nothing,
                ' so a reader of slot 304 must handle the empty case.
                MainArr(304) = InsertEquation.AddLabel(StringTable.GetResourceString(900380))
                MainArr(312) = InsertEquation.AddSubLabel(StringTable.GetResourceString(900514))
                ' Slot 5 and the COV range type appear only in this branch, so slot 5 is Nothing
                ' for every other test number.
                MainArr(5) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2076)
                ' This second AddPanel starts the result group. Its first argument, 90, is what
                ' 645/646 and the even proportion tests 234, 230, 232 and 147 pass at the same
                ' point. The odd proportion tests pass 180.
                InsertEquation.AddPanel(90, 60)
                ' The result header resource 845779 goes in slot 296 here and in 645/646. The
                ' proportion branches put it in slot 297, because their slot 296 already holds the
                ' 824698 header.
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                'Result test covariance
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 112 passed here names the slot that holds AddNumberedPanel's result two
                ' lines below, so keep the two numbers equal. The check box itself goes in slot 28
                ' here and in slot 329 in the correlation tests.
                MainArr(28) = InsertEquation.AddNumberedCheckBox(112)
                ' EndUpdate and BeginUpdate wrap only AddNumberedPanel, so keep the pair around it
                ' if it moves. Every EndUpdate in this method is followed by a BeginUpdate before
                ' its case ends.
                InsertEquation.EndUpdate()
                MainArr(112) = InsertEquation.AddNumberedPanel()
                InsertEquation.BeginUpdate()
                ' This runs after slot 112 is filled and before the four numbered check boxes
                ' below. At this point only the slots assigned above hold strings, and the rest
                ' are still Nothing. The correlation tests make the same call with the same
                ' SingleGroup argument at the same point.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, MainArr, InsertEquation)
                'End of test covariance
                MainArr(173) = InsertEquation.AddFirstCheckBox()
                ' The four numbered check boxes are always added in the order first, third,
                ' fourth, second. The third always goes to slot 90 and the second to slot 47. The
                ' first goes to 173 here, 181 in 233/234, and 179 in every other branch. The
                ' fourth goes to 310 everywhere except 645/646, which uses 328.
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                MainArr(310) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                'PValue
                MainArr(300) = InsertEquation.AddItemsHeader()
                ' Item slots 20, 30, 22 and 31 pair with option slots 21, 32, 33 and 34, which are
                ' built below in the same order.
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Every AddListItem in this module passes 3361, 2331 and three trailing zeros. The
                ' AddListOption calls pass 2332 where the items pass 2331. The second argument is
                ' 5 in every item call except slot 29 in 645/646, which passes 3.
                MainArr(30) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The slot 22 item and its paired option at slot 33 use different resources,
                ' 900626 and 900660. The other three item and option pairs in this branch each
                ' share one resource.
                MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(900626), 5, 3361, 2331, 0, 0, 0)
                MainArr(31) = InsertEquation.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(301) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                ' The TextBox2 control at slot 13 has the same resources and the same 510, 0 and
                ' 80 in every branch. It always comes right after the significance header.
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The first argument is specific to this test. The proportion branches use 2367,
                ' 2368, 1118 and 1120 in the same position.
                Call PanelBuilder.AddSmallButtons(2011, MainArr, InsertEquation, 150)
                ' AddPanel(170, 170) is used only here. Every other branch opens its options panel
                ' with AddPanel(170, 150).
                InsertEquation.AddPanel(170, 170)
                ' In every branch, slot 18 holds the options header and slot 19 holds the header
                ' that follows the options list.
                MainArr(18) = InsertEquation.AddOptionsHeader()
                ' The first SetSize argument before the options is 70 here. It is 120 in 645/646,
                ' and 180 or 90 in the proportion branches, where it equals their earlier
                ' result-panel AddPanel argument.
                InsertEquation.SetSize(70, 60)
                ' In every branch, the first two options reuse resources 841709 and 841731, which
                ' are the labels of the Power and Alpha range controls at slots 9 and 8. The first
                ' two result items do the same.
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                MainArr(32) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                MainArr(33) = InsertEquation.AddListOption(StringTable.GetResourceString(900660), 5, 3361, 2332, 0, 0, 0)
                MainArr(34) = InsertEquation.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                'Selection of the method
                InsertEquation.SaveCursor()
                ' SetSize comes after SaveCursor and before the four combo boxes. These combo
                ' boxes take no trailing number, unlike the ComboBox2 controls at slots 172, 163
                ' and 39 in 645/646, which each pass 120.
                InsertEquation.SetSize(115, 140)
                ' The correlation tests build the same first-group combo boxes, 150, 156, 154 and
                ' 157, in this same order.
                MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                ' Each combo box takes two resource strings. The second strings of slot 154
                ' (841731) and slot 157 (841709) are the Alpha and Power labels again. The
                ' proportion branches keep the same pairing at slots 155 and 157.
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' RestoreCursor comes after the last combo box of the first column. The
                ' SetPosition that follows sets the starting point for the second column, slots
                ' 151 to 153.
                InsertEquation.RestoreCursor()
                ' The third argument, 140, is the same as the second SetSize argument above. The
                ' proportion branches keep the same equality.
                InsertEquation.SetPosition(325, 150, 140)
                MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900708), StringTable.GetResourceString(900735))
                ' The second string of slot 152, 869671, is also the label of this branch's slot 3
                ' range control.
                MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
                ' The second string of slot 153, 900651, is also the resource of item slot 31 and
                ' option slot 34. The 248 branch ends with this call, and slots 4 and 10, which
                ' 645/646 fill, stay Nothing here.
                MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))
            ' 645 and 646 share this branch, and every inner Select Case below names only these
            ' two numbers, so each one covers both. A third number added to this Case would skip
            ' every inner Select. Slots such as 7 and 10 would stay empty, and the EndUpdate
            ' before the P value Select would have no BeginUpdate after it.
            Case 645, 646
                ' Resource 900830 is the FormText for this branch only. Every other branch uses
                ' 878039.
                FormText = StringTable.GetResourceString(900830)
                ' The limit is 329 because this layout writes slots 321, 322, 328 and 329. The
                ' other tests in this module stop at 312.
                NumberOfLines = 329
                ' With NumberOfLines at 329, the new array has 330 elements, indices 0 to 329, and
                ' like the other branches it starts with every slot Nothing.
                ReDim MainArr(NumberOfLines)
                Select Case NumberOfTest
                    Case 645
                        ' The two AddPanel calls differ only in their first argument, 185 against
                        ' 230.
                        InsertEquation.AddPanel(185, 270, -1, True)
                    Case 646
                        InsertEquation.AddPanel(230, 270, -1, True)
                End Select
                ' This BuildSummary takes five arguments: 1, 890, 2003, the formatted text and
                ' 150. The proportion branches pass four (1, a 2364 or 2365 id, the text, and 190
                ' or 180), and 248 passes three, starting with 5.
                MainArr(1) = InsertEquation.BuildSummary(1, 890, 2003, InsertEquation.FormatList(StringTable.GetResourceString(900945), ""), 150)
                ' Slot 303 is written only in this branch.
                MainArr(303) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841401))
                'Testing for - Correlation 
                Select Case NumberOfTest
                    Case 645
                        ' Both tests build slots 7 and 10 as ListBox2 controls with a last
                        ' argument of 200. Slot 7 has the same second string, 878214, in both.
                        ' Only the first strings and slot 10's second string differ between 645
                        ' and 646.
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(900974), StringTable.GetResourceString(878214), 200)
                        MainArr(10) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(900997), StringTable.GetResourceString(901020), 200)
                    Case 646
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(901085), StringTable.GetResourceString(878214), 200)
                        MainArr(10) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(901108), StringTable.GetResourceString(901131), 200)
                End Select
                ' Slot 163 is a ComboBox2 here, but a BuildIndexedItem result in every proportion
                ' branch. Slots 172 and 163 both pass 120 as their last argument, and so does the
                ' linked control at slot 39.
                MainArr(172) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901186), StringTable.GetResourceString(901211), 120)
                MainArr(163) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                ' BuildLinkedControl is used only here. It takes the same three leading arguments
                ' as the ComboBox2 BuildControl calls, then 3347 and 2371 before the final 120.
                MainArr(39) = InsertEquation.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                ' Here slot 39 is built before the slot 38 header, the reverse of the order in
                ' 248.
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315979), 309, 2015)
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                ' FirstListText and SecondListText feed only the slot 190 list text and are not
                ' read after that call.
                Dim FirstListText As String
                FirstListText = StringTable.GetResourceString(901281)
                Dim SecondListText As String
                SecondListText = StringTable.GetResourceString(901413)
                ' The list text is two resource strings joined by resource 39637. The same joiner
                ' separates every part of the legend for slot 192.
                MainArr(190) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3332, 2311, InsertEquation.FormatList(FirstListText & StringTable.GetResourceString(39637) & SecondListText, ""), 110)
                ' Slot 191 is a sub label built between the two list controls at slots 190 and
                ' 192.
                MainArr(191) = InsertEquation.AddSubLabel(StringTable.GetResourceString(901484))
                Dim LowerList As String
                ' LowerList, Comma and ListSeparator are each fetched once and then reused.
                ' Changing one of those resources changes every part of the slot 192 legend that
                ' contains it.
                LowerList = StringTable.GetResourceString(901529)
                Dim Comma As String
                Comma = StringTable.GetResourceString(901546)
                Dim LowerListComma As String
                ' LowerListComma is LowerList followed by Comma. It is built once and used ten
                ' times in LegendText. LowerList alone appears only once, as the tenth part.
                LowerListComma = LowerList & Comma
                Dim ListSeparator As String
                ' ListSeparator is appended twice in LegendText, after the second and the ninth
                ' parts. Each time it comes straight after a LowerListComma and before the 39637
                ' joiner.
                ListSeparator = StringTable.GetResourceString(901563) 'Between lists 1 and 2
                'Table List - Legend 1
                Dim LegendText As String
                ' Twelve parts are joined by resource 39637, the same joiner used for the two-part
                ' list at slot 190. The parts are Comma, then LowerListComma with ListSeparator
                ' appended, then seven LowerListComma parts with ListSeparator after the seventh,
                ' then LowerList with no trailing comma, then two more LowerListComma parts.
                ' Adding or dropping a part changes how many parts FormatList receives for slot
                ' 192.
                LegendText = Comma & StringTable.GetResourceString(39637) & LowerListComma & ListSeparator & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma & ListSeparator & StringTable.GetResourceString(39637) & LowerList & StringTable.GetResourceString(39637) & LowerListComma & StringTable.GetResourceString(39637) & LowerListComma
                ' Slot 192 differs from slot 190 in its third, fourth and fifth arguments: 7, 3333
                ' and 2312 against 0, 3332 and 2311. The 2311 and 2312 values start a run that
                ' continues to 2316 in the range controls at slots 193 to 196.
                MainArr(192) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(901594), 7, 3333, 2312, InsertEquation.FormatList(LegendText, ""), 110)
                ' Slots 193 to 196 are identical for 645 and 646, with last arguments 2313, 2314,
                ' 2315 and 2316, one per slot. 646 continues the run with 2317 and 2318 at slots
                ' 201 and 202, and 2319 and 2320 at slots 161 and 3.
                MainArr(193) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901645), StringTable.GetResourceString(2675), 307, 2313)
                MainArr(194) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901670), StringTable.GetResourceString(21503), 307, 2314)
                ' The GEm1_LTE1 and GE0_LTPt5 range types appear only at slots 195 and 196.
                MainArr(195) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.GEm1_LTE1, StringTable.GetResourceString(901695), StringTable.GetResourceString(2675), 307, 2315)
                MainArr(196) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.GE0_LTPt5, StringTable.GetResourceString(901722), StringTable.GetResourceString(2675), 307, 2316)
                ' For 646 this branch also builds slots 139 to 145, and 645 builds none of them,
                ' so those slots stay Nothing for 645. The standard deviation button and sub label
                ' at 203 and 204 are common to both tests.
                Select Case NumberOfTest
                    Case 645
                        ' The sub labels at slots 200 and 203 use the same resources, 118263 and
                        ' 819895, for both tests.
                        MainArr(200) = InsertEquation.AddSubLabel(StringTable.GetResourceString(118263))
                        ' For 645 the last arguments of slots 201, 202 and 205 are 1023, 1024 and
                        ' 1025. 646 uses 2317, 2318 and 2268 in the same places.
                        MainArr(201) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901749), StringTable.GetResourceString(2675), 307, 1023)
                        MainArr(202) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901804), StringTable.GetResourceString(21503), 308, 1024)
                        MainArr(203) = InsertEquation.AddSubLabel(StringTable.GetResourceString(819895))
                        ' BuildToolButton with StdDev at slot 204 is shared by both tests. The
                        ' proportion branches use the same method with OddsRatio at slot 164.
                        MainArr(204) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                        ' StdDevRange is used only in this branch: once for 645, at slot 205, and
                        ' five times for 646, at slots 205, 141, 142, 143 and 145.
                        MainArr(205) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 308, 1025)
                    Case 646
                        MainArr(200) = InsertEquation.AddSubLabel(StringTable.GetResourceString(118263))
                        ' For 646 the labels of slots 201 and 202 are 901886 and 901949, against
                        ' 901749 and 901804 for 645. The second strings (2675 and 21503) and the
                        ' fourth arguments (307 and 308) are the same in both tests.
                        MainArr(201) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901886), StringTable.GetResourceString(2675), 307, 2317)
                        MainArr(202) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901949), StringTable.GetResourceString(21503), 308, 2318)
                        MainArr(203) = InsertEquation.AddSubLabel(StringTable.GetResourceString(819895))
                        MainArr(204) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                        ' Slot 139 is built between slots 204 and 205. The build order in this
                        ' branch is 203, 204, 139, 205, 140, 141, 142, 143, 144, 145.
                        MainArr(139) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2352, StringTable.GetResourceString(902077), 300)
                        MainArr(205) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 308, 2268)
                        MainArr(140) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2353, StringTable.GetResourceString(902270), 155)
                        ' After the 2352 of slot 139 and the 2353 of slot 140, slots 141 to 144
                        ' take last arguments 2354 to 2357, and slot 145 takes 2363.
                        MainArr(141) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2354)
                        MainArr(142) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2355)
                        MainArr(143) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2356)
                        ' Slot 144 uses Corr_GTNeg1_LT1 with label 89543. The proportion branches
                        ' use the same range type for slot 6.
                        MainArr(144) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2357)
                        MainArr(145) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2363)
                End Select
                ' Both branches make the same sequence of calls. Apart from resource ids at slots
                ' 2, 4, 161 and 3, only the numbers differ: SetSize 105 and 200 against 130 and
                ' 185, SetPosition 356 against 366, width 200 against 190, and 425 against 435.
                Select Case NumberOfTest
                    Case 645
                        ' The sub label at slot 220 (902580) is the same for both tests, and so
                        ' are the slot 305 sub label and the slot 306 title label below.
                        MainArr(220) = InsertEquation.AddSubLabel(StringTable.GetResourceString(902580))
                        ' Here slots 2 and 4 are ComboBox2 controls with second strings 842266 and
                        ' 842299. 646 keeps those second strings and changes only the first
                        ' strings.
                        MainArr(2) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902627), StringTable.GetResourceString(842266))
                        MainArr(4) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902670), StringTable.GetResourceString(842299))
                        MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(842793))
                        ' This SaveCursor pairs with the RestoreCursor after slot 3. The title
                        ' labels and range controls between them come before the SetPosition call,
                        ' and the list and range pairs come after it.
                        InsertEquation.SaveCursor()
                        InsertEquation.SetSize(105, 200)
                        ' The slot 306 title and the later slot 311 title use the same resource,
                        ' 842840. Slots 321 and 322 both use 842861, so the two column groups get
                        ' matching title pairs.
                        MainArr(306) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842840))
                        ' This EndUpdate wraps only the slot 321 title, which passes 138. The slot
                        ' 306 title just above passes no number and is built before the EndUpdate.
                        InsertEquation.EndUpdate()
                        ' The literal arguments in this block keep fixed offsets from the SetSize
                        ' and SetPosition arguments, and 646 repeats the pattern with its own
                        ' numbers. Here 138 = 105 + 33, and in 646 163 = 130 + 33. The title label
                        ' gets 353 = 356 − 3, against 363 = 366 − 3 in 646. The range controls get
                        ' 425 = 353 + 72, against 435 = 363 + 72. Change them together.
                        MainArr(321) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                        InsertEquation.BeginUpdate()
                        ' Slots 161 and 3 take last arguments 2009 and 2010 here, against 2319 and
                        ' 2320 in 646. These two slots are also the first two entries of the
                        ' AddRow list.
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)
                        InsertEquation.RestoreCursor()
                        ' The second argument, 356, is 3 more than the 353 given to the next title
                        ' label. 646 uses 366 and 363.
                        InsertEquation.SetPosition(3, 356, 60)
                        MainArr(311) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                        ' The slot 322 title passes 425 and gets its own EndUpdate/BeginUpdate
                        ' pair. The slot 311 title just above passes 353 and is built before this
                        ' EndUpdate.
                        InsertEquation.EndUpdate()
                        ' 425 is also the last argument of the four range controls at slots 162,
                        ' 164, 165 and 166 below. Keep these five values equal.
                        MainArr(322) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                        InsertEquation.BeginUpdate()
                        ' Slots 168 to 171 are ListBox2 controls with no trailing numeric
                        ' argument, and their resources are the same for 645 and 646.
                        MainArr(168) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                        InsertEquation.EndUpdate()
                        ' Each of the four range controls in this block sits alone between
                        ' EndUpdate and BeginUpdate, as the title labels above do. Each passes "",
                        ' 200, 3 and 425, and the 3 matches the first argument of SetPosition
                        ' above. 646 passes 190 and 435 in the same places.
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                        InsertEquation.BeginUpdate()
                        MainArr(169) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                        InsertEquation.EndUpdate()
                        ' The four range controls alternate 307, 308, 307, 308 in their fourth
                        ' argument, and all four pass 2012. Slots 161 and 3 pass 2009 and 2010
                        ' instead.
                        MainArr(164) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                        InsertEquation.BeginUpdate()
                        MainArr(170) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                        InsertEquation.EndUpdate()
                        MainArr(165) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                        InsertEquation.BeginUpdate()
                        MainArr(171) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902713), StringTable.GetResourceString(886318))
                        InsertEquation.EndUpdate()
                        ' Slot 166 is the last control of the 645 block and the last entry of the
                        ' AddRow list. The BeginUpdate that follows closes the EndUpdate just
                        ' above.
                        MainArr(166) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                        InsertEquation.BeginUpdate()
                    Case 646
                        MainArr(220) = InsertEquation.AddSubLabel(StringTable.GetResourceString(902580))
                        MainArr(2) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902734), StringTable.GetResourceString(842266))
                        MainArr(4) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902777), StringTable.GetResourceString(842299))
                        MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(842793))
                        InsertEquation.SaveCursor()
                        InsertEquation.SetSize(130, 185)
                        MainArr(306) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842840))
                        InsertEquation.EndUpdate()
                        MainArr(321) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842861), 163)
                        InsertEquation.BeginUpdate()
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(902820), StringTable.GetResourceString(2675), 308, 2319)
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(902941), StringTable.GetResourceString(21503), 308, 2320)
                        InsertEquation.RestoreCursor()
                        InsertEquation.SetPosition(3, 366, 60)
                        MainArr(311) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842840), 363)
                        InsertEquation.EndUpdate()
                        MainArr(322) = InsertEquation.AddTitleLabel(StringTable.GetResourceString(842861), 435)
                        InsertEquation.BeginUpdate()
                        MainArr(168) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                        InsertEquation.EndUpdate()
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 190, 3, 435)
                        InsertEquation.BeginUpdate()
                        MainArr(169) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                        InsertEquation.EndUpdate()
                        MainArr(164) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 190, 3, 435)
                        InsertEquation.BeginUpdate()
                        MainArr(170) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                        InsertEquation.EndUpdate()
                        MainArr(165) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 190, 3, 435)
                        InsertEquation.BeginUpdate()
                        MainArr(171) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902713), StringTable.GetResourceString(886318))
                        InsertEquation.EndUpdate()
                        MainArr(166) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 308, 2012, "", 190, 3, 435)
                        ' 646's block also ends with BeginUpdate, so AddRow runs with no EndUpdate
                        ' left open in either test.
                        InsertEquation.BeginUpdate()
                End Select
                ' These integers are MainArr slot numbers that both branches of the Select above
                ' fill. The list is 161 and 3, then each ListBox2 slot followed by the range
                ' control built right after it: 168 then 162, 169 then 164, 170 then 165, 171 then
                ' 166. Call this only after those slots are set, and update the list whenever one
                ' of those controls is added, removed or renumbered.
                InsertEquation.AddRow(New Integer() {161, 3, 168, 162, 169, 164, 170, 165, 171, 166})
                ' The result panel opens after AddRow, with the same 90 and 60 that 248 uses.
                InsertEquation.AddPanel(90, 60)
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                'Result test 
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845964))
                ' BaseTop is read when this line runs, after the slot 11 check box has been added.
                ' With BaseTop at 100 the argument is 120.
                MainArr(178) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, InsertEquation.BaseTop + 20)
                ' Slot 173 is a plain check box here, with 0 as its second argument, while 248
                ' stores its first numbered check box in slot 173. In this branch the first
                ' numbered check box goes to slot 179.
                MainArr(173) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032)
                ' Slot 329 is the highest written anywhere in this method and equals NumberOfLines
                ' for this branch. The numbered check box sits here instead of in slot 28.
                MainArr(329) = InsertEquation.AddNumberedCheckBox(112)
                InsertEquation.EndUpdate()
                ' The result of AddNumberedPanel goes in slot 112, which is the number passed to
                ' AddNumberedCheckBox just above for slot 329.
                MainArr(112) = InsertEquation.AddNumberedPanel()
                InsertEquation.BeginUpdate()
                ' When this call runs for 645/646, slots 11, 178, 173, 329 and 112 are already
                ' filled along with the earlier slots. That is a different set from the one 248
                ' has filled at the same call.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, MainArr, InsertEquation)
                MainArr(179) = InsertEquation.AddFirstCheckBox()
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                ' Slot 328 holds the fourth numbered check box here instead of slot 310, and it is
                ' within the 329 bound.
                MainArr(328) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                ' Slot 308 is a group header here, but a sub label with resource 870215 in every
                ' proportion branch.
                MainArr(308) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(903210))
                'P value
                MainArr(46) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903273), 1, 2014)
                ' In this branch slot 46 above is a check box, while 234, 230, 232 and 147 use
                ' slot 46 for a list item.
                InsertEquation.EndUpdate()
                ' Check boxes 176 and 177 pass 325 as a fourth argument, and each sits inside its
                ' own EndUpdate/BeginUpdate pair. Slots 46 and 175 take no fourth argument and are
                ' built outside such a pair.
                MainArr(176) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903318), 0, 2014, 325)
                InsertEquation.BeginUpdate()
                MainArr(175) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903379), 1, 2014)
                InsertEquation.EndUpdate()
                ' Both branches end with BeginUpdate to close the EndUpdate just above. 645 first
                ' adds one more check box, at slot 177, that takes the extra 325 argument. Any new
                ' branch must also end with BeginUpdate.
                Select Case NumberOfTest
                    Case 645
                        MainArr(177) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903454), 0, 2014, 325)
                        InsertEquation.BeginUpdate()
                    Case 646
                        InsertEquation.BeginUpdate()
                End Select
                ' Slot 300 holds the items header here and in 248. The proportion branches put it
                ' in slot 301, which in this branch holds the significance header.
                MainArr(300) = InsertEquation.AddItemsHeader()
                ' This SaveCursor is restored after slot 22. Items 20, 29 and 22 come before
                ' SetPosition(225, 120, 60), and items 30, 40 and 41 come after it.
                InsertEquation.SaveCursor()
                ' Items 20 and 29 are built the same way for both tests. The per-test strings
                ' begin with slot 22.
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                MainArr(29) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 3, 3361, 2331, 0, 0, 0)
                Select Case NumberOfTest
                    Case 645
                        ' The resource of item slot 22 differs per test: 903519 for 645 and 903548
                        ' for 646.
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(903519), 5, 3361, 2331, 0, 0, 0)
                    Case 646
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(903548), 5, 3361, 2331, 0, 0, 0)
                End Select
                ' RestoreCursor follows the third item, and SetPosition then places the remaining
                ' three. The per-test split repeats for slot 30.
                InsertEquation.RestoreCursor()
                ' This SetPosition keeps 60 as its third argument, like SetPosition(3, 356, 60)
                ' and SetPosition(3, 366, 60) earlier in this branch.
                InsertEquation.SetPosition(225, 120, 60)
                Select Case NumberOfTest
                    Case 645
                        ' For each test, the resource of item slot 30 matches option slot 33
                        ' below: 903577 for 645 and 903582 for 646.
                        MainArr(30) = InsertEquation.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                    Case 646
                        MainArr(30) = InsertEquation.AddListItem(StringTable.GetResourceString(903582), 5, 3361, 2331, 0, 0, 0)
                End Select
                ' Items 40 and 41 are shared by both tests. The resource of slot 41, 903622, is
                ' also used by option slot 34. No option shares 903597 (slot 40) or the slot 22
                ' strings. This branch has six items and five options.
                MainArr(40) = InsertEquation.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                MainArr(41) = InsertEquation.AddListItem(StringTable.GetResourceString(903622), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(301) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' This is declared without New, so the field assignments below only work if
                ' PassSectionWriter is a value type. Fields not set here keep their default
                ' values. Both tests pass 56 and 57 and differ only in the first argument to
                ' AddSmallButtons.
                Dim TextSettings_Dec16 As PanelBuilder.PassSectionWriter
                TextSettings_Dec16.CaptionId29 = 56
                TextSettings_Dec16.CaptionId30 = 57
                ' The first argument is specific to each test: 3335 for 645 and 3336 for 646. This
                ' overload also takes the structure above. The other tests in this module use the
                ' overload without it.
                Select Case NumberOfTest
                    Case 645
                        Call PanelBuilder.AddSmallButtons(3335, TextSettings_Dec16, MainArr, InsertEquation, 160)
                    Case 646
                        Call PanelBuilder.AddSmallButtons(3336, TextSettings_Dec16, MainArr, InsertEquation, 160)
                End Select
                ' This branch opens two AddPanel(170, 150) panels in a row. Slots 16, 174, 54 and
                ' 55 are built between them, and the options follow the second one. Each
                ' proportion branch opens only one such panel.
                InsertEquation.AddPanel(170, 150)
                ' Slot 16 is written only in this branch.
                MainArr(16) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(903657))
                ' Slot 174 passes 1033, where the check boxes at slots 11 and 173 pass 1032 and
                ' slot 55 passes 1045.
                MainArr(174) = InsertEquation.AddCheckBox(StringTable.GetResourceString(903692), 0, 1033)
                ' The check box at slot 55 is added alone between EndUpdate and BeginUpdate with
                ' the extra argument 166, as the other check boxes here that take a fixed number
                ' are.
                MainArr(54) = InsertEquation.BuildPlotButton()
                InsertEquation.EndUpdate()
                MainArr(55) = InsertEquation.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                InsertEquation.BeginUpdate()
                InsertEquation.AddPanel(170, 150)
                MainArr(18) = InsertEquation.AddOptionsHeader()
                ' Both tests pass 120 as the first options SetSize argument. The method block
                ' below uses 120 again for 645 and 165 for 646.
                InsertEquation.SetSize(120, 60)
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' Option slot 31 pairs with item slot 29, since both use 841731. Slot 31 is
                ' therefore an option here, a list item in 248, and a list control in the odd
                ' proportion tests.
                MainArr(31) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Select Case NumberOfTest
                    Case 645
                        ' Option slot 32 uses 903787 for 645 and 903802 for 646, and no item in
                        ' this branch shares either string.
                        MainArr(32) = InsertEquation.AddListOption(StringTable.GetResourceString(903787), 5, 3361, 2332, 0, 0, 0)
                        MainArr(33) = InsertEquation.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                    Case 646
                        MainArr(32) = InsertEquation.AddListOption(StringTable.GetResourceString(903802), 5, 3361, 2332, 0, 0, 0)
                        MainArr(33) = InsertEquation.AddListOption(StringTable.GetResourceString(903582), 5, 3361, 2332, 0, 0, 0)
                End Select
                MainArr(34) = InsertEquation.AddListOption(StringTable.GetResourceString(903622), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                ' Both branches call SaveCursor and then SetSize, and only the first SetSize
                ' argument differs: 120 against 165.
                Select Case NumberOfTest
                    Case 645
                        'Selection of the method
                        InsertEquation.SaveCursor()
                        InsertEquation.SetSize(120, 140)
                    Case 646
                        'Selection of the method
                        InsertEquation.SaveCursor()
                        InsertEquation.SetSize(165, 140)
                End Select
                ' The first-column combo boxes are the same as in 248 except for the first string
                ' of slot 150: 846527 here against 900677 there.
                MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                Select Case NumberOfTest
                    Case 645
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903817), StringTable.GetResourceString(903840))
                        ' For 645, the second string of slot 152, 901804, is also the label of the
                        ' slot 202 range control.
                        MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903871), StringTable.GetResourceString(901804))
                        MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903894), StringTable.GetResourceString(903915))
                    Case 646
                        ' For 646, all six strings of slots 151 to 153 differ from the ones 645
                        ' uses.
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903940), StringTable.GetResourceString(903963))
                        MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904008), StringTable.GetResourceString(904031))
                        MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904080), StringTable.GetResourceString(904103))
                        ' 646 adds five more combo boxes in the order 180, 181, 182, 185, 183, and
                        ' slot 184 is not filled. Their second strings reuse resources 902299,
                        ' 902352 and 902397, which are also the labels of the range controls at
                        ' slots 141 to 143.
                        MainArr(180) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                        MainArr(181) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                        MainArr(182) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                        MainArr(185) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904225), StringTable.GetResourceString(904250))
                        MainArr(183) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))
                End Select
            ' 233 and 234 share this branch and its 312 slots, and each inner Select lists only
            ' these two numbers. 233 fills slots 143, 31, 161, 7, 272, 118, 241, 145, 179, 273 and
            ' 3, which 234 leaves empty. 234 fills 170, 171, 162, 180 and 123 instead.
            Case 233, 234
                FormText = StringTable.GetResourceString(878039)
                NumberOfLines = 312
                ReDim MainArr(NumberOfLines)
                Select Case NumberOfTest
                    Case 233
                        ' Only 233 passes 240 and -5. 234, 229, 231 and 146 pass 225 and -4, and
                        ' 230, 232 and 147 pass 225 and -3.
                        InsertEquation.AddPanel(240, 270, -5, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2364, InsertEquation.FormatList(StringTable.GetResourceString(904353), ""), 190)
                    Case 234
                        InsertEquation.AddPanel(225, 270, -4, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2365, InsertEquation.FormatList(StringTable.GetResourceString(904489), ""), 180)
                End Select
                'Horizontal line right side 
                MainArr(88) = InsertEquation.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                ' Slots 88 and 89 differ only in their resource and third argument, -3 against 17,
                ' which are 20 apart. All four proportion branches repeat these two calls
                ' unchanged, and 248 and 645/646 do not build either slot.
                MainArr(89) = InsertEquation.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                'Testing for - Proportions test for the one populations 
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(177716))
                Select Case NumberOfTest
                    Case 233
                        ' For 233, slot 143 holds a list control. For 234, slot 143 stays Nothing,
                        ' and the same resource 841463 becomes the plain label at slot 170.
                        MainArr(143) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(904588), StringTable.GetResourceString(841463), 230)
                    Case 234
                        MainArr(170) = InsertEquation.AddLabel(StringTable.GetResourceString(841463))
                        InsertEquation.EndUpdate()
                        ' The argument is computed when this line runs, after the slot 170 label
                        ' and after EndUpdate. It is BaseTop plus OffsetBase minus 2; for example,
                        ' 100 + 20 − 2 = 118. Moving either earlier call can change the value.
                        MainArr(171) = InsertEquation.AddLabel(StringTable.GetResourceString(904609), InsertEquation.BaseTop + InsertEquation.OffsetBase - 2)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                'Mark sentence R Table List 
                MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                ' These four controls, together with the sub labels and tool button around them,
                ' are identical in the 233/234, 229/230, 231/232 and 146/147 branches.
                MainArr(117) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                ' Slots 117 and 4 differ in their strings and in 513/1994 against 514/1995, so
                ' both numbers step by one between the two slots.
                MainArr(4) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                MainArr(306) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(163) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                ' Slot 128 uses Int_2to500_M1 and slot 163 uses KeyedIntegerRange2To500. Both pass
                ' 0 as the last argument.
                MainArr(128) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                'Ratio odds "OddsRatio"
                MainArr(164) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Select Case NumberOfTest
                    Case 233
                        ' The fifth argument of the slot 31 list control is 3194 here, 173 in 229
                        ' and 231, and 171 in 146. The 0, 2333 and 115 are the same in all four.
                        MainArr(31) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 3194, StringTable.GetResourceString(904976), 115)
                        MainArr(271) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905087))
                        ' The two range controls in each sub group share their last argument. It
                        ' is 1985 here, 1986 for slots 145 and 179, and 1987 for slots 162 and 180
                        ' in 234.
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(905158), StringTable.GetResourceString(89529), 867, 1985)
                        ' PDiff_Neg_D0U is used only here. The fourth arguments of slots 161 and 7
                        ' are 867 and 868, and 234's slots 162 and 180 continue with 869 and 870.
                        MainArr(7) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Neg_D0U, StringTable.GetResourceString(905231), StringTable.GetResourceString(319955), 868, 1985)
                        MainArr(272) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905304))
                        ' The list control at slot 241 reuses this range's label, 869251, as its
                        ' second string, and slot 240 below reuses the slot 3 label, 869415. For
                        ' 234, slot 240 reuses the slot 123 label, 869671.
                        MainArr(118) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869251), StringTable.GetResourceString(2675), 493, 1969)
                        MainArr(241) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(869251), 115)
                        ' Keep BeginUpdate directly after the list control above. Every list
                        ' control built at slot 240 or 241 in this module is followed this way.
                        InsertEquation.BeginUpdate()
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905386))
                        MainArr(145) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(905453), StringTable.GetResourceString(905528), 835, 1986)
                        ' For 233, slot 179 holds this range, and the branch puts its first
                        ' numbered check box in slot 181, so the two do not share a slot. The
                        ' other proportion branches use 179 for that check box.
                        MainArr(179) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(905537), StringTable.GetResourceString(869406), 835, 1986)
                        MainArr(273) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905612))
                        ' In its sub group, slot 3 alone passes 1979, a value no partner control
                        ' shares.
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(871115), 835, 1979)
                        MainArr(240) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(869415), 115)
                        InsertEquation.BeginUpdate()
                    Case 234
                        ' AddSubLabel takes a second argument, 570, only at slot 270 for the even
                        ' test of each proportion pair: 234, 230, 232 and 147.
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905690), 570)
                        ' 234's two ratio ranges at slots 162 and 180 share 1987, the
                        ' shared-last-argument pairing described above for 233's sub groups.
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(905747), StringTable.GetResourceString(871349), 869, 1987)
                        MainArr(180) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_LT1_R0U, StringTable.GetResourceString(905810), StringTable.GetResourceString(320362), 870, 1987)
                        MainArr(271) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905873))
                        ' Slot 123 passes 444 and 1981 here. 232 builds slot 123 with the same
                        ' strings but passes 252 and 1981.
                        MainArr(123) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 444, 1981)
                        MainArr(240) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(869671), 115)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(308) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                ' Slots 308, 2, 309 and 6 are identical in all four proportion branches. They come
                ' after the test-specific block, so both numbers of each pair build them.
                MainArr(2) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                MainArr(309) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905941))
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(906053), 510, 1991)
                ' The first AddPanel argument matches the first SetSize argument in the options
                ' group below: 180 for 233 and 90 for 234. The other proportion branches use the
                ' same pairing.
                Select Case NumberOfTest
                    Case 233
                        InsertEquation.AddPanel(180, 60)
                    Case 234
                        InsertEquation.AddPanel(90, 60)
                End Select
                'Result test test for the proportions
                MainArr(297) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                ' Slot 11 takes the same three arguments as in 248. 645/646 pass a fourth,
                ' resource 845964.
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                MainArr(28) = InsertEquation.AddNumberedCheckBox(112)
                InsertEquation.EndUpdate()
                MainArr(112) = InsertEquation.AddNumberedPanel()
                ' No proportion branch calls ParseFieldValues, so the numbered check boxes follow
                ' this BeginUpdate directly. 248 and 645/646 call it at this point.
                InsertEquation.BeginUpdate()
                'End of test proportions 
                MainArr(181) = InsertEquation.AddFirstCheckBox()
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                MainArr(310) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                'PValue
                MainArr(301) = InsertEquation.AddItemsHeader()
                ' Each result list item has a matching list option further down, built in the same
                ' order with the same resource string. Item slots 20, 100, 22, 46, 311 and 101
                ' pair with option slots 21, 105, 106, 107, 312 and 108. Slots 46 and 107 are
                ' filled only for 234.
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                MainArr(100) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' 234 adds item slot 46 and, further down, option slot 107. That gives 234 six
                ' items and six options, where 233 has five of each.
                Select Case NumberOfTest
                    Case 233
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                    Case 234
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        MainArr(46) = InsertEquation.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                MainArr(311) = InsertEquation.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                MainArr(101) = InsertEquation.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(302) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Select Case NumberOfTest
                    Case 233
                        ' 233/234 pass 2368 and 1120. The other three proportion pairs all pass
                        ' 2367 and 1118.
                        Call PanelBuilder.AddSmallButtons(2368, MainArr, InsertEquation, 150)
                    Case 234
                        Call PanelBuilder.AddSmallButtons(1120, MainArr, InsertEquation, 150)
                End Select
                InsertEquation.AddPanel(170, 150)
                MainArr(18) = InsertEquation.AddOptionsHeader()
                ' This matches the AddPanel call before the results group: 180 for 233 and 90 for
                ' 234.
                Select Case NumberOfTest
                    Case 233
                        InsertEquation.SetSize(180, 60)
                    Case 234
                        InsertEquation.SetSize(90, 60)
                End Select
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                MainArr(105) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Select Case NumberOfTest
                    Case 233
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                    Case 234
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                        MainArr(107) = InsertEquation.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                MainArr(312) = InsertEquation.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                MainArr(108) = InsertEquation.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                'Selection of the method
                InsertEquation.SaveCursor()
                ' The proportion first combo column is built in the order 157, 155, 153, 154,
                ' which differs in order and membership from the 150, 156, 154, 157 of 248 and
                ' 645/646. Slot 155 is used only by the proportion branches.
                InsertEquation.SetSize(110, 140)
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                MainArr(155) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                ' Slots 153 and 154 take different strings here from the ones 248 gives its slots
                ' 153 and 154, so a slot number does not fix its strings across branches.
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                InsertEquation.RestoreCursor()
                ' 233/234 pass 60 as the second SetPosition argument, where 229/230 and 146/147
                ' pass 45, 231/232 pass 50 and 248 passes 150.
                InsertEquation.SetPosition(325, 60, 140)
                ' 234 builds only slots 150 and 151 here, so slots 156 and 158 stay Nothing for
                ' it.
                Select Case NumberOfTest
                    Case 233
                        ' For 233 the second column is 150, 151, 156 and 158, followed by the
                        ' shared 152 and 178.
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906256), StringTable.GetResourceString(906285))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906296), StringTable.GetResourceString(868787))
                        MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906321), StringTable.GetResourceString(906352))
                        ' The strings of slot 158, 870446 and 870473, are the same for every odd
                        ' proportion test: 233, 229, 231 and 146.
                        MainArr(158) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 234
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906365), StringTable.GetResourceString(906394))
                        ' 234 fills only slots 150 and 151 before the shared 152 and 178.
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906405), StringTable.GetResourceString(868819))
                End Select
                MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                ' Slot 178 is a ComboBox2 in the proportion branches but a check box in 645/646.
                ' Its second string, 906145, is also the resource of item slot 101 and option slot
                ' 108.
                MainArr(178) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))
            ' 229/230 and 231/232 make the same sequence of calls. They differ only in the range
            ' controls at slots 161, 118, 145 and 3 for the odd test, and at slots 162 and 123 for
            ' the even test. The other difference is the second SetPosition argument before the
            ' second combo group: 45 here and 50 there.
            Case 229, 230
                FormText = StringTable.GetResourceString(878039)
                NumberOfLines = 312
                ReDim MainArr(NumberOfLines)
                Select Case NumberOfTest
                    Case 229
                        ' Here 229 and 230 differ only in the third AddPanel argument, -4 against
                        ' -3, and in the summary's id, text and final 190 or 180.
                        InsertEquation.AddPanel(225, 270, -4, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2364, InsertEquation.FormatList(StringTable.GetResourceString(906455), ""), 190)
                    Case 230
                        InsertEquation.AddPanel(225, 270, -3, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2365, InsertEquation.FormatList(StringTable.GetResourceString(906526), ""), 180)
                End Select
                'Horizontal line right side 
                MainArr(88) = InsertEquation.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                MainArr(89) = InsertEquation.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                'Testing for - Proportions test for the two populations 
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(177716))
                Select Case NumberOfTest
                    Case 229
                        ' Both 229 and 230 build slot 7, unlike 233/234, where only 233 fills it.
                        ' The two share the second string 906614.
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(906593), StringTable.GetResourceString(906614), 180)
                        ' As in 233, the odd test of the pair builds a list control at slot 143,
                        ' while 230 uses the labels at slots 170 and 171.
                        MainArr(143) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(904588), StringTable.GetResourceString(841463), 230)
                    Case 230
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(906661), StringTable.GetResourceString(906614), 180)
                        MainArr(170) = InsertEquation.AddLabel(StringTable.GetResourceString(841463))
                        InsertEquation.EndUpdate()
                        MainArr(171) = InsertEquation.AddLabel(StringTable.GetResourceString(904609), InsertEquation.BaseTop + InsertEquation.OffsetBase - 2)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                'Mark sentence R Table List 
                MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                MainArr(117) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                MainArr(4) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                MainArr(306) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(163) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                MainArr(128) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                'Ratio odds "OddsRatio"
                MainArr(164) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Select Case NumberOfTest
                    Case 229
                        MainArr(31) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 173, StringTable.GetResourceString(906684), 115)
                        MainArr(271) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869132))
                        ' Here slot 161 is a PDiff_Full_LEP5 range, where 233 uses Prop01. Across
                        ' the two tests, the last arguments of slots 161, 118, 145, 162 and 123
                        ' run 2255 to 2259, and slot 3 takes 308.
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(906739), StringTable.GetResourceString(89529), 493, 2255)
                        MainArr(118) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869251), StringTable.GetResourceString(89536), 493, 2256)
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                        MainArr(145) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(906796), StringTable.GetResourceString(892473), 835, 2257)
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(867734), 835, 308)
                    Case 230
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(906857), 570)
                        ' 230 passes 444 for slot 162 and 252 for slot 123. 232 uses the same two
                        ' numbers but ends them with 312 and 1981 instead of 2258 and 2259.
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(906886), StringTable.GetResourceString(871232), 444, 2258)
                        MainArr(123) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(871349), 252, 2259)
                End Select
                MainArr(308) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(2) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                MainArr(309) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905941))
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(906053), 510, 1991)
                Select Case NumberOfTest
                    Case 229
                        InsertEquation.AddPanel(180, 60)
                    Case 230
                        InsertEquation.AddPanel(90, 60)
                End Select
                'Result test test for the proportions
                MainArr(297) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                MainArr(28) = InsertEquation.AddNumberedCheckBox(112)
                InsertEquation.EndUpdate()
                MainArr(112) = InsertEquation.AddNumberedPanel()
                InsertEquation.BeginUpdate()
                'End of test proportions 
                MainArr(179) = InsertEquation.AddFirstCheckBox()
                ' The first numbered check box above goes to slot 179, which no other control in
                ' this branch uses.
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                MainArr(310) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                'PValue
                MainArr(301) = InsertEquation.AddItemsHeader()
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                MainArr(100) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Select Case NumberOfTest
                    Case 229
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                    Case 230
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        MainArr(46) = InsertEquation.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                MainArr(311) = InsertEquation.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                MainArr(101) = InsertEquation.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(302) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Select Case NumberOfTest
                    Case 229
                        Call PanelBuilder.AddSmallButtons(2367, MainArr, InsertEquation, 150)
                    Case 230
                        Call PanelBuilder.AddSmallButtons(1118, MainArr, InsertEquation, 150)
                End Select
                InsertEquation.AddPanel(170, 150)
                MainArr(18) = InsertEquation.AddOptionsHeader()
                Select Case NumberOfTest
                    Case 229
                        InsertEquation.SetSize(180, 60)
                    Case 230
                        InsertEquation.SetSize(90, 60)
                End Select
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                MainArr(105) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Select Case NumberOfTest
                    Case 229
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                    Case 230
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                        MainArr(107) = InsertEquation.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                MainArr(312) = InsertEquation.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                MainArr(108) = InsertEquation.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                'Selection of the method
                InsertEquation.SaveCursor()
                InsertEquation.SetSize(110, 140)
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                MainArr(155) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                InsertEquation.RestoreCursor()
                InsertEquation.SetPosition(325, 45, 140)
                Select Case NumberOfTest
                    Case 229
                        ' 229's slots 150, 151 and 156 use 870351/870376, 870383/868787 and
                        ' 870408/870435, the same strings as 231 and 146. 233 uses its own strings
                        ' for these slots.
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870351), StringTable.GetResourceString(870376))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870383), StringTable.GetResourceString(868787))
                        MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        MainArr(158) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 230
                        ' 230's slots 150 and 151 are the same as those of 232 and 147.
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                End Select
                MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                MainArr(178) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))
            ' This branch matches the 229/230 branch call for call, including summary ids 2364 and
            ' 2365 and button ids 2367 and 1118. Only the test-specific range controls and
            ' SetPosition(325, 50, 140) differ.
            Case 231, 232
                FormText = StringTable.GetResourceString(878039)
                NumberOfLines = 312
                ReDim MainArr(NumberOfLines)
                Select Case NumberOfTest
                    Case 231
                        InsertEquation.AddPanel(225, 270, -4, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2364, InsertEquation.FormatList(StringTable.GetResourceString(906455), ""), 190)
                    Case 232
                        InsertEquation.AddPanel(225, 270, -3, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2365, InsertEquation.FormatList(StringTable.GetResourceString(906526), ""), 180)
                End Select
                'Horizontal line right side 
                MainArr(88) = InsertEquation.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                MainArr(89) = InsertEquation.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                'Testing for - Proportions test for the two populations 
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(177716))
                Select Case NumberOfTest
                    Case 231
                        ' 231 and 232 build slots 7, 143, 170 and 171 exactly as 229 and 230 do.
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(906593), StringTable.GetResourceString(906614), 180)
                        MainArr(143) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(904588), StringTable.GetResourceString(841463), 230)
                    Case 232
                        MainArr(7) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(906661), StringTable.GetResourceString(906614), 180)
                        MainArr(170) = InsertEquation.AddLabel(StringTable.GetResourceString(841463))
                        InsertEquation.EndUpdate()
                        MainArr(171) = InsertEquation.AddLabel(StringTable.GetResourceString(904609), InsertEquation.BaseTop + InsertEquation.OffsetBase - 2)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                'Mark sentence R Table List 
                MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                MainArr(117) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                MainArr(4) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                MainArr(306) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(163) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                MainArr(128) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                'Ratio odds "OddsRatio"
                MainArr(164) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Select Case NumberOfTest
                    Case 231
                        MainArr(31) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 173, StringTable.GetResourceString(906684), 115)
                        MainArr(271) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869132))
                        ' For slots 161, 118, 145 and 3, 231's range controls take last arguments
                        ' 311, 1976, 307 and 308. For slots 162 and 123, 232's take 312 and 1981.
                        ' Their strings also differ from those of 229/230.
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869175), StringTable.GetResourceString(869240), 493, 311)
                        MainArr(118) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869251), StringTable.GetResourceString(906933), 493, 1976)
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                        ' The slot 145 strings, 869337 and 869406, differ from 229's 906796 and
                        ' 892473. 869406 is also the label 233 gives slot 179.
                        MainArr(145) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869337), StringTable.GetResourceString(869406), 835, 307)
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(89543), 835, 308)
                    Case 232
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(906857), 570)
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869616), StringTable.GetResourceString(906942), 444, 312)
                        MainArr(123) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 252, 1981)
                End Select
                MainArr(308) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(2) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                MainArr(309) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905941))
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(906053), 510, 1991)
                Select Case NumberOfTest
                    Case 231
                        InsertEquation.AddPanel(180, 60)
                    Case 232
                        InsertEquation.AddPanel(90, 60)
                End Select
                'Result test test for the proportions
                MainArr(297) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                MainArr(28) = InsertEquation.AddNumberedCheckBox(112)
                InsertEquation.EndUpdate()
                MainArr(112) = InsertEquation.AddNumberedPanel()
                InsertEquation.BeginUpdate()
                'End of test proportions 
                MainArr(179) = InsertEquation.AddFirstCheckBox()
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                MainArr(310) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                'PValue
                MainArr(301) = InsertEquation.AddItemsHeader()
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                MainArr(100) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Select Case NumberOfTest
                    Case 231
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                    Case 232
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        MainArr(46) = InsertEquation.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                MainArr(311) = InsertEquation.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                MainArr(101) = InsertEquation.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(302) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Select Case NumberOfTest
                    Case 231
                        Call PanelBuilder.AddSmallButtons(2367, MainArr, InsertEquation, 150)
                    Case 232
                        Call PanelBuilder.AddSmallButtons(1118, MainArr, InsertEquation, 150)
                End Select
                InsertEquation.AddPanel(170, 150)
                MainArr(18) = InsertEquation.AddOptionsHeader()
                Select Case NumberOfTest
                    Case 231
                        InsertEquation.SetSize(180, 60)
                    Case 232
                        InsertEquation.SetSize(90, 60)
                End Select
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                MainArr(105) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Select Case NumberOfTest
                    Case 231
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                    Case 232
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                        MainArr(107) = InsertEquation.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                MainArr(312) = InsertEquation.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                MainArr(108) = InsertEquation.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                'Selection of the method
                InsertEquation.SaveCursor()
                InsertEquation.SetSize(110, 140)
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                MainArr(155) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                InsertEquation.RestoreCursor()
                InsertEquation.SetPosition(325, 50, 140)
                Select Case NumberOfTest
                    Case 231
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870351), StringTable.GetResourceString(870376))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870383), StringTable.GetResourceString(868787))
                        MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        MainArr(158) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 232
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                End Select
                MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                MainArr(178) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))
            ' This follows the same proportion layout. Both numbers build slot 7 with
            ' BuildListControl. 146 also builds list controls at slots 241 and 240, each followed
            ' by BeginUpdate, as 233 does.
            Case 146, 147
                FormText = StringTable.GetResourceString(878039)
                NumberOfLines = 312
                ReDim MainArr(NumberOfLines)
                Select Case NumberOfTest
                    Case 146
                        InsertEquation.AddPanel(225, 270, -4, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2364, InsertEquation.FormatList(StringTable.GetResourceString(906951), ""), 190)
                    Case 147
                        InsertEquation.AddPanel(225, 270, -3, True)
                        'Msg Box
                        MainArr(1) = InsertEquation.BuildSummary(1, 2365, InsertEquation.FormatList(StringTable.GetResourceString(907087), ""), 180)
                End Select
                'Horizontal line right side 
                MainArr(88) = InsertEquation.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                MainArr(89) = InsertEquation.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                'Testing for - Proportions test for the two populations 
                MainArr(294) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(177716))
                Select Case NumberOfTest
                    Case 146
                        ' For both 146 and 147, slot 7 is a BuildListControl result whose first
                        ' two arguments after the button type are 878214 and 2. 146 then passes
                        ' 2363, 170 and width 230. 229 and 231 build slot 7 with BuildControl
                        ' instead.
                        MainArr(7) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2363, 170, StringTable.GetResourceString(907186), 230)
                        ' The slot 143 list control is built with the same arguments here as in
                        ' 233, 229 and 231.
                        MainArr(143) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(904588), StringTable.GetResourceString(841463), 230)
                    Case 147
                        ' For 147 the slot 7 list control differs from 146 in all four numeric
                        ' arguments and in its list text. The label pair at slots 170 and 171 then
                        ' replaces the slot 143 list control.
                        MainArr(7) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2366, 172, StringTable.GetResourceString(907229), 200)
                        MainArr(170) = InsertEquation.AddLabel(StringTable.GetResourceString(841463))
                        InsertEquation.EndUpdate()
                        MainArr(171) = InsertEquation.AddLabel(StringTable.GetResourceString(904609), InsertEquation.BaseTop + InsertEquation.OffsetBase - 2)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(38) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(247586))
                MainArr(292) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(841678))
                MainArr(9) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                MainArr(8) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                MainArr(293) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(301357))
                'Mark sentence R Table List 
                MainArr(305) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                MainArr(117) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                MainArr(4) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                MainArr(306) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(163) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                MainArr(128) = InsertEquation.BuildIndexedItem(Pass2023.Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                MainArr(296) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(824698))
                'Ratio odds "OddsRatio"
                MainArr(164) = InsertEquation.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                Select Case NumberOfTest
                    Case 146
                        ' 146 passes 171 as the fifth argument of slot 31, against 173 in 229 and
                        ' 231.
                        MainArr(31) = InsertEquation.BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 171, StringTable.GetResourceString(907252), 115)
                        MainArr(271) = InsertEquation.AddSubLabel(StringTable.GetResourceString(907327))
                        ' PDiff_Full_LEP5_NE0 is used only at this slot. 146's last arguments are
                        ' 1966 and 1969 for slots 161 and 118, and 147's are 1967 and 1970 for
                        ' slots 162 and 123, so the two tests' values interleave.
                        MainArr(161) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(870921), StringTable.GetResourceString(841744), 493, 1966)
                        MainArr(118) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(907350), StringTable.GetResourceString(906933), 493, 1969)
                        ' The second string of slot 241 here is 870984, not the slot 118 label
                        ' 907350. Slot 240 below does reuse the slot 3 label, 871124, as in 233.
                        MainArr(241) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(870984), 115)
                        InsertEquation.BeginUpdate()
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(869298))
                        ' Slot 145 passes 902 as its fourth argument, where slot 3 here and slot
                        ' 145 in the other proportion branches pass 835.
                        MainArr(145) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871056), StringTable.GetResourceString(871115), 902, 3189)
                        ' Slot 3 passes 3190, one more than the 3189 passed by slot 145.
                        MainArr(3) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871124), StringTable.GetResourceString(892473), 835, 3190)
                        MainArr(240) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(871124), 115)
                        InsertEquation.BeginUpdate()
                    Case 147
                        MainArr(270) = InsertEquation.AddSubLabel(StringTable.GetResourceString(230367), 570)
                        MainArr(162) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871183), StringTable.GetResourceString(871232), 444, 1967)
                        MainArr(123) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871239), StringTable.GetResourceString(871349), 444, 1970)
                        ' 147's slot 240 reuses the slot 123 label, 871239, in the same way that
                        ' 234 reuses 869671.
                        MainArr(240) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(871239), 115)
                        InsertEquation.BeginUpdate()
                End Select
                MainArr(308) = InsertEquation.AddSubLabel(StringTable.GetResourceString(870215))
                MainArr(2) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3187)
                MainArr(309) = InsertEquation.AddSubLabel(StringTable.GetResourceString(905941))
                MainArr(6) = InsertEquation.BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(906053), 510, 1991)
                Select Case NumberOfTest
                    Case 146
                        InsertEquation.AddPanel(180, 60)
                    Case 147
                        InsertEquation.AddPanel(90, 60)
                End Select
                'Result test test for the proportions
                MainArr(297) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(845779))
                MainArr(11) = InsertEquation.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                MainArr(28) = InsertEquation.AddNumberedCheckBox(112)
                InsertEquation.EndUpdate()
                MainArr(112) = InsertEquation.AddNumberedPanel()
                InsertEquation.BeginUpdate()
                'End of test proportions 
                MainArr(179) = InsertEquation.AddFirstCheckBox()
                MainArr(90) = InsertEquation.AddThirdCheckBox()
                MainArr(310) = InsertEquation.AddFourthCheckBox()
                MainArr(47) = InsertEquation.AddSecondCheckBox()
                'PValue
                MainArr(301) = InsertEquation.AddItemsHeader()
                MainArr(20) = InsertEquation.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                MainArr(100) = InsertEquation.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Select Case NumberOfTest
                    Case 146
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                    Case 147
                        MainArr(22) = InsertEquation.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                        MainArr(46) = InsertEquation.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                MainArr(311) = InsertEquation.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                MainArr(101) = InsertEquation.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                'Significance 
                MainArr(302) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846160))
                MainArr(13) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Select Case NumberOfTest
                    Case 146
                        Call PanelBuilder.AddSmallButtons(2367, MainArr, InsertEquation, 150)
                    Case 147
                        Call PanelBuilder.AddSmallButtons(1118, MainArr, InsertEquation, 150)
                End Select
                InsertEquation.AddPanel(170, 150)
                MainArr(18) = InsertEquation.AddOptionsHeader()
                Select Case NumberOfTest
                    Case 146
                        InsertEquation.SetSize(180, 60)
                    Case 147
                        InsertEquation.SetSize(90, 60)
                End Select
                MainArr(21) = InsertEquation.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                MainArr(105) = InsertEquation.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Select Case NumberOfTest
                    Case 146
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                    Case 147
                        MainArr(106) = InsertEquation.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                        MainArr(107) = InsertEquation.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                MainArr(312) = InsertEquation.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                MainArr(108) = InsertEquation.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                MainArr(19) = InsertEquation.AddGroupHeader(StringTable.GetResourceString(846438))
                'Selection of the method
                InsertEquation.SaveCursor()
                InsertEquation.SetSize(110, 140)
                MainArr(157) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                MainArr(155) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                MainArr(153) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                MainArr(154) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                InsertEquation.RestoreCursor()
                ' 146/147 pass 45 here, the same value as 229/230.
                InsertEquation.SetPosition(325, 45, 140)
                Select Case NumberOfTest
                    Case 146
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870351), StringTable.GetResourceString(870376))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870383), StringTable.GetResourceString(868787))
                        MainArr(156) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        MainArr(158) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case 147
                        MainArr(150) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        MainArr(151) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                End Select
                MainArr(152) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                ' Slot 178 is the last control built for 146/147, as in every proportion branch.
                ' The outer Select ends after this call and no case runs anything further.
                MainArr(178) = InsertEquation.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))
        End Select
    End Sub
End Module
