' Builds one of five input forms, chosen by _ModuleIndex (69, 68, 67, 63 or 64), and returns its
' caption, slot count and slot array through ByRef parameters. Each case first sizes _FilterList
' from _FilterCount. It then makes a long, fixed sequence of calls on the shared
' PanelBuilder.PanelContext and stores each returned value in a numbered slot; the slot numbers
' are sparse and do not follow call order. Where each call lands depends on state held in the
' context, which AddPanel, SaveCursor/RestoreCursor, SaveLayout/RestoreLayout, SetSize/SetPosition
' and the EndUpdate/BeginUpdate pairs all change, so the order of calls is part of the result. All
' visible text comes from StringTable by numeric id, and an index that matches no case leaves
' every output as the caller passed it.
Imports Pass2023

''' <summary>
''' Holds the single routine FillSheet; because it is a Module, its member is shared and is called
''' without creating an instance.
''' </summary>
Module SheetFiller
    ''' <summary>
    ''' _ModuleIndex is passed ByRef but is only read. In a matched case, _Caption and _FilterCount
    ''' are overwritten, and _FilterList is replaced by ReDim without Preserve, so anything the
    ''' caller had stored in it is lost and every slot the case never assigns stays Nothing.
    ''' _InputBoxList is never reassigned here; every layout call in a case goes through it, in
    ''' order.
    ''' </summary>
    Public Sub FillSheet(ByRef _ModuleIndex As Integer, ByRef _Caption As String, ByRef _FilterCount As Integer, ByRef _FilterList() As String, ByRef _InputBoxList As PanelBuilder.PanelContext)


        ' Scratch strings for the three joined option lists in case 69. Each group reassigns them
        ' before joining, so only a value that a later group does not overwrite carries over into
        ' that group.
        Dim Filter6 As String
        Dim Filter7 As String
        Dim Filter8 As String
        Dim Filter9 As String
        ' PresList, TypeList, LineSet and Symbol are records whose fields are set just before they
        ' are handed to a PanelBuilder helper. PresList is used in case 69, TypeList and LineSet
        ' in case 68, and Symbol in case 67; cases 63 and 64 use none of them.
        Dim PresList As PanelBuilder.PassSectionWriter
        Dim TypeList As PanelBuilder.PassFieldIndexes
        ' FilterSet holds a joined or formatted list string and is reused several times within
        ' case 69. Criteria is assigned only in case 68.
        Dim FilterSet As String
        Dim Criteria As String
        Dim LineSet As PanelBuilder.PassSectionWriter
        Dim Symbol As PanelBuilder.PassSectionWriter
        ' There is no Case Else. An unmatched index skips every assignment, so the caller gets
        ' back its own caption, count and array, and _InputBoxList receives no calls at all.
        Select Case _ModuleIndex

            ' Case 69 makes three AddPanel calls and one AddLargeButtons call, and it writes the
            ' widest range of slots of any case, up to 450.
            Case 69
                _Caption = StringTable.GetResourceString(878039)
                ' The array bound equals _FilterCount, and the highest slot this case writes is
                ' 450 (the AddFourthCheckBox result), so the count must not drop below 450. ReDim
                ' _FilterList(450) yields 451 elements, indices 0 to 450, and index 0 is never
                ' written in this case.
                _FilterCount = 450
                ReDim _FilterList(_FilterCount)

                ' First panel of the case; unlike the later AddPanel calls here, it takes four
                ' arguments, including -2 and True.
                _InputBoxList.AddPanel(235, 310, -2, True)
                ' First option group: four resource strings that are joined below into one list.
                Filter6 = StringTable.GetResourceString(878116)
                Filter7 = StringTable.GetResourceString(878135)
                Filter8 = StringTable.GetResourceString(878150)
                Filter9 = StringTable.GetResourceString(878150)

                ' Joins the parts with the separator string from id 39637 placed between each
                ' pair. Parts A, B, C and D give A+sep+B+sep+C+sep+D: three separators, with none
                ' leading or trailing. Every join in this case uses the same separator id.
                FilterSet = Filter6 + StringTable.GetResourceString(39637) + Filter7 + StringTable.GetResourceString(39637) + Filter8 + StringTable.GetResourceString(39637) + Filter9

                ' The joined list goes through FormatList with an empty second argument before
                ' BuildSummary receives it. The later list controls that use FilterSet instead put
                ' the id 841932 string in front of it and skip FormatList.
                _FilterList(1) = _InputBoxList.BuildSummary(1, 1701, _InputBoxList.FormatList(FilterSet, ""), 230)

                ' Headings get slots of their own (292 to 303 in this case) alongside the control
                ' slots, so each heading call also leaves an entry in _FilterList.
                _FilterList(303) = _InputBoxList.AddHeading(StringTable.GetResourceString(177716))
                _FilterList(7) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878193), StringTable.GetResourceString(878214), 120)
                _FilterList(295) = _InputBoxList.AddHeading(StringTable.GetResourceString(247586))
                _FilterList(292) = _InputBoxList.AddHeading(StringTable.GetResourceString(841678))
                ' Each AddRangeInput call passes a kind from Enums._RangeType, a label id, a
                ' second text id and two numbers. The Power and Alpha inputs here use 1286/2747
                ' and 311/1029; in cases 68 and 67 the Alpha input ends in 3109 instead.
                _FilterList(9) = _InputBoxList.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                _FilterList(8) = _InputBoxList.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                _FilterList(293) = _InputBoxList.AddHeading(StringTable.GetResourceString(301357))

                ' Second option group: all four scratch strings are reassigned, so nothing from
                ' the first group reaches this join.
                Filter6 = StringTable.GetResourceString(878261)
                Filter7 = StringTable.GetResourceString(878310)
                Filter8 = StringTable.GetResourceString(878349)
                Filter9 = StringTable.GetResourceString(878390)

                FilterSet = Filter6 + StringTable.GetResourceString(39637) + Filter7 + StringTable.GetResourceString(39637) + Filter8 + StringTable.GetResourceString(39637) + Filter9

                ' The list text is the id 841932 string followed directly by the joined group,
                ' with no separator between them; the third group's list control uses the same
                ' prefix.
                _FilterList(400) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + FilterSet, 325)

                ' Three NGroup inputs share 1794 and the second text id 2701, and they differ only
                ' in label and final number (3282, 1064, 3284).
                _FilterList(406) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                _FilterList(417) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(878429), StringTable.GetResourceString(2701), 1794, 1064)
                _FilterList(397) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(878450), StringTable.GetResourceString(2701), 1794, 3284)
                ' The Ratio_Alloc kind with label id 842028 appears again for slot 422 with final
                ' number 3285. Likewise, the Percent input with label 878469 reappears for slot
                ' 428 with 3287, so the inputs under the two list controls mirror each other with
                ' different final numbers.
                _FilterList(398) = _InputBoxList.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                _FilterList(429) = _InputBoxList.AddRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                _FilterList(430) = _InputBoxList.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(878469), StringTable.GetResourceString(2696), 1877, 3289)

                ' The third option group has only three parts. Filter9 is not reassigned and is
                ' left out of the join, which therefore has two separators.
                Filter6 = StringTable.GetResourceString(878514)
                Filter7 = StringTable.GetResourceString(878533)
                Filter8 = StringTable.GetResourceString(878542)
                FilterSet = Filter6 + StringTable.GetResourceString(39637) + Filter7 + StringTable.GetResourceString(39637) + Filter8

                ' Built the same way as the second group's list control, passing 325, but with its
                ' own label id and stored in slot 401.
                _FilterList(401) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(872426), StringTable.GetResourceString(841932) + FilterSet, 325)


                _FilterList(422) = _InputBoxList.AddRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                _FilterList(428) = _InputBoxList.AddRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(878469), StringTable.GetResourceString(2696), 1877, 3287)

                ' ComboBox2 control passing 120, the same final number as the ListBox2 control in
                ' slot 7.
                _FilterList(10) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(878551), StringTable.GetResourceString(878572), 120)

                ' Sub-heading followed by two range inputs that share the second text id 21503 and
                ' the number 339; they differ in range kind and final number (2873, 2874).
                _FilterList(302) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(878639))

                _FilterList(4) = _InputBoxList.AddRangeInput(Enums._RangeType.G0_Accrual, StringTable.GetResourceString(878656), StringTable.GetResourceString(21503), 339, 2873)

                _FilterList(112) = _InputBoxList.AddRangeInput(Enums._RangeType.Times_FollowUpCR, StringTable.GetResourceString(878691), StringTable.GetResourceString(21503), 339, 2874)

                _FilterList(294) = _InputBoxList.AddHeading(StringTable.GetResourceString(234651))

                ' Tool button stored in slot 142, built from the enum value alone, with no text
                ' id.
                _FilterList(142) = _InputBoxList.BuildToolButton(Enums._ToolButton.Survival)

                ' Here FormatList is applied to a single resource string rather than to a joined
                ' set. The result is appended after the id 879247 string as the list text for slot
                ' 33, which is built without a final number.
                FilterSet = _InputBoxList.FormatList(StringTable.GetResourceString(878734), "")
                _FilterList(33) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(879224), StringTable.GetResourceString(879247) + FilterSet)
                _FilterList(115) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(879312), StringTable.GetResourceString(879333), 120)
                ' First save point of a two-block layout. Slots 100, 106, 2 and 3 are laid out
                ' after it, and the RestoreCursor that follows them comes before the second block
                ' (slots 101, 107, 54, 55, 35).
                _InputBoxList.SaveCursor()
                _FilterList(100) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(879378))
                ' In every case, EndUpdate and BeginUpdate calls alternate, with EndUpdate first,
                ' so each EndUpdate is matched by a BeginUpdate before the next EndUpdate and
                ' before the case ends. Here the second sub-heading is the only call between them;
                ' moving a call across either boundary changes which side of the pair it falls on.
                _InputBoxList.EndUpdate()
                _FilterList(106) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(879483))
                _InputBoxList.BeginUpdate()

                ' Both Prop01 inputs pass 346 and the final number 2867; the next pair (slots 54
                ' and 55) passes 2870, so the two inputs of each block share their final number.
                _FilterList(2) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(879637), StringTable.GetResourceString(89543), 346, 2867)
                _FilterList(3) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(879676), StringTable.GetResourceString(879719), 346, 2867)
                ' Returns to the point saved before slot 100, without a new SaveCursor, before the
                ' second block is laid out.
                _InputBoxList.RestoreCursor()
                _FilterList(101) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(879726))
                _InputBoxList.EndUpdate()
                _FilterList(107) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(879829))
                _InputBoxList.BeginUpdate()

                _FilterList(54) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(879981), StringTable.GetResourceString(880020), 346, 2870)
                _FilterList(55) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(880029), StringTable.GetResourceString(880072), 346, 2870)
                ' Only the HR_No1 input for slot 35 sits between this EndUpdate and the next
                ' BeginUpdate. It reuses the second text id 880020 from slot 54 but has its own
                ' range kind and final number, 2869.
                _InputBoxList.EndUpdate()
                _FilterList(35) = _InputBoxList.AddRangeInput(Enums._RangeType.HR_No1, StringTable.GetResourceString(880081), StringTable.GetResourceString(880020), 346, 2869)
                _InputBoxList.BeginUpdate()
                ' Second save point in this panel, taken right after BeginUpdate; the
                ' RestoreCursor before slot 103 is the first restore after it.
                _InputBoxList.SaveCursor()
                _FilterList(102) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(880146))
                _InputBoxList.EndUpdate()
                _FilterList(108) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(880247))
                _InputBoxList.BeginUpdate()
                ' The Prop_GE0_LT1 inputs pass 346 and 2868, and the later Prop_GT0_LE1 pair
                ' (slots 56, 57) passes 2871. The two blocks therefore differ in range kind and
                ' final number but share the second text id 89536.
                _FilterList(50) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(880362), StringTable.GetResourceString(89536), 346, 2868)
                _FilterList(51) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop_GE0_LT1, StringTable.GetResourceString(880401), StringTable.GetResourceString(89536), 346, 2868)
                _InputBoxList.EndUpdate()
                ' In these lower blocks, a label rather than a sub-heading sits between EndUpdate
                ' and BeginUpdate; slot 105 repeats this for the last block.
                _FilterList(104) = _InputBoxList.AddLabel(StringTable.GetResourceString(880444))
                _InputBoxList.BeginUpdate()
                _InputBoxList.RestoreCursor()
                _FilterList(103) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(880640))
                _InputBoxList.EndUpdate()
                _FilterList(109) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(880739))
                _InputBoxList.BeginUpdate()
                _FilterList(56) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop_GT0_LE1, StringTable.GetResourceString(880852), StringTable.GetResourceString(89536), 346, 2871)
                _FilterList(57) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop_GT0_LE1, StringTable.GetResourceString(880891), StringTable.GetResourceString(89536), 346, 2871)
                _InputBoxList.EndUpdate()
                _FilterList(105) = _InputBoxList.AddLabel(StringTable.GetResourceString(880934))
                _InputBoxList.BeginUpdate()
                ' Second panel, opened with two arguments (185, 60). Cases 63 and 64 open a panel
                ' with the same numbers and the same heading id 845779.
                _InputBoxList.AddPanel(185, 60)
                _FilterList(296) = _InputBoxList.AddHeading(StringTable.GetResourceString(845779))
                ' The checkbox with id 847154 is built with 1 and 1032 in all five cases. It is
                ' stored in slot 11 here and in cases 63 and 64, and in slot 30 in cases 68 and
                ' 67.
                _FilterList(11) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 46 equals the slot that the following AddLinkedCheckBox result is
                ' stored in. Every case keeps this match (46 in cases 69, 68 and 67, and 112 in
                ' cases 63 and 64), so if either the argument or that slot changes, the other
                ' should change with it.
                _FilterList(28) = _InputBoxList.AddNumberedCheckBox(46)
                _InputBoxList.EndUpdate()
                _FilterList(46) = _InputBoxList.AddLinkedCheckBox()
                _InputBoxList.BeginUpdate()
                ' In every case, the five ordinal checkbox calls run in the order First, Third,
                ' Fourth, Second, Fifth, not in numeric order; only the slots differ. Here the
                ' Fourth result goes to slot 450, the top of the array.
                _FilterList(5) = _InputBoxList.AddFirstCheckBox()
                _FilterList(90) = _InputBoxList.AddThirdCheckBox()
                _FilterList(450) = _InputBoxList.AddFourthCheckBox()
                _FilterList(47) = _InputBoxList.AddSecondCheckBox()
                _FilterList(300) = _InputBoxList.AddFifthCheckBox()
                ' SetSize is called before the list items. The items share 3361, 2331 and three
                ' trailing zeros, and only the label id and the second argument (5, 4 or 1) vary.
                _InputBoxList.SetSize(300, 60)
                _FilterList(20) = _InputBoxList.AddListItem(StringTable.GetResourceString(881130), 5, 3361, 2331, 0, 0, 0)
                _FilterList(31) = _InputBoxList.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                _FilterList(14) = _InputBoxList.AddListItem(StringTable.GetResourceString(881161), 4, 3361, 2331, 0, 0, 0)
                _FilterList(22) = _InputBoxList.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, 0, 0, 0)
                _FilterList(32) = _InputBoxList.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331, 0, 0, 0)
                _FilterList(29) = _InputBoxList.AddListItem(StringTable.GetResourceString(881273), 5, 3361, 2331, 0, 0, 0)
                _FilterList(301) = _InputBoxList.AddHeading(StringTable.GetResourceString(846160))
                ' The TextBox2 control with ids 846181/846192 and numbers 510, 0, 80 is built
                ' identically in all five cases. It is stored in slot 13 here and in cases 63 and
                ' 64, and in slot 32 in cases 68 and 67.
                _FilterList(13) = _InputBoxList.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Six caption fields are set on PresList before it is passed on; any field not set
                ' here keeps whatever value the record starts with.
                PresList.CaptionId32 = 120
                PresList.CaptionId31 = 121
                PresList.CaptionId15 = 73
                PresList.CaptionId16 = 74
                PresList.CaptionId29 = 75
                PresList.CaptionId30 = 76

                ' AddLargeButtons receives 1703, the record, the slot array, the context and 190.
                ' Because an array is passed as a reference, the helper can read or write slots of
                ' _FilterList directly, and any layout it adds falls between the second and third
                ' panels.
                PanelBuilder.AddLargeButtons(1703, PresList, _FilterList, _InputBoxList, 190)

                ' Third panel: a list header, one list option, then three runs of ComboBox2
                ' controls separated by cursor restores.
                _InputBoxList.AddPanel(170, 290)
                _FilterList(18) = _InputBoxList.AddListHeader()
                _InputBoxList.SetSize(60, 60)
                ' AddListOption passes 2332, where the AddListItem calls use 2331; its other
                ' numbers match theirs.
                _FilterList(21) = _InputBoxList.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                _FilterList(19) = _InputBoxList.AddHeading(StringTable.GetResourceString(846438))
                ' SaveCursor, SetSize(145, 140) and SaveLayout run before the first four combos
                ' (slots 151 to 154). RestoreCursor and RestoreLayout then run before the next
                ' seven, so those seven start from what was saved here.
                _InputBoxList.SaveCursor()
                _InputBoxList.SetSize(145, 140)
                _InputBoxList.SaveLayout()
                _FilterList(151) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881326), StringTable.GetResourceString(881355))
                _FilterList(152) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881402), StringTable.GetResourceString(881431))
                _FilterList(153) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881476), StringTable.GetResourceString(881505))
                _FilterList(154) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881546), StringTable.GetResourceString(881575))
                _InputBoxList.RestoreCursor()
                _InputBoxList.RestoreLayout()
                _FilterList(162) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881614), StringTable.GetResourceString(881643))
                _FilterList(163) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881688), StringTable.GetResourceString(881717))
                _FilterList(164) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881760), StringTable.GetResourceString(881789))
                _FilterList(165) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881828), StringTable.GetResourceString(881857))
                _FilterList(166) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881894), StringTable.GetResourceString(881919))
                _FilterList(155) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881946), StringTable.GetResourceString(881967))
                _FilterList(156) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(881994), StringTable.GetResourceString(882021))

                ' RestoreCursor is called again without a new SaveCursor. SetPosition then moves
                ' the last six combos to 335 with 60 and 140.
                _InputBoxList.RestoreCursor()

                _InputBoxList.SetPosition(335, 60, 140)


                ' The second text ids of this last run reuse ids seen earlier in this case (14668,
                ' 881258, 841731, 841709), the same ids used by the list items and range inputs.
                _FilterList(157) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(14668))
                _FilterList(167) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882073), StringTable.GetResourceString(881258))
                _FilterList(158) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(882118))
                _FilterList(159) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                _FilterList(160) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882154), StringTable.GetResourceString(882175))
                _FilterList(161) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            ' Case 68 uses 90 slots. The highest slots written are 90 and 89, by the Third and
            ' Fourth checkbox calls.
            Case 68
                _Caption = StringTable.GetResourceString(878039)
                _FilterCount = 90
                ReDim _FilterList(_FilterCount)

                ' Three-argument AddPanel ending in True; cases 67 and 63 open their first panel
                ' the same way, with different numbers.
                _InputBoxList.AddPanel(160, 270, True)
                ' BuildSummary here passes 0 as its first argument, where cases 69, 67, 63 and 64
                ' pass 1, and it ends with 110.
                _FilterList(2) = _InputBoxList.BuildSummary(0, 1635, _InputBoxList.FormatList(StringTable.GetResourceString(882186), ""), 110)
                ' Two labels at (460, -3) and (460, 17), 20 apart, are placed after a SaveCursor.
                ' RestoreCursor returns before the label at (240, 10), and a second RestoreCursor
                ' after the list control returns again without a new save.
                _InputBoxList.SaveCursor()
                _FilterList(36) = _InputBoxList.AddLabel(StringTable.GetResourceString(882207), 460, -3, 0, 1)
                _FilterList(39) = _InputBoxList.AddLabel(StringTable.GetResourceString(882260), 460, 17, 0, 1)
                _InputBoxList.RestoreCursor()
                _FilterList(13) = _InputBoxList.AddLabel(StringTable.GetResourceString(882293), 240, 10, 0, 220)

                ' Criteria holds the raw list text, which FormatList with an empty second argument
                ' turns into the content handed to BuildListControl.
                Criteria = StringTable.GetResourceString(882306)

                ' BuildListControl takes twelve arguments, among them 1916, 3383, 130 and 292; it
                ' is the only call of its kind in this method.
                _FilterList(1) = _InputBoxList.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(882377), 0, 1916, 3383, _InputBoxList.FormatList(Criteria, ""), 130, 292, 1, 0, 6, 0)
                _InputBoxList.RestoreCursor()

                _FilterList(37) = _InputBoxList.AddHeading(StringTable.GetResourceString(247586))
                _FilterList(3) = _InputBoxList.AddHeading(StringTable.GetResourceString(841678))
                ' Uses AddPowerInput, where cases 69 and 67 use AddRangeInput with the Power kind;
                ' the numbers 1286 and 2747 are the same in all three.
                _FilterList(4) = _InputBoxList.AddPowerInput(StringTable.GetResourceString(882402), StringTable.GetResourceString(841722), 1286, 2747)
                _FilterList(5) = _InputBoxList.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3109)
                _FilterList(6) = _InputBoxList.AddHeading(StringTable.GetResourceString(301357))
                _FilterList(7) = _InputBoxList.AddRangeInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(9089), 351, 3121)
                _FilterList(8) = _InputBoxList.AddHeading(StringTable.GetResourceString(882468))
                ' Under each heading in this case the inputs come in pairs (slots 10/9, 18/16,
                ' 14/11, 15/12). Each pair shares its range kind and first number (1631, 1631,
                ' 1633, 1634) and differs in label and final number, e.g. 3117 and 3118.
                _FilterList(10) = _InputBoxList.AddRangeInput(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(882551), StringTable.GetResourceString(882596), 1631, 3117)
                _FilterList(9) = _InputBoxList.AddRangeInput(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(882605), StringTable.GetResourceString(882648), 1631, 3118)

                _FilterList(33) = _InputBoxList.AddHeading(StringTable.GetResourceString(882657))
                _FilterList(18) = _InputBoxList.AddRangeInput(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(882724), StringTable.GetResourceString(882765), 1631, 3384)
                _FilterList(16) = _InputBoxList.AddRangeInput(Enums._RangeType.Corr_GT_P5, StringTable.GetResourceString(882774), StringTable.GetResourceString(882648), 1631, 3385)

                _FilterList(34) = _InputBoxList.AddHeading(StringTable.GetResourceString(882809))

                _FilterList(14) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0_LE1000, StringTable.GetResourceString(882902), StringTable.GetResourceString(2675), 1633, 3119)
                _FilterList(11) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0_LE1000, StringTable.GetResourceString(882943), StringTable.GetResourceString(2675), 1633, 3120)

                _FilterList(35) = _InputBoxList.AddHeading(StringTable.GetResourceString(882978))
                _FilterList(15) = _InputBoxList.AddRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(883039), StringTable.GetResourceString(21503), 1634, 3386)
                _FilterList(12) = _InputBoxList.AddRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(883080), StringTable.GetResourceString(21503), 1634, 3387)

                ' Second panel, opened with (60, 60) and no True.
                _InputBoxList.AddPanel(60, 60)
                _FilterList(38) = _InputBoxList.AddHeading(StringTable.GetResourceString(845779))
                _FilterList(30) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                _FilterList(28) = _InputBoxList.AddNumberedCheckBox(46)

                _InputBoxList.EndUpdate()
                _FilterList(46) = _InputBoxList.AddLinkedCheckBox()
                _InputBoxList.BeginUpdate()
                ' The three code fields are set just before ParseFieldValues, which gets the
                ' procedure type, the record, the slot array and the context. It runs after the
                ' linked checkbox and before the five ordinal checkbox calls, so anything it adds
                ' to the context lands between them.
                TypeList.FirstCode = 85
                TypeList.ThirdCode = 86
                TypeList.SixthCode = 87
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, TypeList, _FilterList, _InputBoxList)
                _FilterList(44) = _InputBoxList.AddFirstCheckBox()
                _FilterList(90) = _InputBoxList.AddThirdCheckBox()
                _FilterList(89) = _InputBoxList.AddFourthCheckBox()
                _FilterList(47) = _InputBoxList.AddSecondCheckBox()
                _FilterList(41) = _InputBoxList.AddFifthCheckBox()
                _FilterList(20) = _InputBoxList.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                _FilterList(27) = _InputBoxList.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                _FilterList(29) = _InputBoxList.AddListItem(StringTable.GetResourceString(883115), 5, 3361, 2331, 0, 0, 0)
                _FilterList(19) = _InputBoxList.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                _FilterList(22) = _InputBoxList.AddListItem(StringTable.GetResourceString(883129), 5, 3361, 2331, 0, 0, 0)
                _FilterList(42) = _InputBoxList.AddHeading(StringTable.GetResourceString(846160))
                _FilterList(32) = _InputBoxList.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Twelve caption fields are set on LineSet. Case 67 sets the same twelve fields
                ' with the same values on Symbol and adds CaptionId23 = 84.
                LineSet.CaptionId14 = 31
                LineSet.CaptionId10 = 66
                LineSet.CaptionId11 = 67
                LineSet.CaptionId15 = 68
                LineSet.CaptionId16 = 69
                LineSet.CaptionId27 = 73
                LineSet.CaptionId28 = 74
                LineSet.CaptionId29 = 75
                LineSet.CaptionId30 = 76
                LineSet.CaptionId12 = 77
                LineSet.CaptionId13 = 78
                LineSet.CaptionId22 = 79
                ' AddSmallButtons gets 1641 and 150 here, and 1630 and 170 in case 67; like the
                ' other helpers, it receives _FilterList itself.
                PanelBuilder.AddSmallButtons(1641, LineSet, _FilterList, _InputBoxList, 150)

                ' Third panel. Its combos use BuildLinkedControl with a shared final 1132 and a
                ' distinct fourth number per control, where case 69 uses plain BuildControl.
                _InputBoxList.AddPanel(170, 170, True)
                _FilterList(45) = _InputBoxList.AddListHeader()
                _InputBoxList.SetSize(90, 60)
                _FilterList(21) = _InputBoxList.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                _FilterList(48) = _InputBoxList.AddHeading(StringTable.GetResourceString(846438))
                _InputBoxList.SaveCursor()
                ' SetSize(78, 140) after the save point applies to the first seven linked combos;
                ' RestoreCursor then returns before the second run.
                _InputBoxList.SetSize(78, 140)
                _FilterList(50) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(883140), 1640, 1132)
                _FilterList(51) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883157), StringTable.GetResourceString(883168), 1636, 1132)
                _FilterList(52) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883177), StringTable.GetResourceString(883188), 1637, 1132)
                _FilterList(53) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883197), StringTable.GetResourceString(883204), 1638, 1132)
                _FilterList(54) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883209), StringTable.GetResourceString(883216), 1917, 1132)
                _FilterList(55) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883221), StringTable.GetResourceString(883228), 1639, 1132)
                _FilterList(56) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883233), StringTable.GetResourceString(322551), 1918, 1132)

                _InputBoxList.RestoreCursor()

                ' SetPosition moves the last six combos to 310, where case 69 uses 335 and case 67
                ' uses 340.
                _InputBoxList.SetPosition(310, 60, 140)
                _FilterList(57) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(302891), 1915, 1132)
                _FilterList(58) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                _FilterList(59) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882175), StringTable.GetResourceString(180515), 396, 1132)
                _FilterList(60) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                _FilterList(61) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883245), StringTable.GetResourceString(883252), 1919, 1132)
                _FilterList(62) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883257), StringTable.GetResourceString(883264), 1920, 1132)

            ' Case 67 uses 90 slots, and slot 90 (from AddThirdCheckBox) is the highest written.
            Case 67
                _Caption = StringTable.GetResourceString(878039)
                _FilterCount = 90
                ReDim _FilterList(_FilterCount)


                _InputBoxList.AddPanel(210, 270, True)
                ' BuildSummary with no final number, unlike cases 69 and 68.
                _FilterList(2) = _InputBoxList.BuildSummary(1, 1620, _InputBoxList.FormatList(StringTable.GetResourceString(883269), ""))

                _FilterList(18) = _InputBoxList.AddHeading(StringTable.GetResourceString(177716))
                _FilterList(16) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(883302), StringTable.GetResourceString(883325), 120)
                _FilterList(37) = _InputBoxList.AddHeading(StringTable.GetResourceString(247586))
                _FilterList(3) = _InputBoxList.AddHeading(StringTable.GetResourceString(841678))
                _FilterList(4) = _InputBoxList.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                _FilterList(5) = _InputBoxList.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 3109)
                _FilterList(6) = _InputBoxList.AddHeading(StringTable.GetResourceString(301357))
                _FilterList(7) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(883349), StringTable.GetResourceString(883410), 351, 3110)
                _FilterList(8) = _InputBoxList.AddHeading(StringTable.GetResourceString(824698))
                _FilterList(9) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(883435), StringTable.GetResourceString(883492), 1621, 3111)

                ' A label followed by two radio buttons built between EndUpdate and BeginUpdate.
                ' Both pass 3115; the first passes 1 and 245, the second passes 0 and 325, and
                ' each has its own extra text id.
                _FilterList(33) = _InputBoxList.AddLabel(StringTable.GetResourceString(883543))
                _InputBoxList.EndUpdate()
                _FilterList(34) = _InputBoxList.AddRadioButton(StringTable.GetResourceString(883578), 1, 3115, StringTable.GetResourceString(883635), 245)
                _FilterList(35) = _InputBoxList.AddRadioButton(StringTable.GetResourceString(883646), 0, 3115, StringTable.GetResourceString(883705), 325)
                _InputBoxList.BeginUpdate()

                ' Only the Unbounded input for slot 12 sits between this EndUpdate and the next
                ' BeginUpdate; the DoseSet input before it and the GT1 input after it are on the
                ' other side of the pair.
                _FilterList(11) = _InputBoxList.AddRangeInput(Enums._RangeType.DoseSet, StringTable.GetResourceString(883716), StringTable.GetResourceString(315949), 1622, 3112)
                _InputBoxList.EndUpdate()
                _FilterList(12) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(883761), StringTable.GetResourceString(315979), 1629, 3116)
                _InputBoxList.BeginUpdate()

                _FilterList(14) = _InputBoxList.AddRangeInput(Enums._RangeType.GT1, StringTable.GetResourceString(883776), StringTable.GetResourceString(883823), 1623, 3113)

                ' Second panel, opened with (90, 60). It holds two plain checkboxes: the 847154
                ' one and a second that passes 1449 in place of 1032.
                _InputBoxList.AddPanel(90, 60)
                _FilterList(38) = _InputBoxList.AddHeading(StringTable.GetResourceString(845779))
                _FilterList(30) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                _FilterList(48) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)

                _FilterList(28) = _InputBoxList.AddNumberedCheckBox(46)
                _InputBoxList.EndUpdate()
                _FilterList(46) = _InputBoxList.AddLinkedCheckBox()
                _InputBoxList.BeginUpdate()

                _FilterList(44) = _InputBoxList.AddFirstCheckBox()
                _FilterList(90) = _InputBoxList.AddThirdCheckBox()
                _FilterList(89) = _InputBoxList.AddFourthCheckBox()
                _FilterList(47) = _InputBoxList.AddSecondCheckBox()
                _FilterList(41) = _InputBoxList.AddFifthCheckBox()

                _FilterList(20) = _InputBoxList.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                _FilterList(22) = _InputBoxList.AddListItem(StringTable.GetResourceString(883871), 5, 3361, 2331, 0, 0, 0)
                _FilterList(42) = _InputBoxList.AddHeading(StringTable.GetResourceString(846160))
                _FilterList(32) = _InputBoxList.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Symbol gets the same caption values as LineSet in case 68, plus CaptionId23 =
                ' 84. Each assignment sets a different field, so the order of these assignments
                ' does not matter.
                Symbol.CaptionId14 = 31
                Symbol.CaptionId10 = 66
                Symbol.CaptionId11 = 67
                Symbol.CaptionId15 = 68
                Symbol.CaptionId16 = 69

                Symbol.CaptionId27 = 73
                Symbol.CaptionId28 = 74
                Symbol.CaptionId29 = 75
                Symbol.CaptionId30 = 76
                Symbol.CaptionId12 = 77
                Symbol.CaptionId13 = 78
                Symbol.CaptionId22 = 79
                Symbol.CaptionId23 = 84
                PanelBuilder.AddSmallButtons(1630, Symbol, _FilterList, _InputBoxList, 170)

                ' Third panel: one list header and option, then four ComboBox2 controls under
                ' SetSize(135, 140) and three more after RestoreCursor and SetPosition(340, 125,
                ' 140).
                _InputBoxList.AddPanel(170, 170)
                _FilterList(62) = _InputBoxList.AddListHeader()
                _InputBoxList.SetSize(90, 60)
                _FilterList(21) = _InputBoxList.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                _FilterList(63) = _InputBoxList.AddHeading(StringTable.GetResourceString(846438))
                _InputBoxList.SaveCursor()
                _InputBoxList.SetSize(135, 140)
                _FilterList(50) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883894), StringTable.GetResourceString(846552))
                _FilterList(53) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883927), StringTable.GetResourceString(883948))
                _FilterList(52) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883989), StringTable.GetResourceString(883761))
                _FilterList(54) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                _InputBoxList.RestoreCursor()
                _InputBoxList.SetPosition(340, 125, 140)
                _FilterList(55) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884020), StringTable.GetResourceString(882175))
                _FilterList(56) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                _FilterList(51) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884047), StringTable.GetResourceString(884074))

            ' Case 63 uses 364 slots; the checkbox at slot 364, built near the end, is the highest
            ' index written. As in every case, slot 0 stays Nothing.
            Case 63
                _Caption = StringTable.GetResourceString(884113)
                _FilterCount = 364
                ReDim _FilterList(_FilterCount)


                _InputBoxList.AddPanel(159, 270, True)
                ' This BuildSummary takes four arguments, with 2804 inserted before the formatted
                ' list; case 64 repeats it with the same ids.
                _FilterList(1) = _InputBoxList.BuildSummary(1, 1330, 2804, _InputBoxList.FormatList(StringTable.GetResourceString(884230), ""))
                _FilterList(307) = _InputBoxList.AddHeading(StringTable.GetResourceString(884265))

                _FilterList(163) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884288), StringTable.GetResourceString(841615), 120)


                ' BuildLinkedControl with six arguments (3347, 2371, then 120); case 64 repeats it
                ' unchanged.
                _FilterList(39) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                _FilterList(334) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884315), StringTable.GetResourceString(884344), 120)
                _FilterList(292) = _InputBoxList.AddHeading(StringTable.GetResourceString(884383))
                ' SaveCursor and SaveLayout come before two combos that each pass 200.
                ' RestoreCursor and RestoreLayout follow them, so the combo at slot 8 is laid out
                ' from the state saved here; case 64 has the same four calls.
                _InputBoxList.SaveCursor()
                _InputBoxList.SaveLayout()
                _FilterList(337) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884404), StringTable.GetResourceString(884473), 200)
                _FilterList(338) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884516), StringTable.GetResourceString(884583), 200)
                _InputBoxList.RestoreCursor()
                _InputBoxList.RestoreLayout()

                _FilterList(8) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884626), StringTable.GetResourceString(884695), 200)
                _FilterList(9) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0, StringTable.GetResourceString(884740), StringTable.GetResourceString(2681), 1346, 2811)
                _FilterList(293) = _InputBoxList.AddHeading(StringTable.GetResourceString(301357))
                _FilterList(6) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup_Small, StringTable.GetResourceString(882435), StringTable.GetResourceString(2678), 1332, 2808)
                ' A vertical spacer of 20 comes before a label whose position argument is BaseTop
                ' + 30, read from the context when the call is made; if BaseTop is 100 at that
                ' moment, the label gets 130.
                _FilterList(40) = _InputBoxList.BuildVertSpacer(20)

                _FilterList(350) = _InputBoxList.AddLabel(StringTable.GetResourceString(884763), _InputBoxList.BaseTop + 30)
                ' Second panel, opened with (250, 270, True); case 64 raises the first number to
                ' 270.
                _InputBoxList.AddPanel(250, 270, True)
                _FilterList(294) = _InputBoxList.AddHeading(StringTable.GetResourceString(884959))

                _FilterList(325) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(885046), StringTable.GetResourceString(885069))

                ' The save point is taken after the List_42 control. Slots 324, 327 and 328 are
                ' laid out from it, and RestoreCursor returns before slot 326 and the controls
                ' that follow.
                _InputBoxList.SaveCursor()

                _FilterList(324) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(885223))
                _FilterList(327) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(885342), StringTable.GetResourceString(2675), 1340, 2813)
                _FilterList(328) = _InputBoxList.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(885403), StringTable.GetResourceString(89529), 1341, 2814)
                _InputBoxList.RestoreCursor()
                _FilterList(326) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(885464))
                _FilterList(2) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(885583), StringTable.GetResourceString(885626))
                _FilterList(161) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(885675), StringTable.GetResourceString(2675), 1340, 2816)
                _FilterList(323) = _InputBoxList.AddRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(885718), StringTable.GetResourceString(25124), 1332, 2817)

                _FilterList(332) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(885779), StringTable.GetResourceString(885802), 150)
                _FilterList(333) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(885877))

                _FilterList(4) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(885968), StringTable.GetResourceString(886011))
                _FilterList(3) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(886068), StringTable.GetResourceString(89529), 1340, 2820)


                _FilterList(305) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(886119))
                _FilterList(306) = _InputBoxList.AddLabel(StringTable.GetResourceString(842840))
                _InputBoxList.EndUpdate()
                _FilterList(321) = _InputBoxList.AddLabel(StringTable.GetResourceString(842861), 122)
                _InputBoxList.BeginUpdate()

                ' Four rows follow one pattern: a ListBox2 control passing 65, 8, 40, then,
                ' between EndUpdate and BeginUpdate, an Unbounded range input with empty text and
                ' 205, 8, 116. All four inputs pass 2822; the first passes 1341 and 89529, and the
                ' other three pass 1347 and 21503.
                _FilterList(168) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(886232), StringTable.GetResourceString(843105), 65, 8, 40)
                _InputBoxList.EndUpdate()
                _FilterList(162) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(89529), 1341, 2822, "", 205, 8, 116)
                _InputBoxList.BeginUpdate()
                _FilterList(169) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(886255), StringTable.GetResourceString(843230), 65, 8, 40)
                _InputBoxList.EndUpdate()
                _FilterList(164) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 1347, 2822, "", 205, 8, 116)
                _InputBoxList.BeginUpdate()
                _FilterList(170) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(886276), StringTable.GetResourceString(843355), 65, 8, 40)
                _InputBoxList.EndUpdate()
                _FilterList(165) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 1347, 2822, "", 205, 8, 116)
                _InputBoxList.BeginUpdate()
                _FilterList(171) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(886297), StringTable.GetResourceString(886318), 65, 8, 40)
                _InputBoxList.EndUpdate()
                _FilterList(166) = _InputBoxList.AddRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 1347, 2822, "", 205, 8, 116)
                _InputBoxList.BeginUpdate()
                ' Third panel, opened with (205, 270).
                _InputBoxList.AddPanel(205, 270)
                _FilterList(303) = _InputBoxList.AddHeading(StringTable.GetResourceString(886422))
                ' All seven checkboxes pass 2823. Three are placed first; two follow after a
                ' RestoreCursor, passing 210; and two more follow after a second RestoreCursor,
                ' passing 420, so the groups step by 210. Only the first two pass 1 and the rest
                ' pass 0. PushState(True) and PopState(True) enclose the second and third groups.
                _InputBoxList.SaveCursor()

                _FilterList(46) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886433), 1, 2823)
                _FilterList(175) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886464), 1, 2823)
                _FilterList(176) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886475), 0, 2823)
                _InputBoxList.PushState(True)
                _InputBoxList.RestoreCursor()
                _FilterList(177) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886508), 0, 2823, 210)
                _FilterList(344) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886527), 0, 2823, 210)
                _InputBoxList.RestoreCursor()
                _FilterList(345) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886568), 0, 2823, 420)
                _FilterList(346) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(886577), 0, 2823, 420)
                _InputBoxList.PopState(True)


                _FilterList(347) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(886608))
                _FilterList(329) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(886655), StringTable.GetResourceString(886678), 170)
                ' Both range inputs compute their last two arguments from the context at call
                ' time, as BaseTop + 10 and OffsetBase - 10. With BaseTop 40 and OffsetBase 25
                ' they would get 50 and 15. The second input sits between EndUpdate and
                ' BeginUpdate.
                _FilterList(330) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0, StringTable.GetResourceString(886763), StringTable.GetResourceString(886790), 1336, 2825, "", 0, _InputBoxList.BaseTop + 10, _InputBoxList.OffsetBase - 10)
                _InputBoxList.EndUpdate()
                _FilterList(331) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(886797), StringTable.GetResourceString(886842), 1337, 2826, "", 0, _InputBoxList.BaseTop + 10, _InputBoxList.OffsetBase - 10)
                _InputBoxList.BeginUpdate()
                _FilterList(348) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(886855))

                ' Three combos pass 80 with the next argument 0, 175 and 310 and final numbers 30,
                ' 30 and 40. The first comes before EndUpdate and the other two after it. Slots
                ' 341 and 343 below repeat the 0 and 175 values.
                _FilterList(339) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886910), StringTable.GetResourceString(886937), 80, 0, 30)
                _InputBoxList.EndUpdate()
                _FilterList(340) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886942), StringTable.GetResourceString(886965), 80, 175, 30)
                _FilterList(342) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886970), StringTable.GetResourceString(886993), 80, 310, 40)
                _InputBoxList.BeginUpdate()
                _FilterList(349) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(887002))
                _FilterList(341) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887027), StringTable.GetResourceString(842028), 80, 0, 30)
                _InputBoxList.EndUpdate()
                _FilterList(343) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887056), StringTable.GetResourceString(887079), 80, 175, 30)
                _InputBoxList.BeginUpdate()
                ' Fourth panel, opened with (250, 100), holding one heading and one ComboBox2;
                ' case 64 repeats it.
                _InputBoxList.AddPanel(250, 100)
                _FilterList(295) = _InputBoxList.AddHeading(StringTable.GetResourceString(845362))
                _FilterList(45) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887084), StringTable.GetResourceString(887111))
                ' Fifth panel, opened with (185, 60), the same numbers as case 69's second panel.
                _InputBoxList.AddPanel(185, 60)
                _FilterList(296) = _InputBoxList.AddHeading(StringTable.GetResourceString(845779))
                _FilterList(11) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 887184 checkbox passes 0 here and 1 in case 64. The 887247 checkbox that
                ' follows passes BaseTop + 20, evaluated when the call is made.
                _FilterList(173) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887184), 0, 1032)
                _FilterList(351) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887247), 1, 1032, _InputBoxList.BaseTop + 20)
                ' The argument 112 matches the slot of the next AddLinkedCheckBox result, as in
                ' case 64.
                _FilterList(28) = _InputBoxList.AddNumberedCheckBox(112)
                _InputBoxList.EndUpdate()
                _FilterList(112) = _InputBoxList.AddLinkedCheckBox()
                _InputBoxList.BeginUpdate()

                _FilterList(179) = _InputBoxList.AddFirstCheckBox()
                _FilterList(90) = _InputBoxList.AddThirdCheckBox()

                _FilterList(362) = _InputBoxList.AddFourthCheckBox()
                _FilterList(47) = _InputBoxList.AddSecondCheckBox()

                _FilterList(300) = _InputBoxList.AddFifthCheckBox()

                ' SetSize(255, 60) before the list items; case 64 passes 190 and case 69 passes
                ' 300.
                _InputBoxList.SetSize(255, 60)
                _FilterList(336) = _InputBoxList.AddListItem(StringTable.GetResourceString(887298), 5, 3361, 2331, 0, 0, 0)
                _FilterList(22) = _InputBoxList.AddListItem(StringTable.GetResourceString(887353), 5, 3361, 2331, 0, 0, 0)
                _FilterList(335) = _InputBoxList.AddListItem(StringTable.GetResourceString(887436), 5, 3361, 2331, 0, 0, 0)
                _FilterList(20) = _InputBoxList.AddListItem(StringTable.GetResourceString(886797), 5, 3361, 2331, 0, 0, 0)
                _FilterList(301) = _InputBoxList.AddHeading(StringTable.GetResourceString(846160))
                _FilterList(13) = _InputBoxList.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Sixth panel, opened with (170, 330); case 64 uses (170, 200).
                _InputBoxList.AddPanel(170, 330)
                _FilterList(298) = _InputBoxList.AddHeading(StringTable.GetResourceString(87639))
                ' The save point is taken before a checkbox, the plot button and a second checkbox
                ' passing 166, the last of these between EndUpdate and BeginUpdate. RestoreCursor
                ' then returns here before the next row.
                _InputBoxList.SaveCursor()
                _FilterList(12) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887441), 1, 1033)
                _FilterList(17) = _InputBoxList.BuildPlotButton()
                _InputBoxList.EndUpdate()
                _FilterList(25) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                _InputBoxList.BeginUpdate()
                _InputBoxList.RestoreCursor()
                ' BoxLeft is declared inside this Case block, so its scope ends with the case, and
                ' case 64 can declare its own. With 300, the three controls below get 320, 343 and
                ' 449.
                Dim BoxLeft As Integer = 300

                _FilterList(178) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887462), 1, 1033, BoxLeft + 20)
                _FilterList(363) = _InputBoxList.BuildHistogramButton(BoxLeft + 43)
                _InputBoxList.EndUpdate()
                _FilterList(364) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, BoxLeft + 149)
                _InputBoxList.BeginUpdate()
                _FilterList(290) = _InputBoxList.AddHeading(StringTable.GetResourceString(313433))

                _FilterList(15) = _InputBoxList.AddLabel(StringTable.GetResourceString(887493))
                _InputBoxList.EndUpdate()
                ' The label's position is BaseTop + OffsetBase - 3 at call time; with BaseTop 200
                ' and OffsetBase 20, it would be 217.
                _FilterList(27) = _InputBoxList.AddLabel(StringTable.GetResourceString(887542), _InputBoxList.BaseTop + _InputBoxList.OffsetBase - 3)
                _InputBoxList.BeginUpdate()
                ' Two ListBox2 controls built without a final number, followed by the list header
                ' and option that come before the last heading.
                _FilterList(23) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(887585), StringTable.GetResourceString(887608))
                _FilterList(24) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(887661), StringTable.GetResourceString(887684))
                _FilterList(18) = _InputBoxList.AddListHeader()
                _InputBoxList.SetSize(90, 60)
                _FilterList(21) = _InputBoxList.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                _FilterList(19) = _InputBoxList.AddHeading(StringTable.GetResourceString(846438))
                ' Six ComboBox2 controls follow the save point under SetSize(195, 120). After
                ' RestoreCursor, SetPosition(350, 167, 115) places the remaining six.
                _InputBoxList.SaveCursor()
                _InputBoxList.SetSize(195, 120)
                _FilterList(150) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                _FilterList(156) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887719), StringTable.GetResourceString(202540))
                _FilterList(154) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887742), StringTable.GetResourceString(887783))
                _FilterList(155) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887846), StringTable.GetResourceString(884473))
                _FilterList(358) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887891), StringTable.GetResourceString(884583))
                _FilterList(352) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887936), StringTable.GetResourceString(885675))
                _InputBoxList.RestoreCursor()
                _InputBoxList.SetPosition(350, 167, 115)
                _FilterList(353) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887961), StringTable.GetResourceString(886068))
                _FilterList(354) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887986), StringTable.GetResourceString(886763))
                _FilterList(357) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888009), StringTable.GetResourceString(886797))
                _FilterList(157) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888052), StringTable.GetResourceString(888093))
                _FilterList(355) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888138), StringTable.GetResourceString(888175))
                _FilterList(356) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888216), StringTable.GetResourceString(888257))
            ' Case 64 also uses 364 slots but has its own caption id, 888308. Its first panel
            ' repeats case 63's except for the label at slot 350, so a change to one should be
            ' checked against the other.
            Case 64

                _Caption = StringTable.GetResourceString(888308)
                _FilterCount = 364
                ReDim _FilterList(_FilterCount)


                _InputBoxList.AddPanel(159, 270, True)
                _FilterList(1) = _InputBoxList.BuildSummary(1, 1330, 2804, _InputBoxList.FormatList(StringTable.GetResourceString(884230), ""))
                _FilterList(307) = _InputBoxList.AddHeading(StringTable.GetResourceString(884265))

                _FilterList(163) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884288), StringTable.GetResourceString(841615), 120)


                _FilterList(39) = _InputBoxList.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)

                _FilterList(334) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884315), StringTable.GetResourceString(884344), 120)
                _FilterList(292) = _InputBoxList.AddHeading(StringTable.GetResourceString(884383))
                _InputBoxList.SaveCursor()
                _InputBoxList.SaveLayout()
                _FilterList(337) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884404), StringTable.GetResourceString(884473), 200)
                _FilterList(338) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884516), StringTable.GetResourceString(884583), 200)
                _InputBoxList.RestoreCursor()
                _InputBoxList.RestoreLayout()
                _FilterList(8) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(884626), StringTable.GetResourceString(884695), 200)
                _FilterList(9) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0, StringTable.GetResourceString(884740), StringTable.GetResourceString(2681), 1346, 2811)
                _FilterList(293) = _InputBoxList.AddHeading(StringTable.GetResourceString(301357))
                _FilterList(6) = _InputBoxList.AddRangeInput(Enums._RangeType.NGroup_Small, StringTable.GetResourceString(882435), StringTable.GetResourceString(2678), 1332, 2808)
                _FilterList(40) = _InputBoxList.BuildVertSpacer(20)

                _FilterList(350) = _InputBoxList.AddLabel(StringTable.GetResourceString(888425), _InputBoxList.BaseTop + 30)

                ' The second panel differs from case 63's: it opens with (270, 270, True), the
                ' List_42 control passes 230, and only StdDevRange inputs (slots 328, 162, 164)
                ' and one N_GE2 input follow.
                _InputBoxList.AddPanel(270, 270, True)
                _FilterList(294) = _InputBoxList.AddHeading(StringTable.GetResourceString(884959))

                _FilterList(325) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(888609), StringTable.GetResourceString(888632), 230)

                _InputBoxList.SaveCursor()
                _FilterList(324) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(888759))

                _FilterList(328) = _InputBoxList.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(885403), StringTable.GetResourceString(89529), 1341, 2814)

                _InputBoxList.RestoreCursor()
                _FilterList(326) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(888830))
                _FilterList(162) = _InputBoxList.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(888980), StringTable.GetResourceString(89529), 1341, 2833)
                _FilterList(323) = _InputBoxList.AddRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(885718), StringTable.GetResourceString(25124), 1332, 2834)
                _FilterList(333) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(889067))
                _FilterList(164) = _InputBoxList.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(889134), StringTable.GetResourceString(889203), 1341, 2835)
                ' The heading for slot 303 sits in this panel instead of opening a panel of its
                ' own as in case 63. SetWidth(200) is called before its three checkboxes and again
                ' before slot 329.
                _FilterList(303) = _InputBoxList.AddHeading(StringTable.GetResourceString(886422))
                _InputBoxList.SetWidth(200)
                ' Each of these checkboxes passes 1 and its own final number (2836, 2837, 2838).
                ' In case 63, the same slots all pass 2823 and slot 176 passes 0.
                _FilterList(46) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(247314), 1, 2836)
                _FilterList(175) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(323506), 1, 2837)
                _FilterList(176) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(889212), 1, 2838)
                _FilterList(352) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(889263), StringTable.GetResourceString(889286), 130)
                _FilterList(347) = _InputBoxList.AddSubHeading(StringTable.GetResourceString(889347))
                _InputBoxList.SetWidth(200)
                _FilterList(329) = _InputBoxList.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(889396), StringTable.GetResourceString(889419), 130)
                ' Slots 330 and 331 pass 2841 and 2842 with no explicit position arguments, unlike
                ' case 63's BaseTop-based ones.
                _FilterList(330) = _InputBoxList.AddRangeInput(Enums._RangeType.GE0, StringTable.GetResourceString(886763), StringTable.GetResourceString(886790), 1336, 2841)
                _FilterList(331) = _InputBoxList.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(889492), StringTable.GetResourceString(889517), 1337, 2842)

                _InputBoxList.AddPanel(250, 100)
                _FilterList(295) = _InputBoxList.AddHeading(StringTable.GetResourceString(845362))
                _FilterList(45) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887084), StringTable.GetResourceString(887111))
                _InputBoxList.AddPanel(185, 60)
                _FilterList(296) = _InputBoxList.AddHeading(StringTable.GetResourceString(845779))
                _FilterList(11) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The 887184 checkbox passes 1 here, against 0 in case 63.
                _FilterList(173) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887184), 1, 1032)
                _FilterList(351) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887247), 1, 1032, _InputBoxList.BaseTop + 20)
                _FilterList(28) = _InputBoxList.AddNumberedCheckBox(112)


                _InputBoxList.EndUpdate()
                _FilterList(112) = _InputBoxList.AddLinkedCheckBox()
                _InputBoxList.BeginUpdate()
                _FilterList(179) = _InputBoxList.AddFirstCheckBox()
                _FilterList(90) = _InputBoxList.AddThirdCheckBox()
                _FilterList(362) = _InputBoxList.AddFourthCheckBox()
                _FilterList(47) = _InputBoxList.AddSecondCheckBox()

                _FilterList(300) = _InputBoxList.AddFifthCheckBox()

                ' SetSize(190, 60). Among the list items, slot 22 uses id 202501 and slot 20 uses
                ' 877397, where case 63 uses 887353 and 886797.
                _InputBoxList.SetSize(190, 60)
                _FilterList(336) = _InputBoxList.AddListItem(StringTable.GetResourceString(887298), 5, 3361, 2331, 0, 0, 0)
                _FilterList(22) = _InputBoxList.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                _FilterList(335) = _InputBoxList.AddListItem(StringTable.GetResourceString(887436), 5, 3361, 2331, 0, 0, 0)
                _FilterList(20) = _InputBoxList.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                _FilterList(301) = _InputBoxList.AddHeading(StringTable.GetResourceString(846160))
                _FilterList(13) = _InputBoxList.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Sixth panel, opened with (170, 200); the save, plot-button and BoxLeft sequence
                ' below matches case 63.
                _InputBoxList.AddPanel(170, 200)

                _FilterList(298) = _InputBoxList.AddHeading(StringTable.GetResourceString(87639))
                _InputBoxList.SaveCursor()
                _FilterList(12) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887441), 1, 1033)
                _FilterList(17) = _InputBoxList.BuildPlotButton()
                _InputBoxList.EndUpdate()
                _FilterList(25) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                _InputBoxList.BeginUpdate()
                _InputBoxList.RestoreCursor()
                ' Scoped to this Case block like case 63's; with 300, the three controls again get
                ' 320, 343 and 449.
                Dim BoxLeft As Integer = 300

                _FilterList(178) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(887462), 1, 1033, BoxLeft + 20)
                _FilterList(363) = _InputBoxList.BuildHistogramButton(BoxLeft + 43)
                _InputBoxList.EndUpdate()
                _FilterList(364) = _InputBoxList.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, BoxLeft + 149)
                _InputBoxList.BeginUpdate()
                _FilterList(290) = _InputBoxList.AddHeading(StringTable.GetResourceString(313433))

                _FilterList(15) = _InputBoxList.AddLabel(StringTable.GetResourceString(887493))
                _InputBoxList.EndUpdate()
                _FilterList(27) = _InputBoxList.AddLabel(StringTable.GetResourceString(887542), _InputBoxList.BaseTop + _InputBoxList.OffsetBase - 3)
                _InputBoxList.BeginUpdate()
                ' The two ListBox2 controls have their own label ids but reuse case 63's second
                ' text ids 887608 and 887684.
                _FilterList(23) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(889532), StringTable.GetResourceString(887608))

                _FilterList(24) = _InputBoxList.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(889555), StringTable.GetResourceString(887684))

                _FilterList(18) = _InputBoxList.AddListHeader()
                _InputBoxList.SetSize(90, 60)
                _FilterList(21) = _InputBoxList.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                _FilterList(19) = _InputBoxList.AddHeading(StringTable.GetResourceString(846438))
                ' Five combos under SetSize(195, 120), then five more after RestoreCursor and
                ' SetPosition(350, 167, 115). Slot 352 is not a combo in this case; it was filled
                ' earlier by a List_42 control.
                _InputBoxList.SaveCursor()
                _InputBoxList.SetSize(195, 120)
                _FilterList(150) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                _FilterList(156) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887719), StringTable.GetResourceString(202540))
                _FilterList(154) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887742), StringTable.GetResourceString(887783))
                _FilterList(155) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887846), StringTable.GetResourceString(884473))
                _FilterList(358) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887891), StringTable.GetResourceString(884583))

                _InputBoxList.RestoreCursor()


                _InputBoxList.SetPosition(350, 167, 115)
                _FilterList(354) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(887986), StringTable.GetResourceString(886763))
                _FilterList(357) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888009), StringTable.GetResourceString(886797))
                _FilterList(355) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888138), StringTable.GetResourceString(888175))
                _FilterList(353) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(889578), StringTable.GetResourceString(889611))
                _FilterList(356) = _InputBoxList.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(888216), StringTable.GetResourceString(888257))

        End Select
    End Sub

End Module
