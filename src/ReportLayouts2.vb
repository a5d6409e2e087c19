''' <summary>
''' Builds one of three fixed form layouts, chosen by procedure number, by making a long, set
''' sequence of calls on a PanelBuilder.PanelContext and storing each returned string at a fixed
''' index of a sparse array. BuildLayout picks a branch with Select Case, sets the output file name
''' and the array's upper bound, reallocates the array, and then fills three AddPanel groups in
''' order. Within a branch, column placement relies on SaveCursor, RestoreCursor and SetPosition
''' being called in sequence, and each branch keeps its EndUpdate/BeginUpdate and PushState/PopState
''' calls balanced. All displayed text comes from StringTable.GetResourceString by numeric id.
''' </summary>
Friend Module ReportLayouts2
    ''' <summary>
    ''' procedureId is only read, and panel is only used for its method calls; neither is reassigned
    ''' even though both are ByRef. fileName, lastIndex and items are overwritten only when
    ''' procedureId is 249, 251 or 253. There is no Case Else, so for any other value nothing runs
    ''' and the caller gets back its own values, including any earlier items array. Slots the chosen
    ''' branch never assigns, slot 0 among them in every branch, stay Nothing.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef fileName As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)

        ' Visual Basic gives each Case clause its own block scope, so branches 249 and 251 can
        ' both declare q1 and nw without clashing.
        Select Case procedureId

            Case 249

                ' All three branches load the same resource id for the file name. Changing it in
                ' one branch alone makes that branch differ from the other two.
                fileName = StringTable.GetResourceString(878039)

                ' lastIndex is the highest slot this branch writes (items(345) near the end).
                ' ReDim without Preserve replaces the caller's array with 346 empty elements, 0
                ' through 345. Any new slot above 345 would throw IndexOutOfRangeException, so
                ' raise this number whenever a higher slot is added.
                lastIndex = 345
                ReDim items(lastIndex)

                ' This opens the first of three panel groups. The next AddPanel call comes after
                ' the COV input, ahead of the options check boxes.
                panel.AddPanel(200, 270, True)

                ' q1 to q7 are fetched one at a time and then joined with resource 39637 between
                ' each pair, giving seven parts and six separators. FormatList then receives the
                ' joined nw with an empty second argument before its result goes into
                ' BuildSummary.
                Dim q1 As String = StringTable.GetResourceString(919623)
                Dim q2 As String = StringTable.GetResourceString(976910)
                Dim q3 As String = StringTable.GetResourceString(919697)
                Dim q4 As String = StringTable.GetResourceString(919728)
                Dim q5 As String = StringTable.GetResourceString(919759)
                Dim q6 As String = StringTable.GetResourceString(919786)
                Dim q7 As String = StringTable.GetResourceString(919819)

                Dim nw As String = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4 & StringTable.GetResourceString(39637) & q5 & StringTable.GetResourceString(39637) & q6 & StringTable.GetResourceString(39637) & q7

                ' Only the third argument carries text. The numbers 4, 1977 and 150 are used as
                ' they stand; branch 251 passes 5, 1867 and 150 in the same places.
                items(1) = panel.BuildSummary(4, 1977, panel.FormatList(nw, ""), 150)

                ' Slots 38, 39 and 292 get section headers with the same three resource ids in
                ' every branch.
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))

                ' Power is stored at slot 10 before alpha at slot 9. Their first text ids, 841709
                ' and 841731, come back later as list-item, list-option and combo-box texts, so
                ' all of those share one string with these inputs. Branch 251 passes 1029 here
                ' instead of 1130.
                items(10) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))


                ' Only q1 to q4 are refilled and joined. The q5 to q7 values left from the first
                ' list therefore never reach this nw.
                q1 = StringTable.GetResourceString(919854)
                q2 = StringTable.GetResourceString(919903)
                q3 = StringTable.GetResourceString(919942)
                q4 = StringTable.GetResourceString(919983)

                nw = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4

                ' The list box text is resource 841932 followed directly by nw, with no separator
                ' in between. Branch 251 builds this slot the same way with different q2 to q4
                ' ids.
                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & nw, 325)

                ' Every NGroup input passes text id 2701 and the number 1794. Slot 106 has no
                ' partner in the second set below.
                items(106) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                ' Slots 317 and 117 are repeated exactly as 320 and 321 after the second list box.
                ' The Ratio_Alloc and Percent inputs are repeated too, but their last number
                ' differs: 3283 here against 3285 at slot 322, and 3289 here against 3287 at slot
                ' 328. The N_GE3 input at slot 329 exists only in this first set.
                items(317) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                items(118) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                items(329) = panel.BuildRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' These four ids are the same ones branch 251 uses for its second list, so both
                ' branches show identical text there.
                q1 = StringTable.GetResourceString(920022)
                q2 = StringTable.GetResourceString(920090)
                q3 = StringTable.GetResourceString(920119)
                q4 = StringTable.GetResourceString(920148)

                nw = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4

                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & nw, 325)

                ' This second set reuses the first text id of each matching input above, so
                ' editing one of those resources changes both sets.
                items(320) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))

                ' Sub-headers 306, 307 and 308 each head their own group of inputs. Branch 251
                ' stores a section header at 306 and a label at 305 instead.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(917969))

                ' The two ratio inputs sit under sub-header 306 and pass consecutive numbers,
                ' 960/961 and 2074/2075.
                items(6) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(320407), 960, 2074)
                items(8) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 2075)


                items(307) = panel.AddSubHeader(StringTable.GetResourceString(918133))

                ' The first text id 869671 here is reused as the text of the list box at slot 326
                ' just below, and again as the default text of combo box 151 in the third panel.
                items(4) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 959, 2077)

                ' EndUpdate comes right before this single list box and BeginUpdate right after
                ' it. The pair stays balanced, so the calls that follow run in the same state as
                ' the ones before. Branch 251 brackets each of its two list boxes the same way.
                panel.EndUpdate()
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(976953), StringTable.GetResourceString(869671), 105)
                panel.BeginUpdate()

                items(308) = panel.AddSubHeader(StringTable.GetResourceString(900514))
                ' This COV input passes the same ids and numbers (900563, 89543, 962, 2079) as
                ' branch 251's slot 4, but this branch stores it at slot 112.
                items(112) = panel.BuildRangeInput(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2079)

                ' The second panel group takes a two-argument AddPanel, with no third flag as in
                ' the first call. It holds the options, list items, text box and buttons.
                panel.AddPanel(185, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 is the slot that receives AddTabStrip's result two lines later.
                ' Branch 251 pairs 144 the same way and branch 253 pairs 112, so change the number
                ' and the slot together.
                items(28) = panel.AddNumberedCheckBox(46)
                ' The tab strip is bracketed by EndUpdate and BeginUpdate in the same way as the
                ' list boxes.
                panel.EndUpdate()
                items(46) = panel.AddTabStrip()
                panel.BeginUpdate()

                ' Only this branch passes a PassFieldIndexes with FifthCode set to 110. The other
                ' two branches call the overload without it. The items array and the panel are
                ' passed along as well.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, New PanelBuilder.PassFieldIndexes() With {.FifthCode = 110}, items, panel)
                ' These five option calls come in the same order in every branch. The slots differ
                ' only for AddFirstCheckBox (223 in branch 253) and AddExtraOption (311 in branch
                ' 253).
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraOption()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFooterOption()
                ' SaveCursor records where the first column starts. Each later RestoreCursor
                ' returns to that point, and SetPosition then moves to the next column. This gives
                ' three columns of three, two and three list items. SetSize(60, 60) is not called
                ' again between the columns.
                panel.SaveCursor()
                panel.SetSize(60, 60)
                ' Every list item here passes 5, 3361, 2331 and three zeros. The list options in
                ' the third panel pass 2332 in the same place.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(343) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(922615), 5, 3361, 2331, 0, 0, 0)
                ' PushState(True) comes after the first column and is matched by PopState(True)
                ' after the last. That pair encloses both RestoreCursor/SetPosition moves.
                panel.PushState(True)
                panel.RestoreCursor()
                ' The second column starts at 196. The third starts at 360 with a different middle
                ' value (120 instead of 50).
                panel.SetPosition(196, 50, 60)
                items(344) = panel.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 120, 60)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                ' The text box and the section header above it pass the same ids and numbers (510,
                ' 0, 80) in all three branches.
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons also receives the items array and the panel. Its first number,
                ' 1979, sits next to the 1977 given to BuildSummary. Branch 251 passes 1866 here
                ' with 1867 in its summary.
                PanelBuilder.AddPlainButtons(1979, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' The third panel group holds the output options and the combo boxes.
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddOutputHeader()
                ' The same column pattern as the list items is used here, with seven options
                ' against the eight list items above. Five of the options reuse the list items'
                ' text ids; the last one, 846405, is new. Slot 345, the top of the array, is
                ' filled in the second column.
                panel.SaveCursor()
                panel.SetSize(60, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(922615), 5, 3361, 2332, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(200, 50, 60)
                items(345) = panel.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(365, 117, 60)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                ' This PopState closes the PushState from the first column of this group, so the
                ' section header that follows comes after both pairs are closed.
                panel.PopState(True)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                ' This second SaveCursor replaces the recorded position. The RestoreCursor further
                ' down therefore returns to the start of the combo-box area, not to the options.
                panel.SaveCursor()
                ' The combo boxes use a larger size, (115, 140), and form two columns of six.
                panel.SetSize(115, 140)
                ' Each combo box's second text id reuses an id shown elsewhere. For example,
                ' 842014, 842021 and 842028 here match the first text ids of the range inputs, and
                ' 841731 and 841709 match the alpha and power inputs.
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918181), StringTable.GetResourceString(846552))
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(202540))
                items(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' The second column starts at 325, the same first value branch 251 uses, but with
                ' 120 instead of 100 in the middle.
                panel.SetPosition(325, 120, 140)
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918241), StringTable.GetResourceString(918264))
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918299), StringTable.GetResourceString(918322))
                items(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))


            ' Branch 251 follows the same three-panel plan as 249. Slot numbers, list contents and
            ' some numbers differ, so a change to one branch is not carried over to the other.
            Case 251

                fileName = StringTable.GetResourceString(878039)

                ' The highest slot written below is items(342), giving 343 elements, 0 through
                ' 342.
                lastIndex = 342
                ReDim items(lastIndex)

                ' AddPanel receives 201 here, against 200 in branch 249.
                panel.AddPanel(201, 270, True)

                ' Six parts joined with five copies of separator 39637. BuildSummary then gets 5
                ' as its first number, where branch 249 passes 4 with seven parts.
                Dim q1 As String = StringTable.GetResourceString(948323)
                Dim q2 As String = StringTable.GetResourceString(948354)
                Dim q3 As String = StringTable.GetResourceString(976976)
                Dim q4 As String = StringTable.GetResourceString(977023)
                Dim q5 As String = StringTable.GetResourceString(977064)
                Dim q6 As String = StringTable.GetResourceString(965688)

                Dim nw As String = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4 & StringTable.GetResourceString(39637) & q5 & StringTable.GetResourceString(39637) & q6

                items(1) = panel.BuildSummary(5, 1867, panel.FormatList(nw, ""), 150)

                items(302) = panel.AddSectionHeader(StringTable.GetResourceString(977105))
                ' This list box sits under section header 302 and is placed ahead of the shared
                ' headers. Branch 249 has no such control.
                items(7) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(953649), StringTable.GetResourceString(878214), 180)

                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))

                ' Power goes to slot 9 and alpha to slot 8 here, one slot lower than in branch
                ' 249.
                items(9) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))

                q1 = StringTable.GetResourceString(919854)
                q2 = StringTable.GetResourceString(933600)
                q3 = StringTable.GetResourceString(933635)
                q4 = StringTable.GetResourceString(933672)

                nw = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4

                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & nw, 325)

                ' This NGroup input goes to slot 6, where branch 249 uses slot 106. In this branch
                ' slot 6 only holds it because the Ratio_GT1_RU input of branch 249 is absent.
                items(6) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                items(317) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                items(117) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                items(118) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                items(329) = panel.BuildRangeInput(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                q1 = StringTable.GetResourceString(920022)
                q2 = StringTable.GetResourceString(920090)
                q3 = StringTable.GetResourceString(920119)
                q4 = StringTable.GetResourceString(920148)

                nw = q1 & StringTable.GetResourceString(39637) & q2 & StringTable.GetResourceString(39637) & q3 & StringTable.GetResourceString(39637) & q4

                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & nw, 325)
                items(320) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.BuildRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                ' A single section header replaces the sub-headers of branch 249, and the ratio
                ' inputs below follow it directly.
                items(306) = panel.AddSectionHeader(StringTable.GetResourceString(230367))


                ' Each of the two Ratio_GT0 inputs is followed by its own list box. That list box
                ' reuses the input's first text id (953701, then 869671) and is bracketed by
                ' EndUpdate and BeginUpdate.
                items(2) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(953701), StringTable.GetResourceString(89550), 973, 2081)

                panel.EndUpdate()
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(977134), StringTable.GetResourceString(953701), 105)
                panel.BeginUpdate()

                items(3) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(871349), 974, 2080)

                panel.EndUpdate()
                items(327) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(977157), StringTable.GetResourceString(869671), 105)
                panel.BeginUpdate()

                ' A spacer of 10 and a label come before the COV header, which branch 249 does not
                ' have.
                items(40) = panel.BuildVertSpacer(10)
                items(305) = panel.AddLabel(StringTable.GetResourceString(900380))
                items(307) = panel.AddSectionHeader(StringTable.GetResourceString(900514))

                items(4) = panel.BuildRangeInput(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2079)

                ' The second panel group is sized 120 here, against 185 in branch 249.
                panel.AddPanel(120, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The number 144 matches the slot the tab strip result goes into below.
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddTabStrip()
                panel.BeginUpdate()

                ' This branch calls the overload without PassFieldIndexes.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraOption()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFooterOption()
                panel.SaveCursor()
                panel.SetSize(60, 60)
                ' The columns here hold three, three and two list items. Slot 46, which holds the
                ' tab strip in branch 249, is a list item in this branch.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                ' The second column starts at (196, 112) and the third at 417, both different from
                ' branch 249.
                panel.SetPosition(196, 112, 60)
                items(309) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(417, 120, 60)
                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                ' PopState closes the PushState from after the first column.
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(1866, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' In this third panel the options have no PushState/PopState pair. They are split
                ' into three columns of two, and SaveCursor is called once more before the combo
                ' boxes.
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddOutputHeader()
                panel.SaveCursor()
                panel.SetSize(60, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                panel.RestoreCursor()
                ' Columns start at 210 and then 390, with middle values 60 and 117.
                panel.SetPosition(210, 60, 60)
                items(311) = panel.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(390, 117, 60)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                ' This new SaveCursor replaces the one above, so RestoreCursor at the second combo
                ' column returns to the combo-box area.
                panel.SaveCursor()
                ' The combo boxes are sized (100, 140) here, against (115, 140) in branch 249. The
                ' first column has six and the second has five.
                panel.SetSize(100, 140)
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(977180))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(977209))
                items(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor()
                ' The second combo column starts at 325 with 100 in the middle.
                panel.SetPosition(325, 100, 140)
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953749), StringTable.GetResourceString(953772))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(953801))
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))

            ' Branch 253 builds a different layout. It has one summary string, an odds-ratio tool
            ' button, and a grid of 15 rows of four combo boxes each.
            Case 253

                fileName = StringTable.GetResourceString(878039)

                ' items(312), the check box in the middle of the grid, is the highest slot
                ' written, giving 313 elements.
                lastIndex = 312
                ReDim items(lastIndex)

                ' This branch uses the four-argument AddPanel overload, with -1 before the flag.
                panel.AddPanel(178, 270, -1, True)

                ' BuildSummary gets a single resource string through FormatList, with no join of
                ' parts.
                items(1) = panel.BuildSummary(4, 980, panel.FormatList(StringTable.GetResourceString(977238), ""), 160)
                ' The two labels pass the same 550, 0 and 1 and differ only in the second number,
                ' -3 against 17.
                items(117) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(128) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = panel.AddSectionHeader(StringTable.GetResourceString(177716))
                ' Both list boxes take width 200 and sit under section header 295.
                items(8) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(977329), StringTable.GetResourceString(841463), 200)
                items(2) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(977352), StringTable.GetResourceString(878214), 200)

                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))

                items(5) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(6) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))

                ' The CountAtLeast1Range input goes to slot 7, ahead of the tool button and the
                ' two ratio inputs.
                items(7) = panel.BuildRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(977373), StringTable.GetResourceString(977428), 309, 2087)
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                ' BuildToolButton takes only the enum value and no resource text.
                items(9) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' The two Ratio_GT0 inputs both pass 444 and differ in their last number, 2086
                ' against 2085. Slot 4 is filled before slot 3.
                items(4) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(977465), StringTable.GetResourceString(21503), 444, 2086)
                items(3) = panel.BuildRangeInput(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869940), StringTable.GetResourceString(867905), 444, 2085)

                ' The spacers around the title label get 7 and then -4. The negative value is
                ' passed as it stands.
                items(40) = panel.BuildVertSpacer(7)
                items(115) = panel.AddTitleLabel(StringTable.GetResourceString(977510))
                items(41) = panel.BuildVertSpacer(-4)
                items(303) = panel.AddSectionHeader(StringTable.GetResourceString(977621))

                ' These four left offsets place the grid columns. firstLeft is 80, secondLeft is
                ' 80 + 90 = 170, thirdLeft is 170 + 115 = 285, and fourthLeft is 285 + 115 = 400.
                ' With widths of 85, 110, 110 and 110, each column ends 5 short of the next one's
                ' start: 80 + 85 = 165 < 170, and 170 + 110 = 280 < 285. Changing a width past its
                ' step makes the columns overlap.
                Dim firstLeft As Integer = 80
                Dim secondLeft As Integer = firstLeft + 90
                Dim thirdLeft As Integer = secondLeft + 115
                Dim fourthLeft As Integer = thirdLeft + 115
                Dim secondWidth As Integer = 110
                Dim thirdWidth As Integer = 110
                Dim fourthWidth As Integer = 110
                Dim firstWidth As Integer = 85
                ' All four styles are 3. They are kept as separate variables so one column can be
                ' changed alone.
                Dim secondStyle As Integer = 3
                Dim thirdStyle As Integer = 3
                Dim fourthStyle As Integer = 3
                Dim firstStyle As Integer = 3

                ' Title 229 is placed at firstLeft and title 230 at 0. Both are outside the
                ' EndUpdate bracket that holds the four column titles, which use the same four
                ' offsets as the grid.
                items(229) = panel.AddTitleLabel(StringTable.GetResourceString(977658), firstLeft)
                items(230) = panel.AddTitleLabel(StringTable.GetResourceString(977679), 0)
                panel.EndUpdate()
                items(231) = panel.AddTitleLabel(StringTable.GetResourceString(977688), firstLeft)
                items(232) = panel.AddTitleLabel(StringTable.GetResourceString(977703), secondLeft)
                items(233) = panel.AddTitleLabel(StringTable.GetResourceString(977728), thirdLeft)
                items(234) = panel.AddTitleLabel(StringTable.GetResourceString(977753), fourthLeft)
                panel.BeginUpdate()

                ' Each grid row is a label at slot 271 + k followed by four combo boxes at slots
                ' 163 + 4k to 166 + 4k, for k from 0 to 14. For the last row, k = 14 gives label
                ' 285 and combo boxes 219 to 222. Only the four combo boxes are inside the
                ' EndUpdate/BeginUpdate pair.
                items(271) = panel.AddLabel(StringTable.GetResourceString(977778))
                panel.EndUpdate()
                ' Every combo box in the grid passes width, left and style from the variables
                ' above. The first text id of each column repeats across rows (for example 977897
                ' in column two), while the second id differs in every cell.
                items(163) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977783), StringTable.GetResourceString(977804), firstWidth, firstLeft, firstStyle)
                items(164) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(977918), secondWidth, secondLeft, secondStyle)
                items(165) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(977990), thirdWidth, thirdLeft, thirdStyle)
                items(166) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(978066), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(272) = panel.AddLabel(StringTable.GetResourceString(978115))
                panel.EndUpdate()
                ' In the fourth column the first text id changes from row to row (978039, 978311,
                ' 978583), while the other columns keep their ids.
                items(167) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977783), StringTable.GetResourceString(978120), firstWidth, firstLeft, firstStyle)
                items(168) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(978213), secondWidth, secondLeft, secondStyle)
                items(169) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(978262), thirdWidth, thirdLeft, thirdStyle)
                items(170) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978311), StringTable.GetResourceString(978338), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(273) = panel.AddLabel(StringTable.GetResourceString(978387))
                panel.EndUpdate()
                items(171) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977783), StringTable.GetResourceString(978392), firstWidth, firstLeft, firstStyle)
                items(172) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(978485), secondWidth, secondLeft, secondStyle)
                items(173) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(978534), thirdWidth, thirdLeft, thirdStyle)
                items(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978583), StringTable.GetResourceString(978610), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(274) = panel.AddLabel(StringTable.GetResourceString(978659))
                panel.EndUpdate()
                ' From this row on, the first column uses first text id 978664 instead of 977783.
                items(175) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(978685), firstWidth, firstLeft, firstStyle)
                items(176) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(978778), secondWidth, secondLeft, secondStyle)
                items(177) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(978827), thirdWidth, thirdLeft, thirdStyle)
                items(178) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(978876), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(275) = panel.AddLabel(StringTable.GetResourceString(978925))
                panel.EndUpdate()
                items(179) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(978930), firstWidth, firstLeft, firstStyle)
                items(180) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(979023), secondWidth, secondLeft, secondStyle)
                items(181) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(979072), thirdWidth, thirdLeft, thirdStyle)
                items(182) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(979121), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                ' Both halves go through FormatList with an empty second argument, and the two
                ' results are joined directly into the check box's fourth argument.
                Dim headerStart As String = panel.FormatList(StringTable.GetResourceString(979170), "")
                Dim headerEnd As String = panel.FormatList(StringTable.GetResourceString(979251), "")
                Dim headerText As String = headerStart & headerEnd
                ' This check box sits between the fifth and sixth grid rows. It takes slot 312,
                ' the top of the array, and passes 0 where the other check boxes pass 1.
                items(312) = panel.AddCheckBox(StringTable.GetResourceString(979334), 0, 3849, headerText)

                items(276) = panel.AddLabel(StringTable.GetResourceString(979377))
                panel.EndUpdate()
                items(183) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(979382), firstWidth, firstLeft, firstStyle)
                items(184) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(979475), secondWidth, secondLeft, secondStyle)
                items(185) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(979524), thirdWidth, thirdLeft, thirdStyle)
                items(186) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(979573), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(277) = panel.AddLabel(StringTable.GetResourceString(979622))
                panel.EndUpdate()
                items(187) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(979627), firstWidth, firstLeft, firstStyle)
                items(188) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(979720), secondWidth, secondLeft, secondStyle)
                items(189) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(979769), thirdWidth, thirdLeft, thirdStyle)
                items(190) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978311), StringTable.GetResourceString(979818), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(278) = panel.AddLabel(StringTable.GetResourceString(979867))
                panel.EndUpdate()
                items(191) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(979872), firstWidth, firstLeft, firstStyle)
                items(192) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(979965), secondWidth, secondLeft, secondStyle)
                items(193) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(980014), thirdWidth, thirdLeft, thirdStyle)
                items(194) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978583), StringTable.GetResourceString(980063), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(279) = panel.AddLabel(StringTable.GetResourceString(980112))
                panel.EndUpdate()
                items(195) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(980117), firstWidth, firstLeft, firstStyle)
                items(196) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(980210), secondWidth, secondLeft, secondStyle)
                items(197) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(980259), thirdWidth, thirdLeft, thirdStyle)
                items(198) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(980308), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                ' The last five row labels use lower resource ids (2681, 11591, 12507, 12900,
                ' 12968 and 9746), but they fill slots 280 to 285 in the same pattern.
                items(280) = panel.AddLabel(StringTable.GetResourceString(2681))
                panel.EndUpdate()
                items(199) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(980357), firstWidth, firstLeft, firstStyle)
                items(200) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(980452), secondWidth, secondLeft, secondStyle)
                items(201) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(980503), thirdWidth, thirdLeft, thirdStyle)
                items(202) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(980554), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(281) = panel.AddLabel(StringTable.GetResourceString(11591))
                panel.EndUpdate()
                items(203) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(980605), firstWidth, firstLeft, firstStyle)
                items(204) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(980700), secondWidth, secondLeft, secondStyle)
                items(205) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(980751), thirdWidth, thirdLeft, thirdStyle)
                items(206) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(980802), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(282) = panel.AddLabel(StringTable.GetResourceString(12507))
                panel.EndUpdate()
                items(207) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(980853), firstWidth, firstLeft, firstStyle)
                items(208) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(980948), secondWidth, secondLeft, secondStyle)
                items(209) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(980999), thirdWidth, thirdLeft, thirdStyle)
                items(210) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(981050), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(283) = panel.AddLabel(StringTable.GetResourceString(12900))
                panel.EndUpdate()
                items(211) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(981101), firstWidth, firstLeft, firstStyle)
                items(212) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(981196), secondWidth, secondLeft, secondStyle)
                items(213) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(981247), thirdWidth, thirdLeft, thirdStyle)
                items(214) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(981298), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(284) = panel.AddLabel(StringTable.GetResourceString(12968))
                panel.EndUpdate()
                items(215) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(981349), firstWidth, firstLeft, firstStyle)
                items(216) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(981444), secondWidth, secondLeft, secondStyle)
                items(217) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(981495), thirdWidth, thirdLeft, thirdStyle)
                items(218) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(981546), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                items(285) = panel.AddLabel(StringTable.GetResourceString(9746))
                panel.EndUpdate()
                items(219) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978664), StringTable.GetResourceString(981597), firstWidth, firstLeft, firstStyle)
                items(220) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977897), StringTable.GetResourceString(981692), secondWidth, secondLeft, secondStyle)
                items(221) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(977967), StringTable.GetResourceString(981743), thirdWidth, thirdLeft, thirdStyle)
                items(222) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(978039), StringTable.GetResourceString(981794), fourthWidth, fourthLeft, fourthStyle)
                panel.BeginUpdate()

                ' The second panel group has two check boxes here instead of one: slot 143 is
                ' added with the same 1 as slot 11.
                panel.AddPanel(130, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(143) = panel.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                ' 112 is paired with the slot of the tab strip that follows, as in the other
                ' branches.
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddTabStrip()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                items(223) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(311) = panel.AddExtraOption()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFooterOption()
                ' These six list items are added without SaveCursor or SetPosition, so they are
                ' not split into columns. Their second number varies: 5, 5, 1, 0, 5 and 5.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(981845), 1, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(981876), 0, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(981897), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' This branch calls AddSmallButtons with 981 and no section kind, next to the 980
                ' passed to BuildSummary, where the other branches call AddPlainButtons.
                PanelBuilder.AddSmallButtons(981, items, panel, 150)

                ' The third panel group starts with a two-argument AddPanel. SetSize changes the
                ' size from (120, 60) for the four options to (120, 140) for the five combo boxes.
                ' Neither set is split into columns.
                panel.AddPanel(120, 150)
                items(18) = panel.AddOutputHeader()
                panel.SetSize(120, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' This option passes 0 where the others pass 5, matching the 0 or 1 on some list
                ' items above.
                items(34) = panel.AddListOption(StringTable.GetResourceString(202540), 0, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(981932), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))
                panel.SetSize(120, 140)
                ' The combo boxes reuse the option text ids 841709, 841731 and 202540 as their
                ' default texts, in the same order as the options above.
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(981951), StringTable.GetResourceString(202540))
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                items(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))

        End Select
    End Sub


End Module
