Imports Pass2023.Enums

Partial Module LayoutBuilder11
    ''' <summary>
    ''' Every parameter is ByRef, and Number is only read. Name, Rows and InputList are overwritten
    ''' only when Number matches one of the listed cases; any other value returns them exactly as
    ''' passed, and nothing is added to I. Slot numbers are chosen per case, so the same kind of
    ''' control often sits at different indexes in different cases. Callers must look up slots per
    ''' case, never across cases.
    ''' </summary>
    Public Sub BuildLayout(ByRef Number As Integer, ByRef Name As String, ByRef Rows As Integer, ByRef InputList() As String, ByRef I As PanelBuilder.PanelContext)
        ' AllFiles holds the joined text built from the part variables below. Each branch that
        ' uses it assigns every part it reads just before concatenating, so no value carries over
        ' from an earlier branch within one call.
        Dim AllFiles As String
        Dim FirstFiles As String
        Dim SecondFiles As String
        Dim ThirdFiles As String
        Dim FourFiles As String
        ' FifthFiles is set and read only for the five-part lists in cases 183, 184, 186 and 346.
        ' Branches that join fewer parts never touch it.
        Dim FifthFiles As String

        ' The matched values are 181 to 187 and 346. There is no Case Else, so an unknown number
        ' leaves the caller's array and strings unchanged rather than failing.
        Select Case Number

            Case 181

                Name = StringTable.GetResourceString(889648)
                ' Rows equals the highest slot this branch writes directly: AddFourthCheckBox
                ' fills slot 99. Lowering Rows below an index used below would raise
                ' IndexOutOfRangeException at that assignment.
                Rows = 99
                ' ReDim without Preserve discards whatever array the caller passed in. With Rows =
                ' 99 this gives 100 slots, 0 to 99. Slot 0 and every slot not assigned below stay
                ' Nothing.
                ReDim InputList(Rows)

                ' The first AddPanel of every case passes True as its third argument. Later panels
                ' omit it, except the last panel in cases 186 and 346.
                I.AddPanel(170, 270, True)
                ' This is the only BuildSummary call with five arguments; the extra 2126 comes
                ' before the formatted list. Every other case passes four. FormatList receives the
                ' raw resource text and an empty second argument.
                InputList(1) = I.BuildSummary(3, 1616, 2126, I.FormatList(StringTable.GetResourceString(937181), ""), 160)
                ' The same formula-button resource ids recur across cases but land in different
                ' slots. For example, 247586 goes to slot 38 here and in 182 and 183, to 34 in
                ' 184, and to 31 in 185, 186, 187 and 346.
                InputList(71) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))
                InputList(2) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(937224), StringTable.GetResourceString(878214), 100)
                InputList(38) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))
                InputList(73) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                ' The Power and Alpha fillers use the argument pairs 1286/2747 and 311/1029 in
                ' almost every case. This case differs only in the second text id for Power; case
                ' 184 passes 1407 for Alpha.
                InputList(5) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                InputList(4) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                InputList(74) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                ' The last numeric argument here, 2127, starts a run that the three Prop01 fillers
                ' below continue one by one: 2128, 2129, 2130.
                InputList(3) = I.CreateRangeDataFiller(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(937245), StringTable.GetResourceString(937292), 309, 2127)

                ' The same Prop01 call, with 1485 and 2426, appears in cases 182 and 183, so a
                ' change to those numbers would usually be mirrored there.
                InputList(14) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937329), StringTable.GetResourceString(89529), 1485, 2426)

                InputList(70) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' The odds-ratio tool button sits at slot 35 here and in case 183. Case 185 puts a
                ' StdDev tool button at slot 34 instead.
                InputList(35) = I.BuildToolButton(_ToolButton.OddsRatio)

                ' Of the three Prop01 fillers on this and the next lines, each carries the next
                ' number after the one before it (2128, 2129, 2130). Inserting a new filler
                ' between them breaks that sequence unless the numbers are shifted too.
                InputList(64) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937360), StringTable.GetResourceString(911985), 835, 2128)

                InputList(10) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937417), StringTable.GetResourceString(937474), 336, 2129)

                InputList(9) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937491), StringTable.GetResourceString(937544), 491, 2130)

                ' The second panel holds only one formula button and one combo box before the
                ' options group opens.
                I.AddPanel(265, 100)

                InputList(93) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(937551))

                InputList(62) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937580), StringTable.GetResourceString(937607))

                ' This third group is the options group every case has. Its pattern is a formula
                ' button for 845779, AddCheckBox(847154, 1, 1032) at slot 11, and
                ' AddNumberedCheckBox at slot 28.
                I.AddPanel(90, 60)

                InputList(94) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 matches the slot that CreateRDataFillingButton fills two calls
                ' later. That pairing holds in every case (35 and 35 in case 183, 46 and 46
                ' elsewhere), so renumbering one side means renumbering the other.
                InputList(28) = I.AddNumberedCheckBox(46)

                ' In every case, CreateRDataFillingButton is the call made between EndUpdate and
                ' BeginUpdate on I. Any control inserted between these two calls joins it outside
                ' the update pair.
                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                ' Fields is declared without New and filled member by member, which works for a
                ' value type; members not set here keep their default values. The codes 85, 86 and
                ' 87 lie within 0 to Rows and are not written directly by this case. Cases 185 and
                ' 187 reuse the same three numbers.
                Dim Fields As PanelBuilder.PassFieldIndexes

                Fields.FirstCode = 85
                Fields.ThirdCode = 86
                Fields.SixthCode = 87

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, Fields, InputList, I)

                ' The four checkbox calls are always made in the order first, third, fourth,
                ' second. The call order fixes their sequence on I, while the slots they fill (60,
                ' 90, 99, 47 here) vary by case.
                InputList(60) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(99) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(97) = I.AddResetButton()

                ' AddListItem calls use the arguments 5, 3361, 2331, 0, 0, 0. The matching
                ' AddListOption calls in the last panel reuse the same label ids with 2332 instead
                ' of 2331: here 877397 and 900033 end up at slots 21 and 61.
                InputList(20) = I.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)

                InputList(22) = I.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)

                InputList(98) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                ' Slot 13 gets this same TextBox2 control, with 846181, 846192, 510, 0 and 80, in
                ' every case except 186, which builds it with BuildTextControl.
                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Buttons is filled the same way as Fields, so CaptionId members not named here
                ' keep their defaults. The eleven values (41 to 45, 65 to 68, 75 and 76) do not
                ' overlap any slot this case assigns directly.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId16 = 41
                Buttons.CaptionId27 = 42
                Buttons.CaptionId28 = 43
                Buttons.CaptionId29 = 44
                Buttons.CaptionId30 = 45
                Buttons.CaptionId12 = 65
                Buttons.CaptionId13 = 66
                Buttons.CaptionId22 = 67
                Buttons.CaptionId24 = 68
                Buttons.CaptionId17 = 75
                Buttons.CaptionId18 = 76

                ' Cases 181 and 187 call AddSmallButtons without a section kind. Cases 183 to 186
                ' and 346 call AddPlainButtons with one. Case 182 uses BuildPanel with a
                ' ControlIndexes value instead. The 150 passed here also appears in all those
                ' calls.
                PanelBuilder.AddSmallButtons(1617, Buttons, InputList, I, 150)

                ' The last panel carries the back button at slot 18, the list options, the formula
                ' button for 846438 at slot 19, and two columns of combo boxes.
                I.AddPanel(170, 170)

                InputList(18) = I.AddBackButton()

                ' SetSize is called before the list options here and in cases 182, 185 and 187.
                ' Cases 183 and 184 add their options without it.
                I.SetSize(90, 60)

                InputList(21) = I.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                InputList(61) = I.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                ' SaveCursor records the state that RestoreCursor returns to before the second
                ' column. The first column of four combos is built at SetSize(115, 140). Then
                ' RestoreCursor and SetPosition(325, 60, 140) start the three combos that follow.
                ' Every case keeps each SaveCursor paired with a later RestoreCursor.
                I.SaveCursor()

                I.SetSize(115, 140)

                ' Each combo takes a label id and a second text id. Slots 51 to 55, 57 and 58 are
                ' used here; the same slot numbers carry different labels in other cases.
                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937694), StringTable.GetResourceString(937721))
                InputList(52) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937730), StringTable.GetResourceString(937757))
                InputList(53) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937766), StringTable.GetResourceString(937787))
                InputList(54) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(14668))

                I.RestoreCursor()

                I.SetPosition(325, 60, 140)

                InputList(55) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                InputList(58) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                InputList(57) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937820), StringTable.GetResourceString(937843))

            ' Case 182 is the only branch whose highest slot comes from a helper structure and not
            ' a direct assignment. Its direct writes stop at 119, while
            ' Indexes.DetailFooterValueIndex below is 125, which is why Rows is 125.
            Case 182
                Name = StringTable.GetResourceString(937856)

                Rows = 125
                ' With Rows = 125 the new array has 126 slots, 0 to 125. Every value placed in
                ' Fields and Indexes below falls inside that range.
                ReDim InputList(Rows)

                I.AddPanel(202, 270, True)

                ' Here BuildSummary takes four arguments, with 4 and 1498 before the formatted
                ' list and 180 after it.
                InputList(1) = I.BuildSummary(4, 1498, I.FormatList(StringTable.GetResourceString(937959), ""), 180)

                InputList(93) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                ' Title labels are created both inside and outside the update pair. The title at
                ' slot 61 is built before EndUpdate, while the one at slot 67 is built after it.
                InputList(61) = I.AddTitleLabel(StringTable.GetResourceString(938032), 235)

                I.EndUpdate()

                InputList(67) = I.AddTitleLabel(StringTable.GetResourceString(938057), 378)

                I.BeginUpdate()

                InputList(7) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(938082), StringTable.GetResourceString(938105), 120)

                ' This case uses EndUpdate/BeginUpdate three times: around the title at slot 67,
                ' around the list box at slot 5, and around the RData button further down. Each
                ' pair surrounds one call.
                I.EndUpdate()

                ' This list box passes two extra numbers, 370 and 10, after its width of 120. The
                ' list box at slot 7 passes the width alone.
                InputList(5) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(938263), StringTable.GetResourceString(938286), 120, 370, 10)

                I.BeginUpdate()

                InputList(38) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(91) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(9) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                InputList(8) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                InputList(92) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                ' The CountAtLeast1Range filler here ends in 1452, where case 181 used 2127. Case
                ' 187 passes the same 309 and 1452.
                InputList(6) = I.CreateRangeDataFiller(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(938387), 309, 1452)

                InputList(4) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937329), StringTable.GetResourceString(89529), 1485, 2426)

                InputList(80) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' A plain text box heads each of two blocks of two Prop01 fillers (slots 81 to 3,
                ' and 84 to 86). Both blocks reuse the second text ids 880020 and 319322 with 748
                ' and 835. Their last numbers run 2427 to 2430 across the two blocks in order.
                InputList(81) = I.CreateBasicTextBox(StringTable.GetResourceString(938432))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(938495), StringTable.GetResourceString(880020), 748, 2427)

                InputList(3) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(938542), StringTable.GetResourceString(319322), 835, 2428)

                InputList(84) = I.CreateBasicTextBox(StringTable.GetResourceString(938603))

                InputList(85) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(938674), StringTable.GetResourceString(880020), 748, 2429)

                InputList(86) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(938721), StringTable.GetResourceString(319322), 835, 2430)

                I.AddPanel(90, 60)

                InputList(94) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                ' This case uses codes 105, 106 and 107, which lie inside Rows = 125. They are
                ' distinct from slots 85 and 86, which this case fills directly with range
                ' fillers.
                Dim Fields As PanelBuilder.PassFieldIndexes

                Fields.FirstCode = 105
                Fields.ThirdCode = 106
                Fields.SixthCode = 107

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, Fields, InputList, I)

                InputList(76) = I.AddFirstCheckBox()

                InputList(30) = I.AddThirdCheckBox()

                InputList(119) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(97) = I.AddResetButton()

                ' Only one list item is added here, passing 4 where the other cases pass 5. The
                ' last panel likewise gets a single list option at slot 21.
                InputList(20) = I.AddListItem(StringTable.GetResourceString(877397), 4, 3361, 2331, 0, 0, 0)

                InputList(98) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Twenty-eight members of Indexes are set. The largest value, 125, equals Rows.
                ' None of the values is a slot this case assigns directly; for example, 87 is used
                ' here while 85 and 86 are direct.
                Dim Indexes As PanelBuilder.ControlIndexes

                Indexes.HeaderLabelIndex = 87
                Indexes.SubtitleIndex = 101
                Indexes.SubtitleValueIndex = 103
                Indexes.TitleValueIndex = 95
                Indexes.FooterIndex = 96
                Indexes.FooterValueIndex = 99
                Indexes.NoteIndex = 102
                Indexes.NoteValueIndex = 104
                Indexes.ActionValueIndex = 65
                Indexes.CounterIndex = 40
                Indexes.CounterValueIndex = 41
                Indexes.CaptionValueIndex = 10
                Indexes.CaptionSuffixIndex = 110
                Indexes.CaptionSuffixValueIndex = 111
                Indexes.PageLabelIndex = 75
                Indexes.PageTitleValueIndex = 112
                Indexes.PageNoteIndex = 113
                Indexes.PageNoteValueIndex = 114
                Indexes.ListHeaderIndex = 42
                Indexes.ListItemIndex = 43
                Indexes.ListFooterIndex = 44
                Indexes.ListCountIndex = 45
                Indexes.DetailHeaderIndex = 120
                Indexes.DetailValueIndex = 121
                Indexes.DetailNoteIndex = 122
                Indexes.DetailNoteValueIndex = 123
                Indexes.DetailFooterIndex = 124
                Indexes.DetailFooterValueIndex = 125

                ' BuildPanel takes the place of the button helpers used by other cases. It
                ' receives two resource texts, 1488, the Indexes value, the shared InputList and
                ' I, then 150 and 0.
                PanelBuilder.BuildPanel(StringTable.GetResourceString(818758), StringTable.GetResourceString(938782), 1488, Indexes, InputList, I, 150, 0)

                I.AddPanel(170, 150)

                InputList(18) = I.AddBackButton()

                I.SetSize(90, 60)

                InputList(21) = I.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                ' The first column of five combos is built at SetSize(125, 140). After
                ' RestoreCursor, SetPosition(325, 55, 140) starts five more.
                I.SetSize(125, 140)

                InputList(59) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938805), StringTable.GetResourceString(846552))

                InputList(53) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(883240))
                InputList(54) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                InputList(56) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938873), StringTable.GetResourceString(938928))
                InputList(50) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938965), StringTable.GetResourceString(939020))

                I.RestoreCursor()

                I.SetPosition(325, 55, 140)

                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939057), StringTable.GetResourceString(939084))
                InputList(52) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939093), StringTable.GetResourceString(937721))
                InputList(66) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939120), StringTable.GetResourceString(939147))
                InputList(70) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939156), StringTable.GetResourceString(939183))
                InputList(74) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937820), StringTable.GetResourceString(939192))

            Case 183
                Name = StringTable.GetResourceString(889648)

                ' The highest slot written here is 342 (the list item at 423), so Rows = 342 gives
                ' slots 0 to 342.
                Rows = 342
                ReDim InputList(Rows)

                I.AddPanel(233, 270, True)

                FirstFiles = StringTable.GetResourceString(939203)
                SecondFiles = StringTable.GetResourceString(939220)
                ThirdFiles = StringTable.GetResourceString(939245)

                ' The separator text 39637 goes only between parts, so three parts give First,
                ' separator, Second, separator, Third: two separators, none at either end. The
                ' four- and five-part joins below follow the same rule with three and four
                ' separators.
                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles

                ' The joined list is formatted the same way as a single resource text in case 181,
                ' through FormatList with an empty second argument.
                InputList(1) = I.BuildSummary(2, 1610, I.FormatList(AllFiles, ""), 160)

                InputList(84) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                InputList(7) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(939266), StringTable.GetResourceString(898915), 120)

                InputList(34) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(939289), StringTable.GetResourceString(841463), 170)

                InputList(38) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(81) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(9) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                InputList(8) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                InputList(82) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                FirstFiles = StringTable.GetResourceString(939312)
                SecondFiles = StringTable.GetResourceString(939357)
                ThirdFiles = StringTable.GetResourceString(933635)
                FourFiles = StringTable.GetResourceString(939388)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                ' For this list box, the four-part list is appended to the text 841932 and passed
                ' as its second text with width 325. The five-part list at slot 323 is built the
                ' same way.
                InputList(313) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & AllFiles, 325)

                ' This group of fillers recurs with identical arguments in cases 184, 186 and 346.
                ' Only some slots differ: the first NGroup filler is at slot 6 here and at 116 or
                ' 106 there, and Ratio_Alloc is at slot 4 here and 118 there.
                InputList(6) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                InputList(317) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(117) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(4) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                InputList(329) = I.CreateRangeDataFiller(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                InputList(330) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                FirstFiles = StringTable.GetResourceString(920022)
                SecondFiles = StringTable.GetResourceString(920061)
                ThirdFiles = StringTable.GetResourceString(920090)
                FourFiles = StringTable.GetResourceString(920119)
                FifthFiles = StringTable.GetResourceString(920148)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles & StringTable.GetResourceString(39637) & FifthFiles

                ' The five-part list and the fillers after it are the second copy of the group.
                ' Its last numbers are 1064, 3284, 3285 and 3287, while the first copy ends in
                ' 3282, 1064, 3284, 3283, 3288 and 3289.
                InputList(323) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & AllFiles, 325)

                InputList(320) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(321) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(322) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                InputList(328) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                InputList(14) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(937329), StringTable.GetResourceString(89529), 1485, 2426)

                InputList(83) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' These two Prop01 fillers end in 2187 and 2189. The list box at slot 326 repeats
                ' 939492, the label of the second one, as its second text.
                InputList(2) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(939419), StringTable.GetResourceString(911985), 835, 2187)
                InputList(3) = I.CreateRangeDataFiller(_RangeType.Prop01, StringTable.GetResourceString(939492), StringTable.GetResourceString(89543), 336, 2189)

                I.EndUpdate()

                ' This list box is created between EndUpdate and BeginUpdate, like the title and
                ' list box in case 182.
                InputList(326) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(939551), StringTable.GetResourceString(939492), 115)

                I.BeginUpdate()

                InputList(35) = I.BuildToolButton(_ToolButton.OddsRatio)

                ' This panel holds a list box and two combo boxes, each passing extra numbers
                ' after its texts: 170, 0 and 200; 0 and 200; 0 and 260.
                I.AddPanel(300, 100)

                InputList(86) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(939574))

                InputList(31) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(939597), StringTable.GetResourceString(939618), 170, 0, 200)

                InputList(32) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939677), StringTable.GetResourceString(868629), 0, 200)

                InputList(87) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(939708))

                InputList(30) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(939745), StringTable.GetResourceString(939772), 0, 260)

                I.AddPanel(120, 60)

                InputList(88) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))
                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The 35 here matches slot 35, which CreateRDataFillingButton fills after
                ' EndUpdate, following the same pairing as the 46 used in other cases.
                InputList(28) = I.AddNumberedCheckBox(35)

                I.EndUpdate()

                InputList(35) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                ' This call uses the ParseFieldValues overload without a Fields argument, with
                ' procedure type TwoGroupN. Case 184 makes the same call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, InputList, I)

                InputList(33) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(341) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(91) = I.AddResetButton()

                ' Seven list items are added here, but only six list options are added in the last
                ' panel. The options reuse the first five labels and replace the last two with
                ' 846405.
                InputList(20) = I.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                InputList(308) = I.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                InputList(22) = I.AddListItem(StringTable.GetResourceString(939853), 5, 3361, 2331, 0, 0, 0)
                InputList(46) = I.AddListItem(StringTable.GetResourceString(939876), 5, 3361, 2331, 0, 0, 0)
                InputList(145) = I.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                InputList(331) = I.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                InputList(342) = I.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                InputList(92) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Besides CaptionId16 and 27 to 30, this case also sets CaptionId07 to 09. They
                ' are passed to AddPlainButtons with 1611 and section kind Code1.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId16 = 65
                Buttons.CaptionId27 = 66
                Buttons.CaptionId28 = 67
                Buttons.CaptionId29 = 68
                Buttons.CaptionId30 = 69
                Buttons.CaptionId07 = 73
                Buttons.CaptionId08 = 74
                Buttons.CaptionId09 = 75

                PanelBuilder.AddPlainButtons(1611, Buttons, InputList, I, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' Unlike case 181, no SetSize call comes between this panel and its list options.
                I.AddPanel(117, 60)

                InputList(18) = I.AddBackButton()

                InputList(21) = I.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                InputList(310) = I.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                InputList(311) = I.AddListOption(StringTable.GetResourceString(939853), 5, 3361, 2332, 0, 0, 0)
                InputList(312) = I.AddListOption(StringTable.GetResourceString(939876), 5, 3361, 2332, 0, 0, 0)
                InputList(339) = I.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                InputList(340) = I.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                ' The first column of five combos is built at SetSize(70, 140). SetPosition(300,
                ' 85, 140) then places the remaining five after RestoreCursor.
                I.SetSize(70, 140)

                InputList(336) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                InputList(53) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))

                InputList(54) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                InputList(337) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))

                InputList(338) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                I.RestoreCursor()

                I.SetPosition(300, 85, 140)

                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937694), StringTable.GetResourceString(937721))
                InputList(52) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937730), StringTable.GetResourceString(937757))

                InputList(55) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))

                InputList(57) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                InputList(58) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(937820), StringTable.GetResourceString(939853))

            Case 184
                Name = StringTable.GetResourceString(878039)

                ' The highest slot written here is 345, filled by the list item for 900033. So
                ' Rows = 345 gives 346 slots.
                Rows = 345
                ReDim InputList(Rows)

                I.AddPanel(245, 270, True)

                FirstFiles = StringTable.GetResourceString(939905)
                SecondFiles = StringTable.GetResourceString(939922)
                ThirdFiles = StringTable.GetResourceString(939935)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles

                InputList(1) = I.BuildSummary(1, 1476, I.FormatList(AllFiles, ""), 160)

                InputList(48) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                ' List_42 is the button type for this one control; no other case uses it.
                InputList(9) = I.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(939952), StringTable.GetResourceString(939975), 120)

                InputList(34) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(32) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                ' This Alpha filler passes 1407 where the other cases pass 1029. Its other
                ' arguments match theirs.
                InputList(3) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1407)

                InputList(33) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                FirstFiles = StringTable.GetResourceString(919854)
                SecondFiles = StringTable.GetResourceString(940008)
                ThirdFiles = StringTable.GetResourceString(940047)
                FourFiles = StringTable.GetResourceString(940088)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                InputList(313) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & AllFiles, 325)

                InputList(116) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                InputList(317) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(117) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(118) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                InputList(329) = I.CreateRangeDataFiller(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                InputList(330) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                FirstFiles = StringTable.GetResourceString(920022)
                SecondFiles = StringTable.GetResourceString(920061)
                ThirdFiles = StringTable.GetResourceString(920090)
                FourFiles = StringTable.GetResourceString(920119)
                FifthFiles = StringTable.GetResourceString(920148)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles & StringTable.GetResourceString(39637) & FifthFiles

                InputList(323) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & AllFiles, 325)

                InputList(320) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(321) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(322) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                InputList(328) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                InputList(50) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' A combo box at slot 5 and a Ratio_GT0 filler at slot 6, with 1478 and 1406,
                ' follow the two repeated NGroup groups in this case only.
                InputList(5) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940127), StringTable.GetResourceString(940164))

                InputList(6) = I.CreateRangeDataFiller(_RangeType.Ratio_GT0, StringTable.GetResourceString(940235), StringTable.GetResourceString(940312), 1478, 1406)

                I.AddPanel(120, 60)

                InputList(35) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, InputList, I)

                InputList(10) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(341) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                ' The reset button takes slot 38, which holds a formula button in cases 181 to
                ' 183. This is one of several reused slot numbers that mean different controls per
                ' case.
                InputList(38) = I.AddResetButton()

                InputList(20) = I.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                InputList(308) = I.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                InputList(22) = I.AddListItem(StringTable.GetResourceString(940335), 5, 3361, 2331, 0, 0, 0)
                InputList(45) = I.AddListItem(StringTable.GetResourceString(940344), 0, 3361, 2331, 0, 0, 0)
                InputList(345) = I.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                InputList(145) = I.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                InputList(331) = I.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                InputList(342) = I.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                InputList(39) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Only CaptionId15 and CaptionId16 are set. Every other member is left at its
                ' default before AddPlainButtons with 1479 and Code1.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId15 = 65
                Buttons.CaptionId16 = 66

                PanelBuilder.AddPlainButtons(1479, Buttons, InputList, I, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                I.AddPanel(117, 60)

                InputList(18) = I.AddBackButton()

                InputList(21) = I.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                InputList(310) = I.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                InputList(343) = I.AddListOption(StringTable.GetResourceString(940335), 5, 3361, 2332, 0, 0, 0)
                InputList(344) = I.AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)
                InputList(339) = I.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                InputList(340) = I.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                ' The first column holds four combos at SetSize(40, 140). SetPosition(250, 70,
                ' 140) starts four more after RestoreCursor.
                I.SetSize(40, 140)

                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940353), StringTable.GetResourceString(940376))
                InputList(336) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                InputList(41) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940381), StringTable.GetResourceString(842014))
                InputList(42) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940406), StringTable.GetResourceString(842021))

                I.RestoreCursor()

                I.SetPosition(250, 70, 140)

                InputList(337) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                InputList(338) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                InputList(56) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                InputList(58) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            Case 185
                Name = StringTable.GetResourceString(878039)

                ' The highest slot written here is 90, filled by AddThirdCheckBox, with codes 85
                ' to 87 below it. So Rows = 90 gives slots 0 to 90.
                Rows = 90
                ReDim InputList(Rows)

                I.AddPanel(220, 270, True)

                InputList(1) = I.BuildSummary(1, 1468, I.FormatList(StringTable.GetResourceString(940431), ""), 150)

                InputList(31) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(32) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                ' CInt converts the resource text to an Integer and throws InvalidCastException if
                ' the text is not numeric. This is the only call to
                ' CreateRangeDataFillerButtonLabel in the file.
                InputList(3) = I.CreateRangeDataFillerButtonLabel(_ButtonType.ListBox2, StringTable.GetResourceString(841731), CInt(StringTable.GetResourceString(2675)), 1469, 167, "", 70)

                InputList(33) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                InputList(6) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(940460), StringTable.GetResourceString(940481), 70)

                InputList(4) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(940524), StringTable.GetResourceString(940577), 309, 2425)

                InputList(50) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' The StdDev tool button at slot 34 is followed by two fillers sharing 21503 and
                ' 1441, whose last numbers are 634 and 635.
                InputList(34) = I.BuildToolButton(_ToolButton.StdDev)

                InputList(5) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(940610), StringTable.GetResourceString(21503), 1441, 634)

                InputList(7) = I.CreateRangeDataFiller(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1441, 635)

                I.AddPanel(90, 60)

                InputList(35) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                Dim Fields As PanelBuilder.PassFieldIndexes

                Fields.FirstCode = 85
                Fields.ThirdCode = 86
                Fields.SixthCode = 87

                ' GroupSetN is the procedure type in this case only. The Fields codes 85 to 87
                ' match cases 181 and 187.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, Fields, InputList, I)

                InputList(10) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(89) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(38) = I.AddResetButton()

                InputList(20) = I.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)

                InputList(22) = I.AddListItem(StringTable.GetResourceString(940679), 5, 3361, 2331, 0, 0, 0)

                InputList(39) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Eight CaptionIds are set. CaptionId32 and 31 take 75 and 76 in that order, and
                ' the section kind passed below is Code4 instead of Code1.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId15 = 40
                Buttons.CaptionId16 = 41
                Buttons.CaptionId27 = 42
                Buttons.CaptionId28 = 43
                Buttons.CaptionId29 = 44
                Buttons.CaptionId30 = 45
                Buttons.CaptionId32 = 75
                Buttons.CaptionId31 = 76

                PanelBuilder.AddPlainButtons(1475, Buttons, InputList, I, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)

                I.AddPanel(170, 150)

                InputList(18) = I.AddBackButton()

                I.SetSize(90, 60)

                InputList(21) = I.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                ' The first column holds four combos at SetSize(130, 140). SetPosition(330, 80,
                ' 140) starts the last three after RestoreCursor.
                I.SetSize(130, 140)

                InputList(77) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(916871))

                InputList(54) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895839))

                InputList(55) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                InputList(57) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                I.RestoreCursor()

                I.SetPosition(330, 80, 140)

                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940696), StringTable.GetResourceString(940719))

                InputList(52) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940724), StringTable.GetResourceString(903577))

                InputList(53) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(940747), StringTable.GetResourceString(940770))

            Case 186

                Name = StringTable.GetResourceString(878039)

                ' The highest direct slot here is 344, filled by AddFourthCheckBox. So Rows = 344
                ' covers it, along with the labels at 305 and list slots 331 and 343.
                Rows = 344
                ReDim InputList(Rows)

                I.AddPanel(240, 270, True)

                FirstFiles = StringTable.GetResourceString(940793)
                SecondFiles = StringTable.GetResourceString(940816)
                ThirdFiles = StringTable.GetResourceString(940851)
                FourFiles = StringTable.GetResourceString(940880)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                InputList(1) = I.BuildSummary(1, 1878, I.FormatList(AllFiles, ""), 255)

                ' The two labels share their text length argument 550 and the trailing 0 and 1.
                ' They differ only in text and in the third argument, -3 versus 17. Case 346 adds
                ' the same pair at the same slots.
                InputList(88) = I.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                InputList(89) = I.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                InputList(34) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                ' BuildCaptionedControl takes a label, a small number (0 here and 4 for slot 48),
                ' two further numbers, a caption suffix (empty here) and a width.
                InputList(7) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1196, 3073, "", 110)

                InputList(48) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 4, 1467, 629, "", 180)

                InputList(31) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(32) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                InputList(3) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                InputList(33) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                ' Two GT0 fillers share 21503 and 1454 and end in 337 and 338.
                InputList(4) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(940930), StringTable.GetResourceString(21503), 1454, 337)

                InputList(14) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(940991), StringTable.GetResourceString(21503), 1454, 338)

                FirstFiles = StringTable.GetResourceString(919854)
                SecondFiles = StringTable.GetResourceString(919903)
                ThirdFiles = StringTable.GetResourceString(919942)
                FourFiles = StringTable.GetResourceString(919983)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                InputList(313) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & AllFiles, 325)

                InputList(106) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                InputList(317) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(117) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(118) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                InputList(329) = I.CreateRangeDataFiller(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                InputList(330) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                FirstFiles = StringTable.GetResourceString(920022)
                SecondFiles = StringTable.GetResourceString(920061)
                ThirdFiles = StringTable.GetResourceString(920090)
                FourFiles = StringTable.GetResourceString(920119)
                FifthFiles = StringTable.GetResourceString(920148)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles & StringTable.GetResourceString(39637) & FifthFiles

                InputList(323) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & AllFiles, 325)

                InputList(320) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(321) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(322) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                InputList(328) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                InputList(50) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                InputList(5) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 633)

                InputList(6) = I.CreateRangeDataFiller(_RangeType.Ratio_GT0, StringTable.GetResourceString(941107), StringTable.GetResourceString(21503), 1455, 324)

                ' This captioned list box passes a non-empty suffix text, 941241, while the one at
                ' slot 16 passes an empty string. Case 346 repeats the 941241 pairing at slot 14.
                InputList(26) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2304, 3075, StringTable.GetResourceString(941241), 250)

                InputList(8) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(941252), StringTable.GetResourceString(867905), 1441, 3074)

                InputList(9) = I.CreateRangeDataFiller(_RangeType.Ratio_NE1, StringTable.GetResourceString(941327), StringTable.GetResourceString(867905), 1456, 323)

                InputList(16) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(941327), 1, 2303, 3076, "", 110)

                ' A vertical spacer of 10 fills slot 40 and separates the captioned list box from
                ' the note label stored at slot 305.
                InputList(40) = I.BuildVertSpacer(10)

                InputList(305) = I.AddLabel(StringTable.GetResourceString(941400))

                I.AddPanel(90, 60)

                InputList(35) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                Dim Fields As PanelBuilder.PassFieldIndexes

                ' Only FifthCode is set, to 110, which is within Rows. The other members keep
                ' their defaults when Fields is passed with TwoGroupN.
                Fields.FifthCode = 110

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Fields, InputList, I)

                InputList(10) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(344) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(38) = I.AddResetButton()

                ' This case nests two pairs around the list items. The sequence is SaveCursor,
                ' SetSize(130, 60), four items, PushState(True), RestoreCursor, SetPosition(300,
                ' 125, 60), three more items, then PopState(True). PushState comes before
                ' RestoreCursor and PopState closes after the second column, so the pairs nest and
                ' do not cross.
                I.SaveCursor()

                I.SetSize(130, 60)

                InputList(20) = I.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                InputList(308) = I.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)

                InputList(145) = I.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                InputList(331) = I.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                I.PushState(True)

                I.RestoreCursor()

                I.SetPosition(300, 125, 60)

                InputList(44) = I.AddListItem(StringTable.GetResourceString(941527), 5, 3361, 2331, 0, 0, 0)

                InputList(22) = I.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)

                InputList(43) = I.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)

                I.PopState(True)

                InputList(39) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                ' This case builds slot 13 with BuildTextControl instead. It passes 846192 as the
                ' label, an empty string, then 1034 before the usual 510, 0 and 80.
                InputList(13) = I.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' Six CaptionIds are set, 59 and 65 to 69. Case 346 uses the same six values.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId15 = 59
                Buttons.CaptionId16 = 65
                Buttons.CaptionId27 = 66
                Buttons.CaptionId28 = 67
                Buttons.CaptionId29 = 68
                Buttons.CaptionId30 = 69

                PanelBuilder.AddPlainButtons(1448, Buttons, InputList, I, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' This last panel passes True again, as does the last panel of case 346.
                I.AddPanel(170, 150, True)

                InputList(18) = I.AddBackButton()

                I.SaveCursor()

                I.SetSize(125, 60)

                ' These list options use different numbers from every other case: second arguments
                ' of 2, 3, 1 and 0, and 234 and 3276 instead of 3361 and 2332. The second column
                ' at 940 to 944 passes 1.
                InputList(21) = I.AddListOption(StringTable.GetResourceString(841709), 2, 234, 3276, 0, 0, 0)

                InputList(310) = I.AddListOption(StringTable.GetResourceString(841731), 3, 234, 3276, 0, 0, 0)

                InputList(339) = I.AddListOption(StringTable.GetResourceString(846370), 1, 234, 3276, 0, 0, 0)

                InputList(340) = I.AddListOption(StringTable.GetResourceString(842078), 0, 234, 3276, 0, 0, 0)

                ' The options repeat the item layout above: PushState before RestoreCursor, then
                ' SetPosition(250, 120, 60) for three options, then PopState.
                I.PushState(True)

                I.RestoreCursor()

                I.SetPosition(250, 120, 60)

                InputList(343) = I.AddListOption(StringTable.GetResourceString(941527), 1, 234, 3276, 0, 0, 0)

                InputList(311) = I.AddListOption(StringTable.GetResourceString(941558), 1, 234, 3276, 0, 0, 0)

                InputList(312) = I.AddListOption(StringTable.GetResourceString(941583), 1, 234, 3276, 0, 0, 0)

                I.PopState(True)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                I.SetSize(70, 140)

                ' Every linked combo ends in 1132. Label 841709 is stored at slot 58 here and at
                ' slot 56 in case 346, with 841731 swapped to match, so the two cases disagree on
                ' those slots.
                InputList(58) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                InputList(56) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                InputList(336) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                InputList(41) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                InputList(42) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                InputList(337) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                InputList(338) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                I.RestoreCursor()

                ' After RestoreCursor, SetPosition(300, 50, 140) starts the second column of six
                ' linked combos, whose fourth arguments run from 1452 to 2308.
                I.SetPosition(300, 50, 140)

                InputList(54) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941620), StringTable.GetResourceString(941627), 1452, 1132)
                InputList(55) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941632), StringTable.GetResourceString(941639), 1453, 1132)
                InputList(51) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                InputList(57) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941656), StringTable.GetResourceString(941665), 2306, 1132)
                InputList(53) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941672), StringTable.GetResourceString(941681), 2308, 1132)
                InputList(52) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941688), StringTable.GetResourceString(941697), 2307, 1132)

            Case 187
                Name = StringTable.GetResourceString(878039)

                ' The highest slot written here is 90, filled by AddThirdCheckBox, so Rows = 90,
                ' as in case 185.
                Rows = 90
                ReDim InputList(Rows)

                I.AddPanel(170, 270, True)

                InputList(1) = I.BuildSummary(1, 1443, I.FormatList(StringTable.GetResourceString(941704), ""), 150)

                InputList(34) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                InputList(7) = I.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(941739), StringTable.GetResourceString(878214), 110)

                InputList(31) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(32) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                ' This Alpha filler differs from the usual form only in its second text id,
                ' 883338.
                InputList(3) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)

                InputList(33) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                ' This CountAtLeast1Range filler passes 309 and 1452, the same numbers as case
                ' 182.
                InputList(4) = I.CreateRangeDataFiller(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(941760), 309, 1452)

                InputList(50) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' The two GT0 fillers share 1441 and end in 632 and 631, counting down. Case 185
                ' uses 634 and 635.
                InputList(5) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(941797), StringTable.GetResourceString(89550), 1441, 632)

                InputList(6) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(941852), StringTable.GetResourceString(883823), 1441, 631)

                I.AddPanel(90, 60)

                InputList(35) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                Dim Fields As PanelBuilder.PassFieldIndexes

                Fields.FirstCode = 85
                Fields.ThirdCode = 86
                Fields.SixthCode = 87

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, Fields, InputList, I)

                InputList(10) = I.AddFirstCheckBox()

                InputList(90) = I.AddThirdCheckBox()

                InputList(89) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(38) = I.AddResetButton()

                InputList(20) = I.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)

                InputList(22) = I.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)

                InputList(39) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Six CaptionIds, 40 to 45, are passed to AddSmallButtons with 1444. This case and
                ' case 181 are the only ones using that helper.
                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId15 = 40
                Buttons.CaptionId16 = 41
                Buttons.CaptionId27 = 42
                Buttons.CaptionId28 = 43
                Buttons.CaptionId29 = 44
                Buttons.CaptionId30 = 45

                PanelBuilder.AddSmallButtons(1444, Buttons, InputList, I, 150)

                I.AddPanel(170, 150)

                InputList(18) = I.AddBackButton()

                I.SetSize(90, 60)

                InputList(21) = I.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                ' The first column holds three combos at SetSize(100, 140). SetPosition(310, 60,
                ' 140) starts two more after RestoreCursor.
                I.SetSize(100, 140)

                InputList(56) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                InputList(54) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                InputList(53) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895889))

                I.RestoreCursor()

                I.SetPosition(310, 60, 140)

                InputList(51) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(941897), StringTable.GetResourceString(941922))
                InputList(52) = I.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(941929), StringTable.GetResourceString(941644))

            Case 346
                Name = StringTable.GetResourceString(878039)

                ' The highest direct slot here is 344, the last list option, while
                ' AddFourthCheckBox fills 342. So Rows = 344 covers both.
                Rows = 344
                ReDim InputList(Rows)

                I.AddPanel(240, 270, True)

                FirstFiles = StringTable.GetResourceString(940793)
                SecondFiles = StringTable.GetResourceString(940816)
                ThirdFiles = StringTable.GetResourceString(941954)
                FourFiles = StringTable.GetResourceString(941977)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                ' This case starts like case 186 but passes 2026 and width 210 to BuildSummary.
                ' Its third and fourth list parts also differ (941954 and 941977).
                InputList(1) = I.BuildSummary(1, 2026, I.FormatList(AllFiles, ""), 210)

                InputList(88) = I.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                InputList(89) = I.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                InputList(34) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(177716))

                InputList(7) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 1196, 3064, "", 110)

                InputList(48) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(941996), 2, 2024, 3065, "", 250)

                InputList(31) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(247586))

                InputList(32) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(841678))

                InputList(2) = I.CreateRangeDataFiller(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)

                InputList(3) = I.CreateRangeDataFiller(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                InputList(33) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(301357))

                InputList(4) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(942063), StringTable.GetResourceString(21503), 1454, 3066)

                FirstFiles = StringTable.GetResourceString(919854)
                SecondFiles = StringTable.GetResourceString(919903)
                ThirdFiles = StringTable.GetResourceString(919942)
                FourFiles = StringTable.GetResourceString(919983)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles

                ' This call passes AllFiles directly as the caption suffix of a
                ' BuildCaptionedControl. Cases 183, 184 and 186 instead prepend 841932 and use
                ' BuildControl.
                InputList(313) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, AllFiles, 325)

                InputList(106) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

                InputList(317) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(117) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(118) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                InputList(329) = I.CreateRangeDataFiller(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                InputList(330) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                FirstFiles = StringTable.GetResourceString(920022)
                SecondFiles = StringTable.GetResourceString(920061)
                ThirdFiles = StringTable.GetResourceString(920090)
                FourFiles = StringTable.GetResourceString(920119)
                FifthFiles = StringTable.GetResourceString(920148)

                AllFiles = FirstFiles & StringTable.GetResourceString(39637) & SecondFiles & StringTable.GetResourceString(39637) & ThirdFiles & StringTable.GetResourceString(39637) & FourFiles & StringTable.GetResourceString(39637) & FifthFiles

                InputList(323) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, AllFiles, 325)

                InputList(320) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                InputList(321) = I.CreateRangeDataFiller(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)

                InputList(322) = I.CreateRangeDataFiller(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                InputList(328) = I.CreateRangeDataFiller(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                InputList(50) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(824698))

                ' Slot 90 holds a basic text box here. For that reason AddThirdCheckBox goes to
                ' slot 94 in this case instead of the slot 90 used in cases 181, 183 to 185 and
                ' 187.
                InputList(90) = I.CreateBasicTextBox(StringTable.GetResourceString(942173))

                InputList(5) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3067)

                InputList(14) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2025, 3069, StringTable.GetResourceString(941241), 195)

                InputList(8) = I.CreateRangeDataFiller(_RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(9731), 1441, 3068)

                InputList(9) = I.CreateRangeDataFiller(_RangeType.Ratio_NE1, StringTable.GetResourceString(942275), StringTable.GetResourceString(867905), 1456, 3070)

                InputList(16) = I.BuildCaptionedControl(_ButtonType.ListBox2, StringTable.GetResourceString(942275), 1, 2028, 3072, "", 110)

                InputList(40) = I.BuildVertSpacer(10)

                InputList(305) = I.AddLabel(StringTable.GetResourceString(941400))

                InputList(91) = I.CreateBasicTextBox(StringTable.GetResourceString(942328))

                ' GE0 is used by this filler only. Its last number, 3071, sits in the 3064 to 3072
                ' run used by the captioned controls and fillers of this case.
                InputList(6) = I.CreateRangeDataFiller(_RangeType.GE0, StringTable.GetResourceString(942389), StringTable.GetResourceString(21503), 1455, 3071)

                I.AddPanel(90, 60)

                InputList(35) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(845779))

                InputList(11) = I.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                InputList(28) = I.AddNumberedCheckBox(46)

                I.EndUpdate()

                InputList(46) = I.CreateRDataFillingButton()

                I.BeginUpdate()

                Dim Fields As PanelBuilder.PassFieldIndexes

                Fields.FifthCode = 110

                ' This mirrors case 186: only FifthCode is set to 110, with procedure type
                ' TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Fields, InputList, I)

                InputList(10) = I.AddFirstCheckBox()

                InputList(94) = I.AddThirdCheckBox()

                InputList(342) = I.AddFourthCheckBox()

                InputList(47) = I.AddSecondCheckBox()

                InputList(38) = I.AddResetButton()

                ' This uses the same nested layout as case 186, with four items per column. The
                ' second column starts at SetPosition(255, 115, 60) between PushState(True) and
                ' PopState(True).
                I.SaveCursor()

                I.SetSize(125, 60)

                InputList(20) = I.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                InputList(308) = I.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)

                InputList(145) = I.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                InputList(331) = I.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                I.PushState(True)

                I.RestoreCursor()

                I.SetPosition(255, 115, 60)

                InputList(44) = I.AddListItem(StringTable.GetResourceString(942456), 5, 3361, 2331, 0, 0, 0)

                InputList(22) = I.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)

                InputList(43) = I.AddListItem(StringTable.GetResourceString(942485), 5, 3361, 2331, 0, 0, 0)

                InputList(45) = I.AddListItem(StringTable.GetResourceString(942520), 5, 3361, 2331, 0, 0, 0)

                I.PopState(True)

                InputList(39) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846160))

                InputList(13) = I.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                Dim Buttons As PanelBuilder.PassSectionWriter

                Buttons.CaptionId15 = 59
                Buttons.CaptionId16 = 65
                Buttons.CaptionId27 = 66
                Buttons.CaptionId28 = 67
                Buttons.CaptionId29 = 68
                Buttons.CaptionId30 = 69

                ' AddPlainButtons gets 2027, the same six CaptionIds as case 186, 150 and Code1.
                PanelBuilder.AddPlainButtons(2027, Buttons, InputList, I, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                I.AddPanel(170, 150, True)

                InputList(18) = I.AddBackButton()

                I.SaveCursor()

                I.SetSize(125, 60)

                ' Unlike case 186, these options use 5, 3361 and 2332 like the rest of the file.
                ' The second column at 1274 to 1280 mirrors the four list items.
                InputList(21) = I.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)

                InputList(310) = I.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                InputList(339) = I.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)

                InputList(340) = I.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                I.PushState(True)

                I.RestoreCursor()

                I.SetPosition(255, 115, 60)

                InputList(343) = I.AddListOption(StringTable.GetResourceString(942456), 5, 3361, 2332, 0, 0, 0)

                InputList(311) = I.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)

                InputList(312) = I.AddListOption(StringTable.GetResourceString(942485), 5, 3361, 2332, 0, 0, 0)

                InputList(344) = I.AddListOption(StringTable.GetResourceString(942520), 5, 3361, 2332, 0, 0, 0)

                I.PopState(True)

                InputList(19) = I.CreateDataFillingFormulaButton(StringTable.GetResourceString(846438))

                I.SaveCursor()

                I.SetSize(70, 140)

                ' The first column repeats case 186's seven linked combos with identical numbers.
                ' Only the slots for the labels 841709 and 841731 are swapped (56 and 58).
                InputList(56) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                InputList(58) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                InputList(336) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                InputList(41) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                InputList(42) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                InputList(337) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                InputList(338) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                I.RestoreCursor()

                ' After RestoreCursor, SetPosition(300, 40, 140) places five linked combos. Their
                ' fourth arguments are 2001, 2029, 2030, 2031 and 2302, and all end in 1132.
                I.SetPosition(300, 40, 140)

                InputList(55) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2001, 1132)

                InputList(51) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2029, 1132)

                InputList(52) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2030, 1132)

                InputList(53) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(942575), StringTable.GetResourceString(942582), 2031, 1132)

                InputList(54) = I.BuildLinkedCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(103272), StringTable.GetResourceString(942587), 2302, 1132)

        End Select
    End Sub
End Module
