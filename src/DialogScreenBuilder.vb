' Builds the control layout for one of six dialog screens (ids 476 to 481): it sets the screen
' title, sizes the items array and fills chosen slots of it with the strings returned by a shared
' PanelBuilder.PanelContext. BuildScreen picks the layout with Select Case on screenId. Each case
' then makes a fixed sequence of calls on panel and stores each result in a fixed slot of items.
' Because panel carries its own state between calls (cursor saves, sizes, positions, update
' calls), the order of calls inside a case is part of the layout, separate from the slot numbers.
' The slot numbers are what later readers of items rely on: items(1) summary, items(8) and
' items(9) range inputs, items(13) text box, items(18) graphic area and items(112) decimals box
' are filled in every case.
Imports Pass2023

''' <summary>
''' Holds the single BuildScreen routine. No module-level state exists, so everything a call
''' produces goes out through its ByRef parameters or through the panel object.
''' </summary>
Module DialogScreenBuilder
    ''' <summary>
    ''' Every parameter is ByRef. screenTitle, itemCount and items are outputs written inside the
    ''' matching Case, and screenId is only read. Passing panel ByRef lets changes made through it
    ''' reach the caller whether PanelContext is a class or a structure. There is no Case Else, so
    ''' for any id outside 476 to 481 no panel method runs and the three outputs keep whatever
    ''' values the caller passed in.
    ''' </summary>
    Public Sub BuildScreen(ByRef screenId As Integer, ByRef screenTitle As String, ByRef itemCount As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)

        ' Visual Basic cases never fall through, so each Case is a complete, independent layout.
        ' Blocks that look shared, such as the status labels, hidden texts, check boxes and list
        ' items, are duplicated in every case and have to be edited separately in each screen that
        ' should change.
        Select Case screenId

            Case 476
                ' All six cases fetch this same title resource id. The screens are told apart by
                ' the summary text in items(1) and by the controls that follow, not by the title.
                screenTitle = StringTable.GetResourceString(878039)
                ' itemCount is the upper bound of items, not its length: ReDim items(200) creates
                ' 201 slots numbered 0 to 200. The highest slot this case writes is items(200),
                ' the extra check box, so any value below 200 here would make that assignment
                ' throw IndexOutOfRangeException.
                itemCount = 200
                ' ReDim without Preserve throws away the array the caller passed and starts a new
                ' one whose elements are all Nothing. Slots this case never assigns stay Nothing
                ' (no case assigns items(0), for example), so code that reads items must allow for
                ' empty slots. The ReDim must come before every items assignment below and before
                ' the AddSmallButtons call, which is handed this array.
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(240, 270, True)
                ' Runs right after AddPanel(240, 270, True), the only AddPanel call in this case
                ' with a third argument. FormatList is an argument here, so it is evaluated on the
                ' panel before BuildSummary runs. Leading zeros in indexes are plain decimal in
                ' Visual Basic, so items(001) is items(1), and items(088) is items(88).
                items(001) = panel.BuildSummary(1, 2825, panel.FormatList(StringTable.GetResourceString(1081395), ""), 250)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                ' The third arguments are written as offsets from -6: -6 + 3 = -3 for items(88)
                ' and -6 + 23 = 17 here, a gap of 20. Editing the shared -6 moves both labels by
                ' the same amount and keeps that gap. Both labels use 550 and the same trailing 0,
                ' 1, and every case repeats this pair unchanged.
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                ' The two hidden texts fill slots 38 and 132 in this case. Screens 478 and 479
                ' keep items(38) but move the second text to items(292), inside their larger
                ' array.
                items(132) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Power and Alpha range inputs are built with identical arguments in all six
                ' screens. Alpha goes to the lower slot, items(8), yet is created after Power,
                ' because panel sees calls in source order, not in slot order. Reordering these
                ' lines changes what panel receives even though the slots stay the same.
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(133) = panel.AddHiddenText(StringTable.GetResourceString(1081490))
                ' Each sub-label is created just before the inputs it precedes in the call
                ' sequence. items(135) comes before items(117) and the keyed input in items(163),
                ' and items(136) comes before items(4).
                items(135) = panel.AddSubLabel(StringTable.GetResourceString(312429))
                ' items(117) and items(4) both use IntegerRange2To500. Apart from their resource
                ' ids, they differ only in the trailing numbers: 513 and 4002 here, 514 and 4003
                ' for items(4).
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081581), StringTable.GetResourceString(1048057), 513, 4002)

                ' AddRangeInputWithDefault takes two more arguments than AddRangeInput: a further
                ' resource string (276833) and a final 0. This keyed input in items(163) appears
                ' in screens 476, 478, 480 and 481. Screens 477 and 479 put an Int_2to500_M1 input
                ' in items(128) instead.
                items(163) = panel.AddRangeInputWithDefault(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1081646), StringTable.GetResourceString(317154), 880, 4004, StringTable.GetResourceString(276833), 0)
                ' Second sub-label, placed between the keyed input and items(4). Screens 478 and
                ' 479 keep the same resource id but store it in items(306).
                items(136) = panel.AddSubLabel(StringTable.GetResourceString(1081711))
                ' Same range type as items(117), with its own label and the numbers 514 and 4003.
                ' Screens 478 and 480/481 also follow the keyed input with this input.
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081772), StringTable.GetResourceString(912019), 514, 4003)

                ' Hidden text in items(137) precedes the tool button. In 478 and 479 the same
                ' resource id lands in items(296), and the tool button there is OddsRatio instead
                ' of StdDev.
                items(137) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                ' items(180) holds the StdDev tool button in 476, 477, 480 and 481. The larger
                ' screens leave slot 180 empty and use items(164) for their tool button.
                items(180) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                ' items(118) and items(119) use the same label resource, 1048204. The first is an
                ' Unbounded_Not0 range input with 2828 and 4005; the second is a ListBox2 list
                ' input.
                items(118) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)
                ' The list input's trailing arguments 1, 1789, 4006, an empty string and 105 are
                ' repeated unchanged in 477, 480 and 481. Only the label resource differs in 480
                ' and 481.
                items(119) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)

                ' StdDevRange input in items(2) with 336 and 3501. Screens 480 and 481 keep the
                ' slot and type but end with 4016, and 478/479 reuse slot 2 for a Prop01 input.
                items(002) = panel.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 3501)

                ' Corr_GE0_LT1_Small with 510 and 3502 is also used in 477, 478 and 479. Screens
                ' 480 and 481 switch to Corr_GE0_LT1 with different resource ids and 4017.
                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 510, 3502)

                ' Second AddPanel call, with no third argument. Its 80, 60 matches the SetSize(80,
                ' 60) used later for the list options. Screens 478 and 479 pass 100 here and use
                ' SetSize(100, 60) correspondingly.
                panel.AddPanel(80, 60)
                ' Hidden text in items(144), the first control after that AddPanel call. The
                ' larger screens store the same resource in items(297).
                items(144) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                ' AddCheckBox takes a resource id plus 1 and 1032, and every screen repeats it
                ' identically in items(11).
                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' AddNumberedCheckBox receives 112, the same number as the slot items(112) that
                ' the decimals box fills two lines later. Every case keeps that pairing, so if the
                ' decimals box moves to another slot, this argument is the other place to look.
                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                ' EndUpdate and BeginUpdate enclose only the AddDecimalsBox call, so the decimals
                ' box is the single control built between them. This three-step order (EndUpdate,
                ' build, BeginUpdate) is identical in all six cases.
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                ' BeginUpdate follows straight after the decimals box; the check boxes below are
                ' then built after it.
                panel.BeginUpdate()
                ' The five parameterless check boxes are created in the order First, Third, Extra,
                ' Second, Array, not in name order, and go to slots 179, 94, 200, 47 and 143.
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                items(094) = panel.AddThirdCheckBox()
                ' items(200) is exactly the upper bound set by itemCount = 200, so it is the last
                ' valid slot. In 478 and 479 the extra check box is moved to items(310).
                items(200) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                ' Screens 478 and 479 move the Third box to items(90) and the Array box to
                ' items(301); only 179 and 47 stay fixed across all screens.
                items(143) = panel.AddArrayCheckBox() 'Can Be Array
                ' The eight AddListItem calls share the trailing arguments 5, 3361, 2331, 0, 0, 0
                ' and differ only in resource id and slot. The later AddListOption block uses 2332
                ' in place of 2331 and several of the same resource ids. For example, 841709 goes
                ' to items(20) here and to items(21) there.
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(040) = panel.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                items(041) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                ' items(90) is a list item only in 476 and 477. Screen 480 omits it, and 478/479
                ' put the Third check box there instead.
                items(090) = panel.AddListItem(StringTable.GetResourceString(981876), 5, 3361, 2331, 0, 0, 0)
                items(092) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(093) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Last list item, in items(42), with resource 1047951, which is also the label of
                ' the items(164) combo list in group 2.
                items(042) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                ' Error-message hidden text in items(142). It is followed by the input text box in
                ' items(13), built with AddInputTextBox using 1034, 510, 0 and 80.
                items(142) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.AddInputTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2837, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' items(18) is the graphic area in every case, created right after AddPanel(170,
                ' 150). Just before that, PanelBuilder.AddSmallButtons is the one call made
                ' through the module name rather than through panel. It is handed both the items
                ' array and the panel, which is why it has to come after the ReDim. Its first
                ' argument is 2837 here and in case 480; the other cases pass 2829, 2833, 2835 and
                ' 2838.
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SaveCursor()

                '************************************************************************'
                '----------------Labels----------------'
                panel.SetSize(80, 60)

                ' SaveCursor and SetSize(80, 60) run before this block. The six AddListOption
                ' calls mirror the AddListItem block in argument shape but use 2332, and they go
                ' to different slots (21, 39, 44, 45, 91, 48).
                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(039) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(044) = panel.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                items(045) = panel.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                ' Resource 906136 appears here as a list option, while the list items used 981876
                ' in this position. The two blocks are not one-to-one.
                items(091) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(048) = panel.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                ' Closing hidden text in items(19); every screen ends the list options with this
                ' same resource in slot 19.
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '----------------End Labels------------'

                '****************************************************************'

                '--------------Lists---------------'

                panel.SaveCursor()
                ' Another SaveCursor precedes this SetSize(80, 140), which sets the size for the
                ' combo lists that follow. RestoreCursor comes only after the first combo group,
                ' just before SetPosition starts group 2.
                panel.SetSize(80, 140)

                ' Each AddComboList passes ComboBox2, a label resource, a second resource, a
                ' distinct number and the shared 1132. The first two, in slots 162 and 161, reuse
                ' the label resources 841709 and 841731 that the Power and Alpha range inputs
                ' used.
                items(162) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)


                ' Combos 150 to 154 take the numbers 2167, 2168, 2171, 2177 and 2178. Slots 150
                ' and 151 reuse the labels 1048538 and 1048559 of list items 40 and 41.
                items(150) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)

                ' RestoreCursor is followed immediately by SetPosition, which sets an explicit
                ' position for group 2. The middle argument differs per screen: 65 here, 70 in 477
                ' and 480, 50 in 478 and 479, and 40 in 481. Only 478 changes the first value, to
                ' 330.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(300, 65, 140)

                ' The group 2 combo in items(155), with 886937, 276833 and 2174, reappears
                ' unchanged in 477, 480 and 481. Resource 276833 is also the extra resource of the
                ' keyed input in items(163).
                items(155) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                ' items(158) here uses 975102, 178762 and 2826. In 477 the same slot holds a
                ' different combo, so a slot number alone does not identify a combo across
                ' screens.
                items(158) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)
                ' items(164) closes group 2 with 1047951, 921222 and 882. Screen 480 moves it to
                ' the start of group 2, and 481 moves it into the first group.
                items(164) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)

            ' Case 477 follows 476 almost call for call. It differs in the title panel value 235,
            ' the summary ids 2830 and 1081858, the labels and numbers of items(117) and items(4),
            ' an Int_2to500_M1 input in items(128) replacing the keyed items(163),
            ' AddSmallButtons(2829, ...), and a four-combo group 2.
            Case 477
                screenTitle = StringTable.GetResourceString(878039)
                itemCount = 200
                ' Same bounds as 476: 201 slots, with items(200) again the last one written, by
                ' the extra check box.
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(235, 270, True)
                ' Same summary shape as 476, with 2830 and a different FormatList resource, and
                ' the same closing 250.
                items(001) = panel.BuildSummary(1, 2830, panel.FormatList(StringTable.GetResourceString(1081858), ""), 250)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                items(132) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(133) = panel.AddHiddenText(StringTable.GetResourceString(1081490))
                items(135) = panel.AddSubLabel(StringTable.GetResourceString(312429))
                ' Label resource 970859 and the numbers 513 and 4007 replace 476's 1081581 and
                ' 4002. The second resource, 1048057, is unchanged.
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(970859), StringTable.GetResourceString(1048057), 513, 4007)

                items(136) = panel.AddSubLabel(StringTable.GetResourceString(1081711))
                ' items(4) comes directly after its sub-label and uses 514 and 4008. There is no
                ' keyed input between the two sub-labels in this screen.
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081953), StringTable.GetResourceString(912019), 514, 4008)

                ' The Int_2to500_M1 input comes after items(4), where 476 put its keyed input
                ' before it. It passes 881, 4009, the extra resource 178762 and a final 0.
                items(128) = panel.AddRangeInputWithDefault(Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(1082022), StringTable.GetResourceString(322201), 881, 4009, StringTable.GetResourceString(178762), 0)

                items(137) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                items(180) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                items(118) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1048204), StringTable.GetResourceString(89543), 2828, 4005)
                ' The list input is identical to 476's, including the label resource 1048204
                ' shared with items(118).
                items(119) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1048204), 1, 1789, 4006, "", 105)

                items(002) = panel.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 3501)

                ' items(6) matches 476 exactly, as do the AddPanel(80, 60) call and the check-box
                ' block after it.
                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 510, 3502)

                panel.AddPanel(80, 60)
                items(144) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                ' The same EndUpdate, decimals box, BeginUpdate sequence as every other screen;
                ' the 112 passed just above still matches the items(112) slot.
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                items(094) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                items(143) = panel.AddArrayCheckBox() 'Can Be Array
                ' These list items use the same eight resource ids and slots as 476.
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(040) = panel.AddListItem(StringTable.GetResourceString(1048538), 5, 3361, 2331, 0, 0, 0)
                items(041) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(090) = panel.AddListItem(StringTable.GetResourceString(981876), 5, 3361, 2331, 0, 0, 0)
                items(092) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(093) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(042) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.AddInputTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2829, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' The same graphic-area slot as 476. The only difference since the text box is
                ' that AddSmallButtons receives 2829.
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SaveCursor()

                '************************************************************************'
                '----------------Labels----------------'
                panel.SetSize(80, 60)

                ' The list options match 476's block, with the same six resources and slots.
                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(039) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(044) = panel.AddListOption(StringTable.GetResourceString(1048538), 5, 3361, 2332, 0, 0, 0)
                items(045) = panel.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(091) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(048) = panel.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '----------------End Labels------------'

                '****************************************************************'

                '--------------Lists---------------'

                panel.SaveCursor()
                ' The same SaveCursor and SetSize(80, 140) preparation as 476 for the first combo
                ' group.
                panel.SetSize(80, 140)
                items(162) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)


                ' Combos 150 to 154 repeat 476's arguments exactly, so only group 2 differs
                ' between the two screens.
                items(150) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)
                items(152) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                items(153) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 2177, 1132)
                items(154) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 2178, 1132)

                ' RestoreCursor, then SetPosition(300, 70, 140): the middle value is 70 here,
                ' against 65 in 476.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(300, 70, 140)
                items(155) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                ' items(158) here takes 877723, 322201 and 2172, whereas 476 used this slot for a
                ' 975102/178762 combo with 2826. Resource 322201 is also the label of this
                ' screen's Int_2to500_M1 input.
                items(158) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                ' items(159) is filled only in this screen among 476, 477, 480 and 481. It uses
                ' 877851, 322697 and 2173.
                items(159) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                ' The same final combo as 476, in items(164), so group 2 has four combos here
                ' against five in 476.
                items(164) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)

                '---------------End Group 2--------------'


            Case 478
                screenTitle = StringTable.GetResourceString(878039)
                ' Screens 478 and 479 need 313 slots (0 to 312) because they move hidden texts,
                ' sub-labels and several check boxes into slots 292 to 312. items(312), a list
                ' option, is the highest index written, so 312 is the smallest bound that works.
                itemCount = 312
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(245, 270, True)
                ' Title panel value 245 and summary ids 2831 and 1082091; the other summary
                ' arguments match 476.
                items(001) = panel.BuildSummary(1, 2831, panel.FormatList(StringTable.GetResourceString(1082091), ""), 250)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                ' The status labels keep slots 88 and 89 even in the larger array.
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                ' The second hidden file text moves from slot 132 to 292. Later hidden texts
                ' follow the same pattern: 293, 296, 297 and 302.
                items(292) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Power and Alpha inputs are unchanged from the smaller screens.
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(293) = panel.AddHiddenText(StringTable.GetResourceString(1081490))
                ' The sub-label moves to items(305), and the second one to items(306).
                items(305) = panel.AddSubLabel(StringTable.GetResourceString(312429))
                ' items(117) keeps 476's label 1081581 and 513/4002, but its second resource is
                ' 2681 instead of 1048057.
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081581), StringTable.GetResourceString(2681), 513, 4002)

                ' The keyed input is identical to 476's, including the default resource 276833 and
                ' the final 0.
                items(163) = panel.AddRangeInputWithDefault(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1081646), StringTable.GetResourceString(317154), 880, 4004, StringTable.GetResourceString(276833), 0)
                items(306) = panel.AddSubLabel(StringTable.GetResourceString(1081711))
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081772), StringTable.GetResourceString(912019), 514, 4003)

                items(296) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                ' The tool button is OddsRatio and goes to items(164), the slot the smaller
                ' screens use for a combo list. Slot 180 stays empty in this case.
                items(164) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' formatText is declared inside this Case block, so its scope ends with the case.
                ' That is why Case 479 can declare the same name again. FormatList runs before
                ' AddListInput uses the result.
                Dim formatText As String = panel.FormatList(StringTable.GetResourceString(1082265), "")
                ' Unlike the other list inputs, items(31) passes 0 in the third position and
                ' formatText as the sixth argument, ending with 115.
                items(031) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2832, 4011, formatText, 115)
                items(003) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)

                ' Four pairs follow, each made of a range input and a BuildControl ListBox2 whose
                ' last resource repeats that input's label: 867679 for items(3) and items(240),
                ' 867741 for 118 and 241, 867796 for 123 and 242, 1082541 for 124 and 243. The
                ' list slots 240 to 243 are consecutive, one per pair.
                items(240) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)
                ' BeginUpdate follows each of the four ListBox2 controls, four calls in all, with
                ' no EndUpdate between them. The next EndUpdate in this case is the one before the
                ' decimals box.
                panel.BeginUpdate()
                ' PDiff_Full_LEP5_NE0 with 938 and 1958; its label 867741 is repeated by the list
                ' control in items(241).
                items(118) = panel.AddRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89529), 938, 1958)
                items(241) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 115)
                panel.BeginUpdate()
                ' The two Ratio_NE1 inputs share the second resource 871349 and the number 444.
                ' They differ only in label and in the last number, 1959 versus 1960.
                items(123) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                items(242) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)
                panel.BeginUpdate()
                items(124) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1082541), StringTable.GetResourceString(871349), 444, 1960)
                items(243) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1082610), StringTable.GetResourceString(1082541), 115)
                panel.BeginUpdate()

                ' Slot 2 holds a Prop01 input here, ending with 3179, where the smaller screens
                ' keep a StdDevRange input.
                items(002) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)

                ' BuildVertSpacer(5) takes items(40), a slot the smaller screens use for a list
                ' item. The list items in this case avoid 40.
                items(040) = panel.BuildVertSpacer(5)

                ' Four title labels fill consecutive slots 190 to 193, in that order.
                items(190) = panel.AddTitleLabel(StringTable.GetResourceString(1082633))
                items(191) = panel.AddTitleLabel(StringTable.GetResourceString(868062))
                items(192) = panel.AddTitleLabel(StringTable.GetResourceString(868153))
                items(193) = panel.AddTitleLabel(StringTable.GetResourceString(1082722))

                ' Sub-label in items(309), placed just before the items(6) correlation input.
                items(309) = panel.AddSubLabel(StringTable.GetResourceString(905941))

                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 510, 3502)

                ' AddPanel with 100 instead of 80, matching the SetSize(100, 60) used for this
                ' case's list options.
                panel.AddPanel(100, 60)
                items(297) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The same 112 pairing with the decimals box as in the other screens.
                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                ' Here the Third check box goes to items(90), the extra box to 310 and the array
                ' box to 301.
                items(090) = panel.AddThirdCheckBox()
                items(310) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                items(301) = panel.AddArrayCheckBox() 'Can Be Array
                ' Ten list items here against eight in 476, in scattered slots (20, 100, 22, 32,
                ' 46, 45, 311, 33, 34, 101). The matching AddListOption block below uses the same
                ' ten resource ids in the same order.
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                items(032) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                items(046) = panel.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                items(045) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                items(311) = panel.AddListItem(StringTable.GetResourceString(940344), 5, 3361, 2331, 0, 0, 0)
                items(033) = panel.AddListItem(StringTable.GetResourceString(1082862), 5, 3361, 2331, 0, 0, 0)
                items(034) = panel.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(101) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' Error-message hidden text in items(302) instead of 142.
                items(302) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2833, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' The text box in items(13) is built with BuildControl in this screen rather than
                ' AddInputTextBox. It passes two resource ids, 846181 and 846192, then 510, 0 and
                ' 80. AddSmallButtons receives 2833.
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SetSize(100, 60)

                ' No SaveCursor precedes this block in this screen; SetSize(100, 60) alone sets
                ' the size before the ten list options.
                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(103) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                items(106) = panel.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                items(107) = panel.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                items(109) = panel.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                items(110) = panel.AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)
                items(111) = panel.AddListOption(StringTable.GetResourceString(1082862), 5, 3361, 2332, 0, 0, 0)
                ' items(312) is the upper bound set by itemCount, so this is the last valid slot.
                items(312) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(108) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' Same closing hidden text in items(19) as every screen.
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '--------------Lists---------------'

                panel.SaveCursor()
                ' SaveCursor, then a wider SetSize(110, 140) for the first combo group.
                panel.SetSize(110, 140)

                ' Most combos here come from BuildControl with only a type and two resource ids
                ' and no numbers. Only items(160) and items(161) use AddComboList.
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))

                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                ' These two AddComboList calls reuse the 1047983/317154/2175 and
                ' 1047990/1047997/2176 arguments that 476 used in slots 156 and 157.
                items(160) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(161) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(975102))

                ' RestoreCursor, then SetPosition(330, 50, 140). The first value is 330 only in
                ' this screen; the others use 300.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(330, 50, 140)


                ' The group 2 BuildControl combos (slots 151, 156, 158, 159, 152) each pass a
                ' label and a second resource. Case 479 reuses these second resources as labels
                ' for the same slots.
                items(151) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                items(156) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868762), StringTable.GetResourceString(868787))
                items(158) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868794), StringTable.GetResourceString(868819))
                items(159) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868826), StringTable.GetResourceString(868853))
                items(152) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))

                ' items(178) closes group 2 with 883124, the resource of the last list item and
                ' option in this screen.
                items(178) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1082871), StringTable.GetResourceString(883124))


            ' Case 479 mirrors 478. It differs in the summary ids 2834 and 1082892, items(117) and
            ' items(4) labels with 4007 and 4008, an Int_2to500_M1 input in items(128) instead of
            ' the keyed input, list items 311 and 33 using 14668 and 886937, AddSmallButtons(2835,
            ' ...), and AddComboList in place of BuildControl for every combo.
            Case 479
                screenTitle = StringTable.GetResourceString(878039)
                itemCount = 312
                ' Same 313-slot array as 478; items(312) is again the highest index written.
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(245, 270, True)
                items(001) = panel.BuildSummary(1, 2834, panel.FormatList(StringTable.GetResourceString(1082892), ""), 250)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                items(292) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(293) = panel.AddHiddenText(StringTable.GetResourceString(1081490))
                items(305) = panel.AddSubLabel(StringTable.GetResourceString(312429))
                ' Identical to 477's items(117), with label 970859, 1048057, 513 and 4007.
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(970859), StringTable.GetResourceString(1048057), 513, 4007)

                items(306) = panel.AddSubLabel(StringTable.GetResourceString(1081711))
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1081953), StringTable.GetResourceString(912019), 514, 4008)

                ' Same Int_2to500_M1 arguments as 477, including 881, 4009 and 178762.
                items(128) = panel.AddRangeInputWithDefault(Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(1082022), StringTable.GetResourceString(322201), 881, 4009, StringTable.GetResourceString(178762), 0)

                items(296) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                items(164) = panel.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' A fresh declaration scoped to this Case, independent of the one in 478.
                Dim formatText As String = panel.FormatList(StringTable.GetResourceString(1082265), "")
                items(031) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2832, 4011, formatText, 115)
                items(003) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)

                ' The same four range/ListBox2 pairs and BeginUpdate calls as 478.
                items(240) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)
                panel.BeginUpdate()
                items(118) = panel.AddRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89529), 938, 1958)
                items(241) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(867741), 115)
                panel.BeginUpdate()
                items(123) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                items(242) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)
                panel.BeginUpdate()
                items(124) = panel.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1082541), StringTable.GetResourceString(871349), 444, 1960)
                items(243) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1082610), StringTable.GetResourceString(1082541), 115)
                panel.BeginUpdate()

                ' Prop01 input in slot 2 ending with 3179, as in 478.
                items(002) = panel.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)

                items(040) = panel.BuildVertSpacer(5)

                items(190) = panel.AddTitleLabel(StringTable.GetResourceString(1082633))
                items(191) = panel.AddTitleLabel(StringTable.GetResourceString(868062))
                items(192) = panel.AddTitleLabel(StringTable.GetResourceString(868153))
                items(193) = panel.AddTitleLabel(StringTable.GetResourceString(1082722))

                items(309) = panel.AddSubLabel(StringTable.GetResourceString(905941))

                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1_Small, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 510, 3502)

                panel.AddPanel(100, 60)
                items(297) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The 112 argument still matches the decimals slot below.
                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                items(090) = panel.AddThirdCheckBox()
                items(310) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                items(301) = panel.AddArrayCheckBox() 'Can Be Array
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                items(032) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                items(046) = panel.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                items(045) = panel.AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                ' These two list items use 14668 and 886937 where 478 used 940344 and 1082862. The
                ' list options below change in the same two positions.
                items(311) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(033) = panel.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                items(034) = panel.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(101) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(302) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2835, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' Graphic area in items(18), after the BuildControl text box and
                ' AddSmallButtons(2835, ...).
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SetSize(100, 60)

                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(103) = panel.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                items(106) = panel.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                items(107) = panel.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                items(109) = panel.AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                ' The options at 110 and 111 match the changed list items, so the two blocks stay
                ' in step.
                items(110) = panel.AddListOption(StringTable.GetResourceString(14668), 5, 3361, 2332, 0, 0, 0)
                items(111) = panel.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(108) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '--------------Lists---------------'

                panel.SaveCursor()
                ' The narrowest combo size of any screen, 65, is set after SaveCursor.
                panel.SetSize(65, 140)

                ' The first combo group is five AddComboList calls whose arguments repeat combos
                ' from 476 and 477 (397, 395, 2174, 2172, 2173) but in different slots.
                items(157) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(155) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(153) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(154) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2172, 1132)
                items(160) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877851), StringTable.GetResourceString(322697), 2173, 1132)
                ' RestoreCursor precedes SetPosition(300, 50, 140), which uses the same middle
                ' value 50 as 478 but the usual first value 300.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(300, 50, 140)


                ' The group 2 labels here (127781, 868787, 868819, 868853, 127788) are the second
                ' resources 478 passed for the same slots. Each call adds its own resource and a
                ' number: 409, 1086, 1087, 1088 and 412.
                items(151) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 409, 1132)
                items(156) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 1086, 1132)
                items(158) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 1087, 1132)
                items(159) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868853), StringTable.GetResourceString(1083071), 1088, 1132)
                items(152) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 412, 1132)

                ' items(178) now takes 883124 as its label, with 921222 and 882. These are the
                ' numbers the smaller screens pass for their items(164) combo.
                items(178) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 882, 1132)


            ' Case 480 keeps 476's outline. It changes the title value to 215, the summary to 2836
            ' and 1083078, and the input labels and numbers (4012 to 4014). It adds a list input
            ' in items(113) and a second Unbounded_Not0 input in items(114), switches items(6) to
            ' Corr_GE0_LT1, drops list item 90, and adds combo 149.
            Case 480
                screenTitle = StringTable.GetResourceString(878039)
                itemCount = 200
                ' 201 slots again; items(200) holds the extra check box.
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(215, 270, True)
                ' Summary number 2836 is shared with 481, while the closing 250 matches the other
                ' screens; 481 passes 230.
                items(001) = panel.BuildSummary(1, 2836, panel.FormatList(StringTable.GetResourceString(1083078), ""), 250)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                items(132) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(133) = panel.AddHiddenText(StringTable.GetResourceString(1083181))
                items(135) = panel.AddSubLabel(StringTable.GetResourceString(1083260))
                ' The label 1083297 and 4012 are new, and 513 and 1048057 are kept from 476.
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083297), StringTable.GetResourceString(1048057), 513, 4012)

                ' The keyed input passes 4014 while items(4) below passes 4013, so the numbers run
                ' in call order 4012, 4014, 4013.
                items(163) = panel.AddRangeInputWithDefault(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1083342), StringTable.GetResourceString(317154), 880, 4014, StringTable.GetResourceString(276833), 0)
                items(136) = panel.AddSubLabel(StringTable.GetResourceString(1083387))
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083436), StringTable.GetResourceString(912019), 514, 4013)

                items(137) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                ' StdDev tool button in items(180), as in 476 and 477.
                items(180) = panel.BuildToolButton(Enums._ToolButton.StdDev)

                ' This list input passes a plain resource string as its sixth argument, where 478
                ' passed formatText, and ends with 190 rather than 105 or 115.
                items(113) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                ' The two Unbounded_Not0 inputs share 89543 and 2828. They differ in label and in
                ' 4039 versus 4040, and 481 keeps this pair but ends items(118) with 4041.
                items(114) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                items(118) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4040)

                ' Same trailing arguments as 476's list input, but with label resource 1083592.
                items(119) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                ' StdDevRange in items(2) ends with 4016 instead of 3501.
                items(002) = panel.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4016)

                ' Corr_GE0_LT1, not the _Small variant, with second resource 89529 and 4017.
                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)

                panel.AddPanel(80, 60)
                items(144) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The numbered check box and decimals box sequence is unchanged.
                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                items(094) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                items(143) = panel.AddArrayCheckBox() 'Can Be Array
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Seven list items here, against eight in 476: slot 90 is skipped, and 1083712
                ' replaces 1048538 in slot 40.
                items(040) = panel.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                items(041) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(092) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(093) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(042) = panel.AddListItem(StringTable.GetResourceString(1047951), 5, 3361, 2331, 0, 0, 0)
                items(142) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.AddInputTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2837, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' The graphic area follows AddSmallButtons(2837, ...), the same first argument as
                ' 476.
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SaveCursor()

                '************************************************************************'
                '----------------Labels----------------'
                panel.SetSize(80, 60)

                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(039) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' The list option in slot 44 uses 1083712 to match list item 40.
                items(044) = panel.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                items(045) = panel.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(091) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(048) = panel.AddListOption(StringTable.GetResourceString(1047968), 5, 3361, 2332, 0, 0, 0)
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '----------------End Labels------------'

                '****************************************************************'

                '--------------Lists---------------'

                panel.SaveCursor()
                ' The same SaveCursor and SetSize(80, 140) preparation as 476.
                panel.SetSize(80, 140)

                items(162) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                ' items(149) is filled only in 480 and 481. It uses 1003114, 1083731 and 2869.
                items(149) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                items(150) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)

                ' RestoreCursor, then SetPosition(300, 70, 140), the same as 477.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(300, 70, 140)

                ' items(164) opens group 2 in this screen, whereas 476 placed it last.
                items(164) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047951), StringTable.GetResourceString(921222), 882, 1132)

                ' The remaining four group 2 combos repeat 476's slots 155 to 158 with identical
                ' arguments.
                items(155) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)

            ' Case 481 follows 480 with a few changes. The summary uses 1081395 and 230,
            ' items(118) ends with 4041, and a Ratio_GE00 input is added in items(120). There is
            ' an extra list item and option (1083807), AddSmallButtons(2838, ...), items(164)
            ' moves into the first combo group, and group 2 starts with items(152).
            Case 481
                screenTitle = StringTable.GetResourceString(878039)
                itemCount = 200
                ' Bounds of 200 as in 480; items(200) is still the extra check box.
                ReDim items(itemCount)

                '********************************************************************************
                '********************************************************************************

                '----------------------Row 1 - Title Row---------------------'

                panel.AddPanel(215, 270, True)
                ' Reuses 476's summary resource 1081395 with 480's 2836, and is the only screen to
                ' pass 230 instead of 250.
                items(001) = panel.BuildSummary(1, 2836, panel.FormatList(StringTable.GetResourceString(1081395), ""), 230)

                '------------------------------------------------------------------'
                '----------------------Column Status Texts---------------------'

                ''' Hidden Status Text Box
                items(088) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -6 + 3, 0, 1)
                items(089) = panel.AddLabel(StringTable.GetResourceString(867364), 550, -6 + 23, 0, 1)

                '-------------------------Hidden File Name Buttons----------------

                items(038) = panel.AddHiddenText(StringTable.GetResourceString(247586))

                items(132) = panel.AddHiddenText(StringTable.GetResourceString(841678))

                '--------------------------- LISTS ----------------------------------------

                items(009) = panel.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(008) = panel.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                '--------------------------- INPUTS ----------------------------------------
                ' BUTTONS

                items(133) = panel.AddHiddenText(StringTable.GetResourceString(1083181))
                items(135) = panel.AddSubLabel(StringTable.GetResourceString(1083260))
                items(117) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083297), StringTable.GetResourceString(1048057), 513, 4012)

                items(163) = panel.AddRangeInputWithDefault(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(1083342), StringTable.GetResourceString(317154), 880, 4014, StringTable.GetResourceString(276833), 0)
                items(136) = panel.AddSubLabel(StringTable.GetResourceString(1083387))
                items(004) = panel.AddRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1083436), StringTable.GetResourceString(912019), 514, 4013)

                items(137) = panel.AddHiddenText(StringTable.GetResourceString(824698))
                items(180) = panel.BuildToolButton(Enums._ToolButton.StdDev)

                items(113) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1083495), 0, 2868, 4038, StringTable.GetResourceString(1083530), 190)

                items(114) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1002840), StringTable.GetResourceString(89543), 2828, 4039)
                ' Same as 480's items(118) except that the last number is 4041.
                items(118) = panel.AddRangeInput(Enums._RangeType.Unbounded_Not0, StringTable.GetResourceString(1083549), StringTable.GetResourceString(89543), 2828, 4041)

                items(119) = panel.AddListInput(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1083592), 1, 1789, 4006, "", 105)

                items(002) = panel.AddRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 336, 4016)
                ' Ratio_GE00 input in items(120) passes 336 like the StdDevRange input above it,
                ' and ends with 4018, one past items(6)'s 4017.
                items(120) = panel.AddRangeInput(Enums._RangeType.Ratio_GE00, StringTable.GetResourceString(1083742), StringTable.GetResourceString(89529), 336, 4018)

                items(006) = panel.AddRangeInput(Enums._RangeType.Corr_GE0_LT1, StringTable.GetResourceString(1083649), StringTable.GetResourceString(89529), 510, 4017)

                panel.AddPanel(80, 60)
                items(144) = panel.AddHiddenText(StringTable.GetResourceString(845779))

                items(011) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(028) = panel.AddNumberedCheckBox(112) 'Rows
                panel.EndUpdate()
                items(112) = panel.AddDecimalsBox() 'Decimals
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox() 'Directory / File
                items(094) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(047) = panel.AddSecondCheckBox()
                items(143) = panel.AddArrayCheckBox() 'Can Be Array
                items(020) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(022) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(040) = panel.AddListItem(StringTable.GetResourceString(1083712), 5, 3361, 2331, 0, 0, 0)
                items(041) = panel.AddListItem(StringTable.GetResourceString(1048559), 5, 3361, 2331, 0, 0, 0)
                items(092) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(093) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Slot 42 takes 883124 here instead of 1047951, and the new slot 43 adds 1083807.
                ' That makes eight list items.
                items(042) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(043) = panel.AddListItem(StringTable.GetResourceString(1083807), 5, 3361, 2331, 0, 0, 0)
                items(142) = panel.AddHiddenText(StringTable.GetResourceString(846160)) 'Input Error Message

                '-----------------------------------Input TEXTBOX ---------------------------'

                items(013) = panel.AddInputTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                '------------------------------------- OUTPUT POWER TEXTBOX --------------------'

                PanelBuilder.AddSmallButtons(2838, items, panel, 150)

                '-------------------------------------------------------------------------------'
                '------------------  OUTPUT GRAPHIC AREA  -----------------------'
                '-------------------------------------------------------------------------------'

                panel.AddPanel(170, 150)
                ' Graphic area after AddSmallButtons(2838, ...), the only screen to pass 2838.
                items(018) = panel.AddGraphicArea()

                '------------------------END Output Graphic Area-------------------------'

                panel.SaveCursor()

                '************************************************************************'
                '----------------Labels----------------'
                panel.SetSize(80, 60)

                items(021) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(039) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(044) = panel.AddListOption(StringTable.GetResourceString(1083712), 5, 3361, 2332, 0, 0, 0)
                items(045) = panel.AddListOption(StringTable.GetResourceString(1048559), 5, 3361, 2332, 0, 0, 0)
                items(091) = panel.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(048) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                ' The extra option in items(49) matches list item 43, and slot 48 matches list
                ' item 42's 883124.
                items(049) = panel.AddListOption(StringTable.GetResourceString(1083807), 5, 3361, 2332, 0, 0, 0)
                items(019) = panel.AddHiddenText(StringTable.GetResourceString(846438))

                '----------------End Labels------------'

                '****************************************************************'

                '--------------Lists---------------'

                panel.SaveCursor()
                panel.SetSize(80, 140)

                ' The first group combos 162, 161 and 149 to 151 repeat 480's arguments.
                items(162) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)

                items(149) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1003114), StringTable.GetResourceString(1083731), 2869, 1132)
                items(150) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048538), StringTable.GetResourceString(1048295), 2167, 1132)
                items(151) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1048559), StringTable.GetResourceString(921204), 2168, 1132)

                ' items(164) joins the first group here, with 883124 as its label, before
                ' RestoreCursor.
                items(164) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 882, 1132)

                ' RestoreCursor, then SetPosition(300, 40, 140), the smallest middle value of any
                ' screen.
                panel.RestoreCursor()

                '---------------Begin Group 2--------------'

                panel.SetPosition(300, 40, 140)


                ' items(152) opens group 2 with 1083807, the same resource as the new list item
                ' and option, and the number 2839.
                items(152) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1083807), StringTable.GetResourceString(1083814), 2839, 1132)


                ' The last four combos match 480's slots 155 to 158 exactly.
                items(155) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2174, 1132)
                items(156) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 2175, 1132)
                items(157) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 2176, 1132)
                items(158) = panel.AddComboList(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2826, 1132)

        End Select

    End Sub

End Module
