' Fills a dialog layout for one of three analysis screens, selected by module number 444, 447 or
' 471. The window title, the highest slot index and a string array of control specs go back to the
' caller through ByRef parameters. Each case resizes the array and then walks the shared
' PanelBuilder.PanelContext through three AddPanel sections in a fixed order: main inputs, then
' check boxes and buttons with two columns of list items, then output options and combo boxes.
' Calls such as AddHeading, AddRangeInput, AddListItem and AddComboBox return a value stored at a
' fixed index of specs, so a control is identified by its index, not by when it was created.
' LayoutBuilder5 and PanelBuilder.AddSmallButtons receive the same array and context partway
' through, and PushState/PopState and EndUpdate/BeginUpdate appear in matched pairs that must stay
' in order around the controls they enclose.
Imports Pass2023

''' <summary>
''' Holds one procedure and no fields, so the only results it produces are its ByRef arguments and
''' the calls it makes on the context object.
''' </summary>
Module ReportLayoutBuilder4

    ''' <summary>
    ''' All four parameters are ByRef, so the assignments to windowTitle, lastIndex and specs reach
    ''' the caller. If moduleId matches none of the cases, the Select Case falls through with no
    ''' Case Else: the title, index and array keep whatever the caller passed, and the context
    ''' receives no calls.
    ''' </summary>
    Public Sub BuildReportLayout(ByRef moduleId As Integer, ByRef windowTitle As String, ByRef lastIndex As Integer, ByRef specs() As String, ByRef context As PanelBuilder.PanelContext)
        ' Variables declared with Dim inside a Case block are scoped to that block, which is why
        ' summaryList, inputLeft, columnOffset and the width variables can be redeclared in each
        ' case without a conflict.
        Select Case moduleId
        Case 444 'Select Case for ModuleID 444
            ' All three cases assign the same title key and the same lastIndex of 210, so the
            ' window title does not tell the screens apart; only moduleId and the filled slots do.
            windowTitle = StringTable.GetResourceString(878039)
            lastIndex = 210
            ' ReDim without Preserve makes a new array of 211 slots, indices 0 through 210, and
            ' drops anything the caller passed in. Any slot this case never assigns stays Nothing.
            ' Index 210 is the highest one written here (the close button), so a new slot above
            ' 210 needs lastIndex raised first, or the assignment throws IndexOutOfRangeException.
            ReDim specs(lastIndex)
            ' This is the first of three AddPanel calls in this case, and the controls written
            ' between it and the next AddPanel form the main section. This case passes an extra -4
            ' before True, while 447 and 471 call it with three arguments.
            context.AddPanel(250, 270, -4, True)

            Dim summaryList As String

            Dim groupWidth As Integer
            groupWidth = 551

            ' The formatted list is built once and handed to BuildSummary together with the
            ' numbers 1, 2717 and 150. The result is kept at slot 186, which all three cases use
            ' for the same purpose.
            summaryList = context.FormatList(StringTable.GetResourceString(1075611), "")
            specs(186) = context.BuildSummary(1, 2717, summaryList, 150) 'Analysis Specifications

            ' The two labels at slots 58 and 59 pass the same 550, 0 and 1 and differ only in the
            ' third argument, -3 versus 17. Case 471 does not create these labels and uses slot 58
            ' for a multi-line text box instead, so a slot index does not imply one kind of
            ' control across cases.
            specs(58) = context.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1) '1 sample K-S test
            specs(59) = context.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1) '2 sample K-S test

            specs(4) = context.AddHeading(StringTable.GetResourceString(177716)) 'Hypotheses:

            ' Slot 5 is a ListBox2 list with the flag 1, where the later lists pass 0. It has no
            ' prepared item list, and its width is 110.
            specs(5) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110) '1 proportion

            Dim dataColumn, actualWidth As Integer
            dataColumn = 135
            specs(139) = context.AddHeading(StringTable.GetResourceString(841678)) 'Assumed Data:
            specs(165) = context.AddHeading(StringTable.GetResourceString(247586)) ' Actual Data:
            ' The text keys 841709 and 841731 used here come back later as labels for list items,
            ' list options and combo boxes, so the resource behind each key feeds four controls at
            ' once.
            specs(31) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'Power:
            specs(32) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907) '	Alpha level:

            Dim columnOffset, itemWidth As Integer
            columnOffset = 95
            specs(30) = context.AddHeading(StringTable.GetResourceString(1075670)) 'Compute
            specs(34) = context.AddHeading(StringTable.GetResourceString(1075761)) '<< Parameters >>
            ' Slots 9 and 69 use different range types but share the fourth argument 1897. The
            ' number of groups and the percentage appear to be kept together in one place.
            specs(9) = context.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
            specs(69) = context.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)


            Dim inputLeft As Integer, rowList, p1List As String

            ' inputLeft (614) sets the horizontal position of the Input tool button and is also
            ' passed to both LayoutBuilder5 calls. Changing it moves more than this one button.
            inputLeft = 614
            specs(35) = context.AddHeading(StringTable.GetResourceString(1075871)) 'Input:
            specs(111) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft, 3909) '&Input...
            rowList = context.FormatList(StringTable.GetResourceString(1075924), "") ' select row
            ' rowList, formatted just above, is the item list for the worksheet list at slot 2,
            ' with width 280. The same sequence of slots 35, 111, 2, 74, 6, 114 and 160 occurs in
            ' all three cases.
            specs(2) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, rowList, 280) 'select worksheet
            specs(74) = context.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1078214), StringTable.GetResourceString(9734), 2637, 3911)

            specs(6) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270)

            ' Slot 114 is a multi-line text box with only four arguments. The Title text box later
            ' passes the full set of position and size numbers.
            specs(114) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1078269), StringTable.GetResourceString(322374), 3912)  'box with var names
            specs(160) = context.AddHeading(StringTable.GetResourceString(824698)) 'Select:
            ' Unlike the Input tool button, the OddsRatio tool button gets no position or id
            ' arguments, so its placement is left to the context.
            specs(164) = context.BuildToolButton(Enums._ToolButton.OddsRatio)
            specs(173) = context.AddCaption(StringTable.GetResourceString(1078344))
            ' This list gets a resource string directly as its item list instead of a FormatList
            ' result. Its width is 220.
            specs(98) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1078425), 0, 2721, 3936, StringTable.GetResourceString(1078480), 220)

            ' Slots 38, 99, 41 and 39 all use range type Prop01 with 336 as the fourth argument.
            ' Slots 38 and 99 also share the final 3937, while 41 and 39 carry 3939 and 3943.
            specs(38) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1078507), StringTable.GetResourceString(89543), 336, 3937)  'p0=
            ' EndUpdate and BeginUpdate enclose only the two labels at slots 176 and 177. This
            ' pair does not exist in 447 or 471, which also leave slots 176 and 177 as Nothing.
            Call context.EndUpdate() 'down
            specs(176) = context.AddLabel(StringTable.GetResourceString(1078532)) ' assumes a symmetric
            specs(177) = context.AddLabel(StringTable.GetResourceString(1078545)) ' distribution
            Call context.BeginUpdate()
            specs(99) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1078578), StringTable.GetResourceString(89543), 336, 3937)  'p0=
            ' p1List is built here but used two calls later, after the caption at slot 172. The
            ' list at slot 40 receives it with width 190.
            p1List = context.FormatList(StringTable.GetResourceString(1078591), "") ' select row

            specs(172) = context.AddCaption(StringTable.GetResourceString(1078662)) 'p1=
            specs(40) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1078741), 0, 2722, 3938, p1List, 190)

            specs(41) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1078776), StringTable.GetResourceString(89543), 336, 3939)  'p0=
            ' Slot 42 has its own range type, and slots 43 and 44 share Ratio_NE1 and 444. The
            ' last arguments run 3940, 3941, 3942, then 3943 for slot 39.
            specs(42) = context.AddRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(1078789), StringTable.GetResourceString(841744), 493, 3940)
            specs(43) = context.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1078844), StringTable.GetResourceString(871232), 444, 3941)
            specs(44) = context.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1078889), StringTable.GetResourceString(871349), 444, 3942)
            specs(39) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1078944), StringTable.GetResourceString(957853), 336, 3943)

            ' Both LayoutBuilder5 calls receive the same array, context, inputLeft 614 and
            ' columnOffset 95. They run only after every main-section slot in this case has been
            ' assigned, so slots they read are already filled, and any slot they set ends up in
            ' the array returned to the caller.
            LayoutBuilder5.BuildSummaryControls(specs, context, inputLeft, columnOffset) 'one p0_1
            LayoutBuilder5.PopulateMainButtons(specs, context, inputLeft, columnOffset) 'one p0_1


            ' The second section starts here with the panel numbers 150 and 285. The calls that
            ' follow it in this case match those in 447 and 471.
            context.AddPanel(150, 285)

            specs(185) = context.AddHeading(StringTable.GetResourceString(845779)) ' 95% confidence intervals

            ' Slots 182 and 183 share 226 and differ in the second argument, 1 versus 0. Slot 28
            ' passes 1 and 1483 and gets its item list formatted inline.
            specs(182) = context.AddCheckBox(StringTable.GetResourceString(246747), 1, 226) ' both bounds
            specs(183) = context.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226) 'lower bound
            specs(28) = context.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, context.FormatList(StringTable.GetResourceString(1052032), ""))
            ' This EndUpdate/BeginUpdate pair encloses only the combo at slot 175. It is the only
            ' AddComboBox in this procedure with the trailing arguments 60, 205 and 1.
            Call context.EndUpdate() 'down
            specs(175) = context.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
            Call context.BeginUpdate() 'up
            ' The three check-box helpers are called in first, third, second order with the close
            ' button at slot 210 in between. Their results go to slots 180, 90 and 181, so the
            ' order in which they are called changes and the indices do not.
            specs(180) = context.AddFirstCheckBox()

            specs(90) = context.AddThirdCheckBox() 'help and close
            specs(210) = context.AddCloseButton()
            specs(181) = context.AddSecondCheckBox()

            'titles and boxes for assumed and actual data
            columnOffset = 95
            ' columnOffset still holds 95 from its first assignment, so the first column of list
            ' items below gets 95 as its last argument. Case 447 passes its assumedWidth of 65 in
            ' that position.
            actualWidth = 55
            itemWidth = 60

            ' Slot 140 holds the navigation buttons in all three cases, and they are created just
            ' before the first SaveCursor of the item table.
            specs(140) = context.AddNavigationButtons()  'Define <<, |<<, etc

            ' The pattern is SaveCursor, SetSize(75, 140), the first column of items, PushState,
            ' RestoreCursor, SetPosition, then the second column. The second column is therefore
            ' placed from the saved point, not from wherever the first column ended.
            Call context.SaveCursor() 'next to decimal place for power and alpha
            Call context.SetSize(75, 140)
            ' Every item in both columns passes 5, 3361, 2331, itemWidth 60 and 0. Only the text
            ' key and the last argument vary: 95 for the seven first-column slots (11, 13, 18, 16,
            ' 10, 14, 19) and 55 for the six second-column slots.
            specs(11) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(13) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(18) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(16) = context.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(10) = context.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(14) = context.AddListItem(StringTable.GetResourceString(1078776), 5, 3361, 2331, itemWidth, 0, columnOffset)
            specs(19) = context.AddListItem(StringTable.GetResourceString(1078957), 5, 3361, 2331, itemWidth, 0, columnOffset)
            ' This PushState(True) is matched by the PopState(True) after the second column. Any
            ' item added to that column belongs between the two calls.
            Call context.PushState(True)
            Call context.RestoreCursor()

            ' SetPosition takes 250, 35 and 140, where 447 uses 220 with the same 35 and 140. The
            ' 140 matches the second number given to SetSize before the first column.
            context.SetPosition(250, 35, 140)
            ' actualWidth (55) is the last argument for slots 45, 47, 48, 49, 1 and 3.
            specs(45) = context.AddListItem(StringTable.GetResourceString(1078944), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(47) = context.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(48) = context.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(49) = context.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(1) = context.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(3) = context.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemWidth, 0, actualWidth)
            Call context.PopState(True)
            ' After PopState, the secondary base is set to 0. This case never raises it, unlike
            ' 471, which moves it to 210 and 300 for its second columns.
            Call context.SetSecondaryBase(0)

            specs(147) = context.AddHeading(StringTable.GetResourceString(846160))  'Title:
            ' The title text box at slot 163 is the only TextBox2 and passes 1034, 510, 0 and 80.
            ' The multi-line boxes pass just four arguments.
            specs(163) = context.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80) 'title
            ' AddSmallButtons receives the specs array, so it can fill slots directly. Its first
            ' number differs per case: 2713 here, 2740 in 447 and 2823 in 471, all with 170 last.
            Call PanelBuilder.AddSmallButtons(2713, specs, context, 170) 'Residual criteria

            ' The third section opens with 100 and 150. Case 471 uses 100 and 140.
            context.AddPanel(100, 150)
            specs(89) = context.AddOutputHeader()
            Call context.SaveCursor() 'next to decimal place for alpha
            ' SetSize(95, 140) comes before the first block of output options. Case 447 uses 65
            ' for the same block.
            Call context.SetSize(95, 140)

            ' List options repeat the item pattern with 2332 where items use 2331, and pass 0 as
            ' the last argument. The first block has five options (8, 21, 84, 86, 20) and the
            ' second has six.
            specs(8) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemWidth, 0, 0) 'power=
            specs(21) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemWidth, 0, 0) 'alpha
            specs(84) = context.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, itemWidth, 0, 0) ' num
            specs(86) = context.AddListOption(StringTable.GetResourceString(1078776), 5, 3361, 2332, itemWidth, 0, 0) 'N0
            specs(20) = context.AddListOption(StringTable.GetResourceString(1078957), 5, 3361, 2332, itemWidth, 0, 0) 'p0

            ' This RestoreCursor has no PushState before it, unlike the list-item and combo
            ' blocks. Only the cursor is returned to the saved point before SetPosition(255, 55,
            ' 140).
            Call context.RestoreCursor()

            context.SetPosition(255, 55, 140)
            specs(65) = context.AddListOption(StringTable.GetResourceString(1078944), 5, 3361, 2332, itemWidth, 0, 0) ' p1
            specs(66) = context.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, itemWidth, 0, 0) ' c
            specs(67) = context.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, itemWidth, 0, 0)   'r
            specs(68) = context.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, itemWidth, 0, 0)
            specs(85) = context.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemWidth, 0, 0) ' p normal s.d.
            specs(77) = context.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemWidth, 0, 0) ' p resid

            ' Heading slot 109 separates the options from the combo boxes. A fresh SaveCursor and
            ' SetSize(100, 140) then start the combo columns.
            specs(109) = context.AddHeading(StringTable.GetResourceString(1045667)) ' =
            Call context.SaveCursor() 'next to decimal place for alpha
            Call context.SetSize(100, 140)

            ' Every combo here is ComboBox2 with 1132 last, and the third number varies. Several
            ' labels reuse the option keys, such as 841709 and 841731. Slots 154 and 166 share 397
            ' and key 277655, and slots 169 and 161 share 2706 and key 330301.
            specs(154) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132) 'power combo
            specs(162) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132) 'alpha combo
            specs(155) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132) 'n combo
            specs(170) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132) 'num combo
            specs(156) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132) 'N0 combo
            specs(167) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132) 'p0 combo

            ' Slots 156 and 157 are separate combos with different label keys and different
            ' numbers (2231 and 2714), even though both trailing notes read the same.
            specs(157) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078776), StringTable.GetResourceString(1078984), 2714, 1132) 'N0 combo
            specs(158) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078944), StringTable.GetResourceString(1078995), 2715, 1132) 'p1 combo
            specs(153) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078532), StringTable.GetResourceString(1079006), 2716, 1132) 'a combo
            specs(149) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078578), StringTable.GetResourceString(1079017), 2723, 1132) 'a0 combo

            ' The second combo column repeats the PushState, RestoreCursor, SetPosition sequence,
            ' here with 320, 110 and 140. It holds ten combos, slots 148 through 152, 159, 169,
            ' 161, 168, 171 and 166 in that order.
            Call context.PushState(True)
            Call context.RestoreCursor()
            context.SetPosition(320, 110, 140)
            specs(148) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1078957), StringTable.GetResourceString(1079028), 2724, 1132) 'p0 combo
            specs(150) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2718, 1132) 'c combo
            specs(151) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132) 'r combo
            specs(152) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 2720, 1132) 'f combo
            specs(159) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132) 'n signs combo

            specs(169) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
            specs(161) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)

            specs(168) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
            specs(171) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
            specs(166) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)

            ' This PopState is the last call in case 444. Nothing resets the secondary base
            ' afterwards, because this case never changed it.
            Call context.PopState(True)

        Case 447 'Select Case for ModuleID 447
            ' Case 447 follows 444 step by step but drops the labels at 176 and 177, the list at
            ' 98, the inputs at 38 and 99, the caption at 172 and 173, item 19, option 20 and the
            ' combos at 148, 149 and 153. Those slots stay Nothing after the ReDim.
            windowTitle = StringTable.GetResourceString(878039)
            lastIndex = 210
            ReDim specs(lastIndex)

            ' AddPanel is called with three arguments here, without the -4 that 444 passes.
            Call context.AddPanel(250, 270, True)

            Dim summaryList As String
            Dim groupWidth As Integer
            groupWidth = 551
            summaryList = context.FormatList(StringTable.GetResourceString(1075611), "")
            specs(186) = context.BuildSummary(1, 2717, summaryList, 150) 'Analysis Specifications

            specs(58) = context.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1) '1 sample K-S test
            specs(59) = context.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1) '2 sample K-S test

            specs(4) = context.AddHeading(StringTable.GetResourceString(177716)) 'Hypotheses:

            ' The hypotheses list at slot 5 is identical to the one in 444.
            specs(5) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 2703, 3933, "", 110) '1 proportion

            Dim dataColumn As Integer
            dataColumn = 135
            specs(139) = context.AddHeading(StringTable.GetResourceString(841678)) 'Assumed Data:
            specs(165) = context.AddHeading(StringTable.GetResourceString(247586)) 'Actual Data:
            specs(31) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'Power:
            specs(32) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907) '    Alpha level:

            Dim columnOffset As Integer
            columnOffset = 95
            specs(30) = context.AddHeading(StringTable.GetResourceString(1075670)) 'Compute
            specs(34) = context.AddHeading(StringTable.GetResourceString(1075761)) '<< Parameters >>
            specs(9) = context.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1000623), StringTable.GetResourceString(9737), 1897, 3550)
            specs(69) = context.AddRangeInput(Enums._RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1075820), StringTable.GetResourceString(2696), 1897, 3908)

            Dim inputLeft As Integer, rowList, p1List As String
            inputLeft = 614
            specs(35) = context.AddHeading(StringTable.GetResourceString(1075871)) 'Input:
            specs(111) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft, 3909) '&Input...
            rowList = context.FormatList(StringTable.GetResourceString(1075924), "") ' select row
            specs(2) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, rowList, 280) 'select worksheet
            specs(74) = context.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1078214), StringTable.GetResourceString(9734), 2637, 3911)
            specs(6) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270)
            specs(114) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1078269), StringTable.GetResourceString(322374), 3912)  'box with var names
            specs(160) = context.AddHeading(StringTable.GetResourceString(824698)) 'Select:
            specs(164) = context.BuildToolButton(Enums._ToolButton.OddsRatio)

            ' p1List goes straight into slot 40 with width 160. No caption or other list sits
            ' between them, as they do in 444.
            p1List = context.FormatList(StringTable.GetResourceString(1078591), "") ' select row
            specs(40) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079043), 0, 2737, 3952, p1List, 160)
            ' The five range inputs reuse the range types and fourth arguments of 444, but with
            ' different keys and the consecutive last arguments 3953 through 3957.
            specs(41) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1079072), StringTable.GetResourceString(89543), 336, 3953)  'p0=
            specs(42) = context.AddRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(127795), StringTable.GetResourceString(841744), 493, 3954)
            specs(43) = context.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(127838), StringTable.GetResourceString(871232), 444, 3955)
            specs(44) = context.AddRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1079147), StringTable.GetResourceString(871349), 444, 3956)
            specs(39) = context.AddRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(1079190), StringTable.GetResourceString(957853), 336, 3957)

            ' The LayoutBuilder5 calls get the same inputLeft 614 and columnOffset 95 as in the
            ' other cases.
            LayoutBuilder5.BuildSummaryControls(specs, context, inputLeft, columnOffset) 'one p0_1
            LayoutBuilder5.PopulateMainButtons(specs, context, inputLeft, columnOffset) 'one p0_1

            ' This second section has the same sequence of calls as in 444, including the
            ' EndUpdate/BeginUpdate pair around combo slot 175.
            context.AddPanel(150, 285)

            specs(185) = context.AddHeading(StringTable.GetResourceString(845779)) ' 95% confidence intervals

            specs(182) = context.AddCheckBox(StringTable.GetResourceString(246747), 1, 226) ' both bounds
            specs(183) = context.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226) 'lower bound
            specs(28) = context.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, context.FormatList(StringTable.GetResourceString(1052032), ""))
            Call context.EndUpdate() 'down
            specs(175) = context.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
            Call context.BeginUpdate() 'up
            specs(180) = context.AddFirstCheckBox()

            specs(90) = context.AddThirdCheckBox() 'help and close
            specs(210) = context.AddCloseButton()
            specs(181) = context.AddSecondCheckBox()

            'titles and boxes for assumed (above) and actual data
            Dim assumedWidth As Integer
            Dim actualWidth, itemWidth As Integer
            ' assumedWidth is 65 and becomes the last argument of the first item column. Case 444
            ' passes 95 there, and 471 uses 65 too.
            assumedWidth = 65
            actualWidth = 55
            itemWidth = 60
            specs(140) = context.AddNavigationButtons() 'Define <<, |<<, etc
            ' SaveCursor and SetSize(75, 140) match 444. The first column then has six items,
            ' because slot 19 is not created in this case.
            Call context.SaveCursor() 'next to decimal place for power and alpha
            Call context.SetSize(75, 140)

            ' The keys for slot 14 (127781) and slot 45 (127788) differ from those in 444. The
            ' other item keys are shared.
            specs(11) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(13) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(18) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(16) = context.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(10) = context.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(14) = context.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            ' PushState and RestoreCursor come before SetPosition(220, 35, 140) and are closed by
            ' PopState after the six second-column items.
            Call context.PushState(True)
            Call context.RestoreCursor()
            context.SetPosition(220, 35, 140)
            specs(45) = context.AddListItem(StringTable.GetResourceString(127788), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(47) = context.AddListItem(StringTable.GetResourceString(1046358), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(48) = context.AddListItem(StringTable.GetResourceString(953853), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(49) = context.AddListItem(StringTable.GetResourceString(1054164), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(1) = context.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(3) = context.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemWidth, 0, actualWidth)
            Call context.PopState(True)
            ' The secondary base is reset to 0 after PopState, as in 444.
            Call context.SetSecondaryBase(0)

            specs(147) = context.AddHeading(StringTable.GetResourceString(846160)) 'Title:
            specs(163) = context.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80) 'title
            ' Only the first argument, 2740, distinguishes this AddSmallButtons call from those of
            ' the other cases.
            Call PanelBuilder.AddSmallButtons(2740, specs, context, 170) 'Residual criteria

            context.AddPanel(100, 150)
            specs(89) = context.AddOutputHeader()
            Call context.SaveCursor() 'next to decimal place for alpha
            ' SetSize(65, 140) here against 95 in 444. The first block also holds slot 65, which
            ' 444 places in its second block, so the second block here has five options.
            Call context.SetSize(65, 140)

            specs(8) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemWidth, 0, 0) 'power=
            specs(21) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemWidth, 0, 0) 'alpha
            specs(84) = context.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, itemWidth, 0, 0) ' num
            specs(86) = context.AddListOption(StringTable.GetResourceString(127781), 5, 3361, 2332, itemWidth, 0, 0) 'N0
            specs(65) = context.AddListOption(StringTable.GetResourceString(127788), 5, 3361, 2332, itemWidth, 0, 0) 'p0

            ' As in 444, this RestoreCursor has no PushState before it. SetPosition(220, 55, 140)
            ' then places the second block of options.
            Call context.RestoreCursor()

            context.SetPosition(220, 55, 140)
            specs(66) = context.AddListOption(StringTable.GetResourceString(1046358), 5, 3361, 2332, itemWidth, 0, 0) ' c
            specs(67) = context.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, itemWidth, 0, 0)   'r
            specs(68) = context.AddListOption(StringTable.GetResourceString(1054164), 5, 3361, 2332, itemWidth, 0, 0)
            specs(85) = context.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemWidth, 0, 0) ' p normal s.d.
            specs(77) = context.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemWidth, 0, 0) ' p resid

            specs(109) = context.AddHeading(StringTable.GetResourceString(1045667)) ' =
            Call context.SaveCursor() 'next to decimal place for alpha
            Call context.SetSize(100, 140)

            ' The first combo column holds nine combos, 154, 162, 155, 170, 156, 167, 157, 158 and
            ' 150. Slot 150 sits here, while 444 places it in the second column.
            specs(154) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132) 'power combo
            specs(162) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132) 'alpha combo
            specs(155) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1370, 1132) 'n combo
            specs(170) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 2710, 1132) 'num combo
            specs(156) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132) 'N0 combo
            specs(167) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132) 'p0 combo

            specs(157) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 2738, 1132) 'N0 combo
            specs(158) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 2739, 1132) 'p1 combo
            specs(150) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(1046369), 2718, 1132) 'c combo

            ' The second combo column starts from SetPosition(330, 110, 140). Case 444 uses 320
            ' for the first number.
            Call context.PushState(True)
            Call context.RestoreCursor()
            context.SetPosition(330, 110, 140)

            specs(151) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(126275), 2719, 1132) 'r combo
            specs(152) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1054164), StringTable.GetResourceString(165012), 2720, 1132) 'f combo
            specs(159) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132) 'n signs combo

            specs(169) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
            specs(161) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)

            specs(168) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
            specs(171) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
            specs(166) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)

            ' PopState ends case 447, and the secondary base is never changed in this case.
            Call context.PopState(True)

        Case 471 'Select Case for ModuleID 471
            ' Case 471 has a different main section. It has no K-S labels or hypotheses list,
            ' three Input tool buttons, and four parallel groups of list, combo and text box
            ' controls, and it reuses slots such as 38, 45 and 58 for other kinds of control.
            windowTitle = StringTable.GetResourceString(878039)
            lastIndex = 210
            ReDim specs(lastIndex)

            Call context.AddPanel(250, 270, True)

            Dim listText As String
            Dim groupWidth As Integer
            groupWidth = 551
            ' listText is used twice. This first value feeds only BuildSummary, and the
            ' reassignment to a new FormatList result before slot 39 replaces it.
            listText = context.FormatList(StringTable.GetResourceString(1076668), "")
            specs(186) = context.BuildSummary(1, 2717, listText, 150) 'Analysis Specifications

            Dim dataColumn As Integer
            dataColumn = 135
            specs(139) = context.AddHeading(StringTable.GetResourceString(841678)) 'Assumed Data:
            specs(165) = context.AddHeading(StringTable.GetResourceString(247586)) 'Actual Data:
            specs(31) = context.AddRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747) 'Power:
            specs(32) = context.AddRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 3907) '    Alpha level:

            Dim inputLeft As Integer

            ' inputLeft is 614 as in the other cases. It is used here for three tool buttons and
            ' as 603 (614 - 11) for two more.
            inputLeft = 614
            Dim columnOffset As Integer
            columnOffset = 95

            specs(30) = context.AddHeading(StringTable.GetResourceString(1076713)) 'Compute
            specs(34) = context.AddHeading(StringTable.GetResourceString(1076778)) 'Input parameters

            ' Slots 115, 116 and 111 each receive the result of a BuildToolButton call with
            ' identical arguments: InputSpreadsheet, 614 and 3909.
            specs(115) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft, 3909) '&Input...
            specs(116) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft, 3909) '&Input...


            ' Unlike the other combos, slot 38 passes 100 directly after its fourth number instead
            ' of a list and a width.
            specs(38) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3884, 100)
            listText = context.FormatList(StringTable.GetResourceString(1076811), "") ' select row
            specs(39) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2802, 3966, listText, 220)
            specs(41) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076981), StringTable.GetResourceString(315979), 2747, 3977, "", 270)

            specs(42) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 3968, "", 270)
            ' Slots 40 and 49 are both NGroup_GT1 inputs with 1897 and key 9737, and they differ
            ' only in label key and last number (3967 and 3969).
            specs(40) = context.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077101), StringTable.GetResourceString(9737), 1897, 3967)
            specs(49) = context.AddRangeInput(Enums._RangeType.NGroup_GT1, StringTable.GetResourceString(1077154), StringTable.GetResourceString(9737), 1897, 3969)
            specs(43) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077217), StringTable.GetResourceString(322374), 3970)  'box with var name

            Dim secondRowList As String
            secondRowList = context.FormatList(StringTable.GetResourceString(1077250), "") ' select row
            ' secondRowList is the item list for slot 56 (width 250). Slot 56 shares label key
            ' 1076924 with the list at slot 39.
            specs(56) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 2803, 3971, secondRowList, 250)

            specs(57) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 3972, "", 270)
            specs(58) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 3973)  'box with var name
            specs(35) = context.AddHeading(StringTable.GetResourceString(1075871)) 'Input:
            specs(111) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft, 3909) '&Input...
            Dim rowList As String
            rowList = context.FormatList(StringTable.GetResourceString(1075924), "") ' select row
            specs(2) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1075977), 0, 2657, 3910, rowList, 280) 'select worksheet
            ' The IntegerRange2To100 input uses key 1076034 here, where 444 and 447 use 1078214.
            specs(74) = context.AddRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1076034), StringTable.GetResourceString(9734), 2637, 3911)

            specs(6) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076099), StringTable.GetResourceString(1076158), 2667, 3913, "", 270)
            specs(114) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077451), StringTable.GetResourceString(322374), 3912)  'box with var names
            specs(160) = context.AddHeading(StringTable.GetResourceString(824698)) 'Select:
            specs(112) = context.AddCaption(StringTable.GetResourceString(1079265))
            ' These two tool buttons, slots 47 and 68, sit at inputLeft - 11 = 603 and share 3353.
            ' Each is followed by a list, a combo and a multi-line text box.
            specs(47) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft - 11, 3353)

            Dim thirdRowList As String
            thirdRowList = context.FormatList(StringTable.GetResourceString(1077656), "") ' select row
            ' Slot 45 gets a resource string as its item list, not a FormatList result. The combo
            ' at 46 and the text box at 48 complete this group.
            specs(45) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079374), 0, 2820, 3996, StringTable.GetResourceString(1079407), 220)
            specs(46) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079430), StringTable.GetResourceString(1079463), 2821, 3997, "", 270)
            specs(48) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079494), StringTable.GetResourceString(322374), 3998)  'box with var names
            specs(174) = context.AddCaption(StringTable.GetResourceString(1079559))
            specs(68) = context.BuildToolButton(Enums._ToolButton.InputSpreadsheet, inputLeft - 11, 3353)

            Dim fourthRowList As String
            fourthRowList = context.FormatList(StringTable.GetResourceString(1079576), "") ' select row
            ' fourthRowList is the item list for slot 65 (width 250). Combo 66 and text box 67
            ' complete this last group.
            specs(65) = context.AddListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1079665), 0, 2811, 3999, fourthRowList, 250)
            specs(66) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1050296), 2812, 4000, "", 270)
            specs(67) = context.AddTextBox(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079706), StringTable.GetResourceString(322374), 4001)  'box with var names


            ' Both calls run after all the main-section slots above, with the same 614 and 95 as
            ' in the other cases.
            LayoutBuilder5.BuildSummaryControls(specs, context, inputLeft, columnOffset) 'one parameter p0_1
            LayoutBuilder5.PopulateMainButtons(specs, context, inputLeft, columnOffset) 'one parameter p0_1



            ' This second section is the same as in 444 and 447, down to the close button at slot
            ' 210.
            context.AddPanel(150, 285)
            specs(185) = context.AddHeading(StringTable.GetResourceString(845779)) ' 95% confidence intervals

            specs(182) = context.AddCheckBox(StringTable.GetResourceString(246747), 1, 226) ' both bounds
            specs(183) = context.AddCheckBox(StringTable.GetResourceString(1076343), 0, 226) 'lower bound
            specs(28) = context.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, context.FormatList(StringTable.GetResourceString(1052032), ""))
            Call context.EndUpdate() 'down
            specs(175) = context.AddComboBox(Enums._ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
            Call context.BeginUpdate() 'up
            specs(180) = context.AddFirstCheckBox()

            specs(90) = context.AddThirdCheckBox() 'help and close
            specs(210) = context.AddCloseButton()
            specs(181) = context.AddSecondCheckBox()


            'titles and boxes for p0_1 and p0_2
            Dim assumedWidth, actualWidth, itemWidth As Integer

            ' actualWidth is 75 here against 55 in the other cases. itemWidth stays 60.
            assumedWidth = 65
            actualWidth = 75
            itemWidth = 60

            specs(140) = context.AddNavigationButtons() 'Define <<, |<<, etc
            ' SaveCursor is not followed by SetSize here. The first column gets five items (11,
            ' 13, 18, 16, 10) with assumedWidth 65.
            Call context.SaveCursor() 'next to decimal place for power and alpha

            specs(11) = context.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(13) = context.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(18) = context.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(16) = context.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331, itemWidth, 0, assumedWidth)
            specs(10) = context.AddListItem(StringTable.GetResourceString(877458), 5, 3361, 2331, itemWidth, 0, assumedWidth)

            ' After PushState and RestoreCursor, this case moves the second column with
            ' SetSecondaryBase(210) instead of SetPosition.
            Call context.PushState(True)
            Call context.RestoreCursor()

            Call context.SetSecondaryBase(210)
            ' The second column holds four items (14, 19, 1, 3), each with actualWidth 75 last.
            specs(14) = context.AddListItem(StringTable.GetResourceString(1079769), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(19) = context.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(1) = context.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, itemWidth, 0, actualWidth)
            specs(3) = context.AddListItem(StringTable.GetResourceString(1076392), 5, 3361, 2331, itemWidth, 0, actualWidth)
            ' PopState closes the bracket, and the base then goes back to 0 before the Title
            ' heading.
            Call context.PopState(True)

            Call context.SetSecondaryBase(0)
            Call context.SetSecondaryBase(0)
            specs(147) = context.AddHeading(StringTable.GetResourceString(846160))  'Title:
            specs(163) = context.AddTextBox(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)  'title
            ' The first argument of AddSmallButtons is 2823 in this case, and the third panel that
            ' follows uses 100 and 140.
            Call PanelBuilder.AddSmallButtons(2823, specs, context, 170) 'Residual criteria
            context.AddPanel(100, 140)
            specs(89) = context.AddOutputHeader()
            ' assumedWidth is raised from 65 to 80 just before the options, so slots 8, 21, 85 and
            ' 77 get 80 as their last argument, where 444 and 447 pass 0.
            assumedWidth = 80
            Call context.SaveCursor() 'next to decimal place for alpha
            specs(8) = context.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, itemWidth, 0, assumedWidth)
            specs(21) = context.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, itemWidth, 0, assumedWidth)
            specs(85) = context.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, itemWidth, 0, assumedWidth)
            specs(77) = context.AddListOption(StringTable.GetResourceString(1076392), 5, 3361, 2332, itemWidth, 0, assumedWidth)

            Call context.SetSecondaryBase(0)
            specs(109) = context.AddHeading(StringTable.GetResourceString(1045667)) ' =

            ' SetWidth(80) takes the place of the SetSize call used in the other cases before the
            ' first combo column, and SetWidth(110) is used for the second.
            Call context.SetWidth(80)
            Call context.SaveCursor() 'next to decimal place for alpha

            specs(154) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132) 'power combo
            specs(162) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132) 'alpha combo
            ' The first combo column has eight combos, 154, 162, 155, 172, 170, 156, 167 and 157.
            ' Slot 172 is a combo here, while 444 uses it for a caption.
            specs(155) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1077830), 2804, 1132) 'n combo
            specs(172) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2814, 1132) 'n0 combo
            specs(170) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1077816), StringTable.GetResourceString(1077843), 2806, 1132) 'num combo

            specs(156) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2231, 1132) 'N0 combo
            specs(167) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076403), StringTable.GetResourceString(1076422), 2705, 1132) 'p0 combo

            specs(157) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079795), StringTable.GetResourceString(1079800), 2822, 1132) 'N0 combo

            ' PushState and RestoreCursor start the second column, and SetSecondaryBase(300) with
            ' SetWidth(110) place it instead of SetPosition.
            Call context.PushState(True)
            Call context.RestoreCursor()

            Call context.SetSecondaryBase(300)
            Call context.SetWidth(110)

            ' The second column holds seven combos: 158, 159, 169, 161, 168, 171 and 166.
            specs(158) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1079813), 2813, 1132) 'p1 combo

            specs(159) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 1650, 1132) 'n signs combo

            specs(169) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076439), StringTable.GetResourceString(330301), 2706, 1132)
            specs(161) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076456), StringTable.GetResourceString(330301), 2706, 1132)
            specs(168) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076487), StringTable.GetResourceString(1076506), 2707, 1132)
            specs(171) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076523), StringTable.GetResourceString(1076548), 2711, 1132)
            specs(166) = context.AddComboBox(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1076571), StringTable.GetResourceString(277655), 397, 1132)
            ' PopState and then SetSecondaryBase(0) end this case, so the context is left with
            ' base 0, as after the other cases.
            Call context.PopState(True)
            Call context.SetSecondaryBase(0)

        End Select
    End Sub


End Module
