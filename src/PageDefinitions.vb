' Builds the control layout of one input page, chosen by the page code in Pval_1, by calling the
' PanelContext builder methods in a fixed sequence and keeping each returned string in a numbered
' slot of Pcmd. Codes 124 and 125 each have their own body, while 235 through 238 share one body
' that branches on the code again wherever the four variants differ. For each handled code, the
' ByRef parameters return a name taken from StringTable, the top slot index in Plast_1 and a
' freshly sized Pcmd. Any other code leaves all three as they were. Positions come from small
' local sums of base numbers, and all visible text is fetched from StringTable by number. Pouts
' carries state from call to call: it exposes BaseTop and OffsetBase and offers SaveCursor and
' RestoreCursor, so the order of the calls is itself part of the layout.
Imports Pass2023.Enums

Module PageDefinitions
    ''' <summary>
    ''' All five parameters are ByRef, so the caller sees the name, the top index and the resized
    ''' array, and any change the builder calls make through Pouts. Pval_1 is only read. The slot
    ''' number written on each line is the only link between a built control and its entry in Pcmd,
    ''' so moving a call does not move its slot.
    ''' </summary>
    Public Sub FillPageDefinition(ByRef Pval_1 As Integer, ByRef Ncssv_1 As String, ByRef Plast_1 As Integer, ByRef Pcmd() As String, ByRef Pouts As PanelBuilder.PanelContext)
        ' Only case 124 uses this descriptor. It is declared without New and set field by field,
        ' so the fields left unset keep their default values when it is passed to
        ' ParseFieldValues.
        Dim Pdesc_1 As PanelBuilder.PassFieldIndexes
        Dim Pcheck As String, GetPow1 As String
        Dim MatPrompt As String
        Dim MatMatch As String
        Dim MatMatchAll As String
        ' These offsets are method locals, so they start at zero on every call. Each case reads
        ' only offsets it has assigned earlier in the same case, so reordering the assignments
        ' inside a case can change the numbers passed to the builder.
        Dim LocRow_80 As Integer
        Dim LocAhead As Integer
        Dim LocTyp_8 As Integer, LocTyp_9 As Integer
        Dim LocTyp_10 As Integer
        Dim LocTyp_22 As Integer
        Dim LocTyp_28 As Integer
        Dim LocTyp_29 As String, LocTyp_30 As Integer
        Dim LocTyp_34 As Integer
        Dim LocTyp_37 As Integer, LocTyp_38 As Integer
        Dim LocTyp_39 As Integer
        Dim LocTyp_41 As Integer
        Dim LocTyp_45 As Integer, LocTyp_46 As Integer
        Dim LocTyp_47 As Integer
        Dim LocTyp_53 As Integer, LocTyp_54 As Integer
        Dim LocTyp_55 As Integer, LocTyp_56 As Integer
        Dim LocTyp_85 As Integer, LocTyp_86 As Integer
        Dim LocTyp_87 As Integer, LocTyp_88 As Integer
        Dim LocTyp_89 As Integer, LocTyp_90 As Integer
        Dim LocTyp_91 As Integer
        Dim LocTypBu_5 As Integer, LocTypBu_6 As Integer
        Dim LocTypBu_7 As Integer, LocTypBu_8 As Integer
        Dim LocTypBu_9 As Integer, LocTypBu_10 As Integer
        Dim LocTypBu_11 As Integer
        Dim LocTypBu_1 As Integer, LocTypBu_2 As Integer
        Dim LocTypBu_3 As Integer, LocTypBu_4 As Integer
        ' A code other than 124, 125 or 235 to 238 matches no Case. Nothing is built, and Ncssv_1,
        ' Plast_1 and Pcmd keep the values the caller passed in.
        Select Case Pval_1
            Case 124
                REM Set name of this routine.
                Ncssv_1 = StringTable.GetResourceString(957412)
                ' Plast_1 is the highest slot this case writes, and the largest index used below
                ' is 79. A new slot above it needs Plast_1 raised first, or the assignment throws
                ' an IndexOutOfRangeException.
                Plast_1 = 79
                ' ReDim without Preserve drops whatever Pcmd held and creates 80 slots, 0 to 79,
                ' all Nothing. Slots this case never writes, such as 0, stay Nothing.
                ReDim Pcmd(Plast_1)
                ' The first panel is opened before any control is added. The offset arithmetic
                ' that follows only touches locals, so its position relative to this call does not
                ' matter; case 125 does the same arithmetic before its AddPanel.
                Pouts.AddPanel(75, 270, 0, True)
                LocTypBu_8 = 110
                LocTyp_47 = 45
                LocTypBu_1 = LocTypBu_8
                LocTyp_56 = 270
                LocTyp_55 = 270
                LocTypBu_11 = 185
                LocTypBu_5 = 70
                LocTypBu_2 = LocTypBu_8
                LocTyp_41 = 70
                ' Each offset is the previous offset plus the number passed beside it plus a gap:
                ' 70 + 45 + 5 = 120. Changing LocTyp_41 or LocTyp_47 shifts every offset derived
                ' from this one.
                LocTyp_10 = LocTyp_41 + LocTyp_47 + 5
                ' 120 + 110 + 5 = 235, the offset passed to the last two combos of each row below.
                LocRow_80 = LocTyp_10 + LocTypBu_8 + 5
                ' 120 + 185 + 5 = 310. The checkbox blocks use this instead of 235 because their
                ' list control is passed 185 rather than 110.
                LocTyp_37 = LocTyp_10 + LocTypBu_11 + 5
                LocTypBu_3 = 155
                ' 235 + 185 + 7 = 427, with a gap of 7 instead of 5. It is passed, with 70 and a
                ' last argument of 20 rather than 3, to the trailing list of each checkbox block.
                LocAhead = LocRow_80 + LocTypBu_11 + 7
                GetPow1 = StringTable.GetResourceString(995711)
                ' The summary gets GetPow1's text, then "110" from CStr(110), then two "0"
                ' strings. Case 125 passes "130" in the same place.
                Pcmd(19) = Pouts.BuildSummary(1, 1819, 3371, GetPow1, CStr(110), CStr(0), CStr(0))
                ' This is paired with RestoreCursor below. The label and list control are the only
                ' calls between the two, so anything inserted there lands inside the pair.
                Pouts.SaveCursor()
                Pcmd(27) = Pouts.AddLabel(StringTable.GetResourceString(995766), 245, 7, 0, 220)
                Pcmd(21) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(995795), 0, 1902, 3359, "", 70, 355, 1, 0, 6, 0)
                Pouts.RestoreCursor()
                Pcmd(50) = Pouts.AddHeading(StringTable.GetResourceString(841678))
                Pcmd(56) = Pouts.AddHeading(StringTable.GetResourceString(247586))
                ' Both combos here, and the list of matches below, get LocTypBu_3 (155) as their
                ' last argument, while the row controls further down get 3.
                Pcmd(48) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961862), StringTable.GetResourceString(841722), 1286, 3318, "", 100, 0, LocTypBu_3)
                Pcmd(18) = Pouts.AddAlphaCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(961891), StringTable.GetResourceString(841744), 908, 3319, "", 100, 0, LocTypBu_3)
                Pcmd(41) = Pouts.AddHeading(StringTable.GetResourceString(961932))
                MatPrompt = StringTable.GetResourceString(995836)
                MatMatch = MatPrompt + StringTable.GetResourceString(995933)
                MatMatchAll = StringTable.GetResourceString(2675)
                ' Pcheck joins three entries with the string from entry 39637 between each pair.
                ' The three entries are MatMatch (MatPrompt followed by entry 995933), then
                ' MatPrompt alone, then MatMatchAll. The result becomes the item text of the list
                ' stored in slot 55.
                Pcheck = MatMatch + StringTable.GetResourceString(39637) + MatPrompt + StringTable.GetResourceString(39637) + MatMatchAll
                Pcmd(55) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(962059), 1, 1901, 3365, Pcheck, 60, 0, LocTypBu_3)
                Pcmd(42) = Pouts.AddSubHeading(StringTable.GetResourceString(996024))
                Pcmd(54) = Pouts.BuildToolButton(_ToolButton.SDMeans)
                Pcmd(46) = Pouts.AddTitleLabel(StringTable.GetResourceString(924204), LocTyp_41)
                ' From here on, EndUpdate and BeginUpdate alternate. Each row's leading label sits
                ' between a BeginUpdate and an EndUpdate, and the row's other controls follow
                ' before the next BeginUpdate. Keep the pairs in step when adding or moving rows.
                Pouts.EndUpdate()
                Pcmd(47) = Pouts.AddTitleLabel(StringTable.GetResourceString(847269), LocTyp_10)
                Pouts.BeginUpdate()
                ' This is the first of three rows that repeat one pattern: a label, a combo at
                ' 45/70, a list at 110/120, and two combos at offset 235. Row one fills slots 1,
                ' 8, 57, 11 and 61. Rows two and three fill 2, 9, 58, 12, 62 and 3, 10, 59, 13,
                ' 63.
                Pcmd(1) = Pouts.AddLabel(StringTable.GetResourceString(3505), 0)
                Pouts.EndUpdate()
                ' The numbers 366 and 1110 are the same in all three rows, as are the 1889/3366
                ' and 1904/3325 pairs below. Only the resource text and the slot change from row
                ' to row.
                Pcmd(8) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996049), StringTable.GetResourceString(9731), 366, 1110, "", LocTyp_47, LocTyp_41, 3)
                Pcmd(57) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996094), 1, 1812, 3324, StringTable.GetResourceString(996137), LocTypBu_8, LocTyp_10, 3)
                Pcmd(11) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996152), StringTable.GetResourceString(315927), 1889, 3366, "", LocTyp_55, LocRow_80, 3)
                Pcmd(61) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996211), StringTable.GetResourceString(21503), 1904, 3325, "", LocTypBu_8, LocRow_80, 3)
                Pouts.BeginUpdate()
                Pcmd(2) = Pouts.AddLabel(StringTable.GetResourceString(3485), 0)
                Pouts.EndUpdate()
                Pcmd(9) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996276), StringTable.GetResourceString(9731), 366, 1110, "", LocTyp_47, LocTyp_41, 3)
                Pcmd(58) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996321), 1, 1812, 3324, StringTable.GetResourceString(996364), LocTypBu_8, LocTyp_10, 3)
                Pcmd(12) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996379), StringTable.GetResourceString(315927), 1889, 3366, "", LocTyp_55, LocRow_80, 3)
                Pcmd(62) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996438), StringTable.GetResourceString(21503), 1904, 3325, "", LocTypBu_8, LocRow_80, 3)
                Pouts.BeginUpdate()
                Pcmd(3) = Pouts.AddLabel(StringTable.GetResourceString(3465), 0)
                Pouts.EndUpdate()
                Pcmd(10) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996503), StringTable.GetResourceString(9731), 366, 1110, "", LocTyp_47, LocTyp_41, 3)
                Pcmd(59) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996548), 1, 1812, 3324, StringTable.GetResourceString(996591), LocTypBu_8, LocTyp_10, 3)
                Pcmd(13) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996606), StringTable.GetResourceString(315927), 1889, 3366, "", LocTyp_55, LocRow_80, 3)
                Pcmd(63) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996665), StringTable.GetResourceString(21503), 1904, 3325, "", LocTypBu_8, LocRow_80, 3)
                Pouts.BeginUpdate()
                ' The second section mirrors the first: a subheading, a tool button and a title,
                ' then four checkbox blocks. Each block holds a checkbox, a list at 185/120, two
                ' combos at 310 and a trailing list at 70/427.
                Pcmd(43) = Pouts.AddSubHeading(StringTable.GetResourceString(926947))
                Pcmd(53) = Pouts.BuildToolButton(_ToolButton.SDMeans)
                Pcmd(49) = Pouts.AddTitleLabel(StringTable.GetResourceString(996730), LocTyp_10)
                ' The checkbox blocks fill slots 4 to 7 in order. Their lists take 67 to 70, their
                ' combos take 14 to 17 and 71, 73, 75, 77, and their trailing lists take 72, 74,
                ' 76, 78. Slot 78 is one below the top slot, 79.
                Pcmd(4) = Pouts.AddCheckBox(StringTable.GetResourceString(996747), 1, 3367, StringTable.GetResourceString(996796))
                Pouts.EndUpdate()
                Pcmd(67) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996837), 0, 1816, 3368, StringTable.GetResourceString(996898), LocTypBu_11, LocTyp_10, 3)
                Pcmd(14) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996921), StringTable.GetResourceString(21503), 1904, 3370, "", LocTypBu_8, LocTyp_37, 3)
                Pcmd(71) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997004), StringTable.GetResourceString(89550), 1815, 3326, "", LocTypBu_2, LocTyp_37, 3)
                Pcmd(72) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997071), 0, 1903, 3327, "", LocTypBu_5, LocAhead, 20)
                Pouts.BeginUpdate()
                Pcmd(5) = Pouts.AddCheckBox(StringTable.GetResourceString(997142), 1, 3367, StringTable.GetResourceString(997191))
                Pouts.EndUpdate()
                Pcmd(68) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997232), 0, 1816, 3368, StringTable.GetResourceString(997293), LocTypBu_11, LocTyp_10, 3)
                Pcmd(15) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997316), StringTable.GetResourceString(21503), 1904, 3370, "", LocTypBu_8, LocTyp_37, 3)
                Pcmd(73) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997399), StringTable.GetResourceString(89550), 1815, 3326, "", LocTypBu_2, LocTyp_37, 3)
                Pcmd(74) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997466), 0, 1903, 3327, "", LocTypBu_5, LocAhead, 20)
                Pouts.BeginUpdate()
                Pcmd(6) = Pouts.AddCheckBox(StringTable.GetResourceString(997537), 1, 3367, StringTable.GetResourceString(997586))
                Pouts.EndUpdate()
                Pcmd(69) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997627), 0, 1816, 3368, StringTable.GetResourceString(997688), LocTypBu_11, LocTyp_10, 3)
                Pcmd(16) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997711), StringTable.GetResourceString(21503), 1904, 3370, "", LocTypBu_8, LocTyp_37, 3)
                Pcmd(75) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997794), StringTable.GetResourceString(89550), 1815, 3326, "", LocTypBu_2, LocTyp_37, 3)
                Pcmd(76) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997861), 0, 1903, 3327, "", LocTypBu_5, LocAhead, 20)
                Pouts.BeginUpdate()
                Pcmd(7) = Pouts.AddCheckBox(StringTable.GetResourceString(997932), 1, 3367, StringTable.GetResourceString(997989))
                Pouts.EndUpdate()
                Pcmd(70) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(998024), 0, 1816, 3368, StringTable.GetResourceString(998089), LocTypBu_11, LocTyp_10, 3)
                Pcmd(17) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(998112), StringTable.GetResourceString(21503), 1904, 3370, "", LocTypBu_8, LocTyp_37, 3)
                Pcmd(77) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(998199), StringTable.GetResourceString(89550), 1815, 3326, "", LocTypBu_2, LocTyp_37, 3)
                Pcmd(78) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(998270), 0, 1903, 3327, "", LocTypBu_5, LocAhead, 20)
                Pouts.BeginUpdate()
                ' The third section has a StdDev tool button and its combo, then an effect heading
                ' with a range control. That control gets LocTyp_56 (270) and LocTypBu_3 (155).
                Pcmd(44) = Pouts.AddHeading(StringTable.GetResourceString(819895))
                Pcmd(33) = Pouts.BuildToolButton(_ToolButton.StdDev)
                Pcmd(26) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(998345), StringTable.GetResourceString(21503), 367, 3369, "", 120, 0, LocTypBu_3)
                Pcmd(40) = Pouts.AddHeading(StringTable.GetResourceString(301357))
                ' NGroup_GT0 selects the range rule here. Case 125 places N_GE2 at the same point,
                ' with a literal 270.
                Pcmd(25) = Pouts.AddRangeControl(_RangeType.NGroup_GT0, StringTable.GetResourceString(962542), StringTable.GetResourceString(998394), 368, 3364, "", LocTyp_56, 0, LocTypBu_3)
                ' This opens a second panel with arguments 185 and 60. The numbered checkbox, text
                ' editor, checkboxes, list items and message box are all added after it, in call
                ' order.
                Pouts.AddPanel(185, 60)
                Pcmd(37) = Pouts.AddHeading(StringTable.GetResourceString(845779))
                ' The number passed, 31, matches the slot that the following AddTextEditor fills.
                ' Case 125 (21) and the shared case (46) keep the same match, so renumbering one
                ' means renumbering the other.
                Pcmd(52) = Pouts.AddNumberedCheckBox(31)
                Pouts.EndUpdate()
                Pcmd(31) = Pouts.AddTextEditor()
                Pouts.BeginUpdate()
                ' Only FirstCode, ThirdCode and SixthCode are set, to 34, 45 and 51. The shared
                ' case calls ParseFieldValues through an overload that takes no descriptor.
                Pdesc_1.FirstCode = 34
                Pdesc_1.ThirdCode = 45
                Pdesc_1.SixthCode = 51
                ' ParseFieldValues runs after the text editor exists and before the four
                ' checkboxes. The checkboxes are added in the order First, Third, Fourth, Second,
                ' into slots 36, 65, 66 and 35.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, Pdesc_1, Pcmd, Pouts)
                REM       PLOTS
                Pcmd(36) = Pouts.AddFirstCheckBox()
                REM       INPUT
                Pcmd(65) = Pouts.AddThirdCheckBox()
                REM       BUTTONS
                Pcmd(66) = Pouts.AddFourthCheckBox()
                REM       OUTPUT
                Pcmd(35) = Pouts.AddSecondCheckBox()
                LocTyp_46 = 234
                LocTypBu_10 = 60
                LocTyp_30 = 35
                LocTyp_38 = LocTyp_30 + 160
                LocTyp_9 = 60
                LocTyp_22 = 85
                Pcmd(38) = Pouts.AddEditsHeading()
                ' SetSize(90, 60) comes just before the seven list items. All seven share 5, 3361,
                ' 2331 and three zeros; only the text and the slot (28, 22, 23, 24, 32, 79, 29)
                ' differ. The slot, not the call order, identifies each item in Pcmd.
                Pouts.SetSize(90, 60)
                Pcmd(28) = Pouts.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Pcmd(22) = Pouts.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Pcmd(23) = Pouts.AddListItem(StringTable.GetResourceString(882175), 5, 3361, 2331, 0, 0, 0)
                Pcmd(24) = Pouts.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, 0, 0, 0)
                Pcmd(32) = Pouts.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                Pcmd(79) = Pouts.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                Pcmd(29) = Pouts.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                Pcmd(39) = Pouts.AddHeading(StringTable.GetResourceString(846160))
                ' The message text box is built last, with the same texts and numbers in all three
                ' case bodies.
                Pcmd(30) = Pouts.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            Case 125
                REM Set name of this routine.
                Ncssv_1 = StringTable.GetResourceString(957412)
                ' 55 is the largest slot this case writes, taken by the second SDMeans tool
                ' button. The slot numbers here differ from case 124 even where the same control
                ' is built.
                Plast_1 = 55
                ' This creates a fresh 56-slot array, 0 to 55, with every slot Nothing until
                ' written below.
                ReDim Pcmd(Plast_1)
                LocTypBu_6 = 110
                LocTyp_45 = 45
                LocTypBu_2 = LocTypBu_6
                LocTyp_54 = 270
                LocTyp_53 = 270
                LocTypBu_9 = 185
                LocTypBu_10 = 40
                LocTypBu_7 = LocTypBu_6
                LocTyp_39 = 70
                ' This is the same layout arithmetic as case 124, with renamed locals: 70 + 45 + 5
                ' = 120, 120 + 110 + 5 = 235, 120 + 185 + 5 = 310, and 235 + 185 + 7 = 427.
                LocTyp_8 = LocTyp_39 + LocTyp_45 + 5
                LocRow_80 = LocTyp_8 + LocTypBu_6 + 5
                LocTyp_34 = LocTyp_8 + LocTypBu_9 + 5
                LocTypBu_4 = 135
                LocAhead = LocRow_80 + LocTypBu_9 + 7
                ' The panel is opened only after the offsets are computed, with 130 as its first
                ' argument instead of 75. The summary below receives "130" where case 124 passes
                ' "110".
                Pouts.AddPanel(130, 270, 0, True)
                LocTyp_29 = StringTable.GetResourceString(998418)
                Pcmd(34) = Pouts.BuildSummary(1, 1908, 3372, LocTyp_29, CStr(130), CStr(0), CStr(0))
                Pouts.SaveCursor()
                ' The label and list positions differ from case 124: 265 instead of 245, and 60
                ' and 375 instead of 70 and 355.
                Pcmd(27) = Pouts.AddLabel(StringTable.GetResourceString(995766), 265, 7, 0, 220)
                Pcmd(33) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(995795), 0, 1906, 3359, "", 60, 375, 1, 0, 6, 0)
                Pouts.RestoreCursor()
                Pcmd(50) = Pouts.AddHeading(StringTable.GetResourceString(841678))
                Pcmd(49) = Pouts.AddHeading(StringTable.GetResourceString(247586))
                ' Both combos, and the list of matches, take LocTypBu_4 (135) where case 124
                ' passes 155.
                Pcmd(45) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961862), StringTable.GetResourceString(841722), 1286, 3318, "", 100, 0, LocTypBu_4)
                Pcmd(12) = Pouts.AddAlphaCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(961891), StringTable.GetResourceString(841744), 908, 3319, "", 100, 0, LocTypBu_4)
                Pcmd(29) = Pouts.AddHeading(StringTable.GetResourceString(961932))
                ' 610 is passed as a second argument to every BuildToolButton call in this case.
                ' Case 124 passes only the button type.
                LocTyp_28 = 610
                GetPow1 = StringTable.GetResourceString(998483)
                ' Only two parts are joined here, GetPow1 then entry 312094, with no separator
                ' between them. The result is the item text of the list in slot 52.
                MatPrompt = GetPow1 + StringTable.GetResourceString(312094)
                Pcmd(52) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(962059), 1, 1907, 3365, MatPrompt, 60, 0, LocTypBu_4)
                Pcmd(30) = Pouts.AddSubHeading(StringTable.GetResourceString(996024))
                Pcmd(54) = Pouts.BuildToolButton(_ToolButton.SDMeans, LocTyp_28)
                Pcmd(46) = Pouts.AddTitleLabel(StringTable.GetResourceString(924204), LocTyp_39)
                Pouts.EndUpdate()
                Pcmd(47) = Pouts.AddTitleLabel(StringTable.GetResourceString(847269), LocTyp_8)
                Pouts.BeginUpdate()
                ' There are two rows here instead of three, filling slots 1, 4, 14, 6, 9 and 2, 5,
                ' 17, 7, 10. They use the same offsets as case 124: 45/70, 110/120 and 235.
                Pcmd(1) = Pouts.AddLabel(StringTable.GetResourceString(3505), 0)
                Pouts.EndUpdate()
                Pcmd(4) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996049), StringTable.GetResourceString(9731), 366, 1110, "", LocTyp_45, LocTyp_39, 3)
                Pcmd(14) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996094), 1, 1812, 3324, StringTable.GetResourceString(998578), LocTypBu_6, LocTyp_8, 3)
                Pcmd(6) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996152), StringTable.GetResourceString(315927), 1889, 3366, "", LocTyp_53, LocRow_80, 3)
                Pcmd(9) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996211), StringTable.GetResourceString(21503), 1904, 3325, "", LocTypBu_6, LocRow_80, 3)
                Pouts.BeginUpdate()
                Pcmd(2) = Pouts.AddLabel(StringTable.GetResourceString(3485), 0)
                Pouts.EndUpdate()
                Pcmd(5) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996276), StringTable.GetResourceString(9731), 366, 1110, "", LocTyp_45, LocTyp_39, 3)
                Pcmd(17) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996321), 1, 1812, 3324, StringTable.GetResourceString(998589), LocTypBu_6, LocTyp_8, 3)
                Pcmd(7) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996379), StringTable.GetResourceString(315927), 1889, 3366, "", LocTyp_53, LocRow_80, 3)
                Pcmd(10) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996438), StringTable.GetResourceString(21503), 1904, 3325, "", LocTypBu_6, LocRow_80, 3)
                Pouts.BeginUpdate()
                Pcmd(31) = Pouts.AddSubHeading(StringTable.GetResourceString(998602))
                Pcmd(55) = Pouts.BuildToolButton(_ToolButton.SDMeans, LocTyp_28)
                Pcmd(51) = Pouts.AddTitleLabel(StringTable.GetResourceString(996730), LocTyp_8)
                ' There is a single checkbox block, filling slots 3, 20, 8, 11 and 26. Its
                ' checkbox gets 1109 where case 124 passes 3367, and its trailing list gets 40
                ' from LocTypBu_10 where case 124 passes 70.
                Pcmd(3) = Pouts.AddCheckBox(StringTable.GetResourceString(996747), 1, 1109, StringTable.GetResourceString(998625))
                Pouts.EndUpdate()
                Pcmd(20) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(996837), 0, 1816, 3368, StringTable.GetResourceString(998666), LocTypBu_9, LocTyp_8, 3)
                Pcmd(8) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(996921), StringTable.GetResourceString(21503), 1904, 3370, "", LocTypBu_6, LocTyp_34, 3)
                Pcmd(11) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(997004), StringTable.GetResourceString(89550), 1815, 3326, "", LocTypBu_7, LocTyp_34, 3)
                Pcmd(26) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(997071), 0, 1905, 3327, "", LocTypBu_10, LocAhead, 20)
                Pouts.BeginUpdate()
                Pcmd(32) = Pouts.AddHeading(StringTable.GetResourceString(819895))
                Pcmd(23) = Pouts.BuildToolButton(_ToolButton.StdDev, LocTyp_28)
                ' The last argument is the literal 205 rather than LocTypBu_4 (135).
                Pcmd(16) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(998687), StringTable.GetResourceString(21503), 367, 1114, "", 120, 0, 205)
                Pcmd(28) = Pouts.AddHeading(StringTable.GetResourceString(301357))
                Pcmd(15) = Pouts.AddRangeControl(_RangeType.N_GE2, StringTable.GetResourceString(998752), StringTable.GetResourceString(998394), 368, 1113, "", 270, 0, LocTypBu_4)
                Pouts.AddPanel(185, 60)
                Pcmd(37) = Pouts.AddHeading(StringTable.GetResourceString(963418))
                ' 21 matches the slot of the text editor built next, as 31 does in case 124.
                Pcmd(53) = Pouts.AddNumberedCheckBox(21)
                Pouts.EndUpdate()
                Pcmd(21) = Pouts.AddTextEditor()
                Pouts.BeginUpdate()
                ' These are the same four checkboxes in the same order as case 124, here into
                ' slots 25, 40, 43 and 24. This case makes no ParseFieldValues call before them.
                Pcmd(25) = Pouts.AddFirstCheckBox()
                Pcmd(40) = Pouts.AddThirdCheckBox()
                Pcmd(43) = Pouts.AddFourthCheckBox()
                Pcmd(24) = Pouts.AddSecondCheckBox()
                Pcmd(38) = Pouts.AddEditsHeading()
                Pouts.SetSize(90, 60)
                ' These are the same seven list items as in case 124, except that entry 998787
                ' takes the fourth place where case 124 uses 883240.
                Pcmd(18) = Pouts.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Pcmd(22) = Pouts.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Pcmd(36) = Pouts.AddListItem(StringTable.GetResourceString(882175), 5, 3361, 2331, 0, 0, 0)
                Pcmd(44) = Pouts.AddListItem(StringTable.GetResourceString(998787), 5, 3361, 2331, 0, 0, 0)
                Pcmd(19) = Pouts.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                Pcmd(35) = Pouts.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                Pcmd(48) = Pouts.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                Pcmd(39) = Pouts.AddHeading(StringTable.GetResourceString(846160))
                Pcmd(13) = Pouts.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' Four related pages share this body. Nested Select Case blocks on Pval_1 pick the
            ' parts that differ: panel numbers, subheadings, range controls, some labels, list
            ' items and combos. Everything outside those blocks is built the same way for all four
            ' codes.
            Case 235, 236, 237, 238
                REM Set name of this routine.
                Ncssv_1 = StringTable.GetResourceString(878039)
                ' Slots run up to 312, the highest one written (by the fourth checkbox). Many
                ' slots in between are never written and stay Nothing after the ReDim.
                Plast_1 = 312
                ReDim Pcmd(Plast_1)
                ' This is the default last argument for the effect-size combo. Only code 237
                ' raises it, to 240, before the combo reads it.
                LocTypBu_3 = 220
                Select Case Pval_1
                    Case 235
                        ' The panel arguments differ per code: 205/-2, 188/-2, 240/-4 and 220/-4,
                        ' each with 270 and True.
                        Pouts.AddPanel(205, 270, -2, True)
                    Case 236
                        Pouts.AddPanel(188, 270, -2, True)
                    Case 237
                        Pouts.AddPanel(240, 270, -4, True)
                        LocTypBu_3 = 240
                    Case 238
                        Pouts.AddPanel(220, 270, -4, True)
                End Select
                REM       PLOTS
                Pcmd(1) = Pouts.BuildSummary(0, 749, Pouts.FormatList(StringTable.GetResourceString(998802), ""), 120)
                REM   ADD PERP AXIS SCALER
                Pcmd(188) = Pouts.AddLabel(StringTable.GetResourceString(998839), 500, -3, 0, 1)
                ' Both labels pass 500 and 1 and the same 0; only the other number differs, -3 for
                ' slot 188 and 17 for slot 189.
                Pcmd(189) = Pouts.AddLabel(StringTable.GetResourceString(998884), 500, 17, 0, 1)
                Pcmd(303) = Pouts.AddHeading(StringTable.GetResourceString(942722))
                REM   List: Research design
                Pcmd(30) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2354, 162, StringTable.GetResourceString(998927), 185)
                REM   Combo: Effect size specification, Type
                Pcmd(163) = Pouts.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(998940), StringTable.GetResourceString(2722), 758, 3388, "", 110, 0, LocTypBu_3)
                Pcmd(38) = Pouts.AddHeading(StringTable.GetResourceString(247586))
                REM   Range: Power without slider
                Pcmd(292) = Pouts.AddHeading(StringTable.GetResourceString(841678))
                ' The power and alpha range controls take only two texts and two numbers, with
                ' none of the size arguments the combos above receive.
                Pcmd(142) = Pouts.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                REM   Range: Alpha without slider
                Pcmd(9) = Pouts.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1704)
                REM   HEADING: Effect Sizes
                Pcmd(293) = Pouts.AddHeading(StringTable.GetResourceString(301357))
                REM   Range: N≥3
                Pcmd(164) = Pouts.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(999009), 309, 1705)
                REM   HEADING: Data from Earlier Survey for Specified Baserate and Correlation
                Pcmd(294) = Pouts.AddHeading(StringTable.GetResourceString(824698))
                ' Every branch fills slot 307. Codes 235 and 237 fill slots 4 and 5, while 236 and
                ' 238 fill slots 6 and 7, so for any one code the other pair stays Nothing. Only
                ' 237 and 238 also fill slots 270 and 271.
                Select Case Pval_1
                    Case 235
                        REM     HEADING: Odds Ratio Derived from Probabilities
                        Pcmd(307) = Pouts.AddSubHeading(StringTable.GetResourceString(907327))
                        REM     Range: Probability Difference Negative
                        Pcmd(4) = Pouts.AddRangeControl(_RangeType.PDiff_Neg_LEP5, StringTable.GetResourceString(869175), StringTable.GetResourceString(984606), 759, 163)
                        REM     Range: Probability Difference Full Range
                        Pcmd(5) = Pouts.AddRangeControl(_RangeType.PDiff_Full, StringTable.GetResourceString(869251), StringTable.GetResourceString(27325), 760, 165)
                    Case 236
                        REM     HEADING: Relative Risk Derived from Probabilities
                        Pcmd(307) = Pouts.AddSubHeading(StringTable.GetResourceString(230367))
                        REM     Range: Proability Ratio Less than 1
                        Pcmd(6) = Pouts.AddRangeControl(_RangeType.Ratio_LT1, StringTable.GetResourceString(869616), StringTable.GetResourceString(911985), 761, 164)
                        REM     Range: Probability Ratio Greater than 0
                        Pcmd(7) = Pouts.AddRangeControl(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 762, 2049)
                    Case 237
                        REM     HEADING: Odds Ratio Derived from Correlation
                        Pcmd(307) = Pouts.AddSubHeading(StringTable.GetResourceString(907327))
                        Pcmd(270) = Pouts.AddLabel(StringTable.GetResourceString(905158))
                        Pouts.EndUpdate()
                        REM    LINE
                        Pcmd(271) = Pouts.AddLabel(StringTable.GetResourceString(999040), Pouts.BaseTop + Pouts.OffsetBase - 3)
                        Pouts.BeginUpdate()
                        REM     Range: Probability Difference Negative
                        Pcmd(4) = Pouts.AddRangeControl(_RangeType.PDiff_Neg_LEP5, StringTable.GetResourceString(905231), StringTable.GetResourceString(984606), 759, 2050)
                        REM     Range: Probability Difference Full Range
                        Pcmd(5) = Pouts.AddRangeControl(_RangeType.PDiff_Full, StringTable.GetResourceString(869251), StringTable.GetResourceString(27325), 760, 2051)
                    Case 238
                        REM     HEADING: Relative Risk Derived from Correlation
                        Pcmd(307) = Pouts.AddSubHeading(StringTable.GetResourceString(230367))
                        Pcmd(270) = Pouts.AddLabel(StringTable.GetResourceString(905747))
                        Pouts.EndUpdate()
                        REM    LINE
                        Pcmd(271) = Pouts.AddLabel(StringTable.GetResourceString(999053), Pouts.BaseTop + Pouts.OffsetBase - 3)
                        Pouts.BeginUpdate()
                        REM     Range: Probability Ratio Less than 1
                        Pcmd(6) = Pouts.AddRangeControl(_RangeType.Ratio_LT1, StringTable.GetResourceString(905810), StringTable.GetResourceString(911985), 761, 2048)
                        REM     Range: Probability Ratio Greater than 0
                        Pcmd(7) = Pouts.AddRangeControl(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 762, 2293)
                End Select
                REM   HEADING: Group Allocation
                Pcmd(310) = Pouts.AddSubHeading(StringTable.GetResourceString(999066))
                REM   Range: Proportion (0,1)
                Pcmd(2) = Pouts.AddRangeControl(_RangeType.Prop01, StringTable.GetResourceString(999105), StringTable.GetResourceString(867734), 336, 1697)
                REM   HEADING: Alpha and Power
                Pcmd(311) = Pouts.AddSubHeading(StringTable.GetResourceString(999156))
                REM   List: Alternative vs. Null Hypothesis
                Pcmd(161) = Pouts.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(999193), 5, 747, 1706, StringTable.GetResourceString(999242), 210)
                REM   Range: 0≤p<1
                Pcmd(162) = Pouts.AddRangeControl(_RangeType.Prop_GE0_LT1, StringTable.GetResourceString(999321), StringTable.GetResourceString(89529), 748, 1707)
                REM   Range: -1<ρ<1
                Pcmd(200) = Pouts.AddRangeControl(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(999321), StringTable.GetResourceString(879719), 461, 2351)
                REM   HEADING: Sample Size
                Pcmd(295) = Pouts.AddSubHeading(StringTable.GetResourceString(999372))
                ' These are the column offsets of the sample-size grid, as running sums: 40, 40 +
                ' 115 = 155, 155 + 60 = 215, 215 + 60 = 275, 275 + 65 = 340, and 340 + 60 = 400.
                ' LocTyp_91 (170) is passed only to the two blank subheadings.
                LocTyp_85 = 40
                LocTyp_86 = LocTyp_85 + 115
                LocTyp_87 = LocTyp_86 + 60
                LocTyp_88 = LocTyp_87 + 60
                LocTyp_89 = LocTyp_88 + 65
                LocTyp_90 = LocTyp_89 + 60
                LocTyp_91 = 170
                REM  NOTE COLUMN CHANGE
                Pcmd(119) = Pouts.BuildVertSpacer(-5)
                ' Slots 3 and 10 both go to offset 215, each after its own spacer. The later rows
                ' each start with BuildVertSpacer and a leading label at 155 or 40. Most place
                ' further labels at 215, 275 and 340; one places a single label at 400.
                Pcmd(3) = Pouts.AddLabel(StringTable.GetResourceString(999393), LocTyp_87)
                REM  NOTE COLUMN CHANGE
                Pcmd(119) = Pouts.BuildVertSpacer(-2)
                Pcmd(10) = Pouts.AddLabel(StringTable.GetResourceString(999430), LocTyp_87)
                Pouts.EndUpdate()
                Pcmd(165) = Pouts.AddLabel(StringTable.GetResourceString(999455), LocTyp_88)
                Pcmd(166) = Pouts.AddLabel(StringTable.GetResourceString(999478), LocTyp_89)
                Pouts.BeginUpdate()
                REM  SKIP2
                Pcmd(110) = Pouts.BuildVertSpacer(-16)
                REM Ghost blank for space
                Pcmd(305) = Pouts.AddSubHeading("", LocTyp_91, LocTyp_87)
                REM  COL CLEAR
                Pcmd(111) = Pouts.BuildVertSpacer(-10)
                Pcmd(167) = Pouts.AddLabel(StringTable.GetResourceString(999430), LocTyp_86)
                Pouts.EndUpdate()
                Pcmd(171) = Pouts.AddLabel(StringTable.GetResourceString(999499), LocTyp_87)
                Pcmd(173) = Pouts.AddLabel(StringTable.GetResourceString(999516), LocTyp_88)
                Pcmd(175) = Pouts.AddLabel(StringTable.GetResourceString(999533), LocTyp_89)
                Pouts.BeginUpdate()
                Pcmd(112) = Pouts.BuildVertSpacer(-16)
                Pcmd(170) = Pouts.AddLabel(StringTable.GetResourceString(999548), LocTyp_85)
                Pouts.EndUpdate()
                ' Only this label depends on the code. Codes 235 and 237 fill slot 183, and 236
                ' and 238 fill slot 182, both at offset 400.
                Select Case Pval_1
                    Case 235, 237
                        Pcmd(183) = Pouts.AddLabel(StringTable.GetResourceString(999587), LocTyp_90)
                    Case 236, 238
                        Pcmd(182) = Pouts.AddLabel(StringTable.GetResourceString(999644), LocTyp_90)
                End Select
                Pouts.BeginUpdate()
                Pcmd(113) = Pouts.BuildVertSpacer(-15)
                Pcmd(168) = Pouts.AddLabel(StringTable.GetResourceString(999455), LocTyp_86)
                Pouts.EndUpdate()
                Pcmd(172) = Pouts.AddLabel(StringTable.GetResourceString(999725), LocTyp_87)
                Pcmd(174) = Pouts.AddLabel(StringTable.GetResourceString(999742), LocTyp_88)
                Pcmd(176) = Pouts.AddLabel(StringTable.GetResourceString(999759), LocTyp_89)
                Pouts.BeginUpdate()
                Pcmd(114) = Pouts.BuildVertSpacer(-16)
                REM   Ghost blank for space
                Pcmd(306) = Pouts.AddSubHeading("", LocTyp_91, LocTyp_87)
                REM  COL CLEAR
                Pcmd(115) = Pouts.BuildVertSpacer(-10)
                Pcmd(169) = Pouts.AddLabel(StringTable.GetResourceString(999478), LocTyp_86)
                Pouts.EndUpdate()
                Pcmd(177) = Pouts.AddLabel(StringTable.GetResourceString(999782), LocTyp_87)
                Pcmd(178) = Pouts.AddLabel(StringTable.GetResourceString(999797), LocTyp_88)
                Pcmd(179) = Pouts.AddLabel(StringTable.GetResourceString(999820), LocTyp_89)
                Pouts.BeginUpdate()
                REM       INPUT
                Pouts.AddPanel(90, 60)
                REM   HEADING: SDMeans (N.B. input small by default)
                Pcmd(296) = Pouts.AddHeading(StringTable.GetResourceString(845779))
                ' This checkbox is built with three arguments, where cases 124 and 125 pass four.
                Pcmd(11) = Pouts.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                REM     SMALL BUTTON
                Pcmd(28) = Pouts.AddNumberedCheckBox(46)
                Pouts.EndUpdate()
                REM       TEXT EDITOR
                Pcmd(46) = Pouts.AddTextEditor()
                Pouts.BeginUpdate()
                ' The call passes OneGroupN and no descriptor. It runs after the text editor in
                ' slot 46 exists and before the four checkboxes fill slots 184, 90, 312 and 47.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, Pcmd, Pouts)
                REM       PLOTS
                Pcmd(184) = Pouts.AddFirstCheckBox()
                REM       INPUT
                Pcmd(90) = Pouts.AddThirdCheckBox()
                REM       BUTTONS
                Pcmd(312) = Pouts.AddFourthCheckBox()
                REM       OUTPUT
                Pcmd(47) = Pouts.AddSecondCheckBox()
                ' Four list items follow. Three shared texts go into slots 20, 40 and 22, and slot
                ' 143 takes a text that depends on whether the code is 235/237 or 236/238.
                Pcmd(300) = Pouts.AddEditsHeading()
                Pcmd(20) = Pouts.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                Pcmd(40) = Pouts.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                Pcmd(22) = Pouts.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                Select Case Pval_1
                    Case 235, 237
                        Pcmd(143) = Pouts.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                    Case 236, 238
                        Pcmd(143) = Pouts.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                REM   BLANK
                Pcmd(301) = Pouts.AddHeading(StringTable.GetResourceString(846160))
                REM   MESSAGE INPUT TEXT
                Pcmd(13) = Pouts.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Each code passes its own number to AddSmallButtons, together with Pcmd, Pouts
                ' and 150. This runs after the message text box and before the third panel is
                ' opened.
                Select Case Pval_1
                    Case 235
                        Call PanelBuilder.AddSmallButtons(2351, Pcmd, Pouts, 150)
                    Case 236
                        Call PanelBuilder.AddSmallButtons(2352, Pcmd, Pouts, 150)
                    Case 237
                        Call PanelBuilder.AddSmallButtons(2009, Pcmd, Pouts, 150)
                    Case 238
                        Call PanelBuilder.AddSmallButtons(2010, Pcmd, Pouts, 150)
                End Select
                ' A third panel is opened with 170 and 170 as arguments. A divider follows, then
                ' SetSize(90, 60) before the list options.
                Pouts.AddPanel(170, 170)
                Pcmd(18) = Pouts.AddDivider()
                Pouts.SetSize(90, 60)
                ' AddListOption repeats the texts of the list items above, in the same order, but
                ' passes 2332 where those pass 2331. The options fill slots 21, 41, 42 and 43.
                Pcmd(21) = Pouts.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                Pcmd(41) = Pouts.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                Pcmd(42) = Pouts.AddListOption(StringTable.GetResourceString(900033), 5, 3361, 2332, 0, 0, 0)
                Select Case Pval_1
                    Case 235, 237
                        Pcmd(43) = Pouts.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                    Case 236, 238
                        Pcmd(43) = Pouts.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                Pcmd(19) = Pouts.AddHeading(StringTable.GetResourceString(846438))
                REM SKIP 1
                Pouts.SaveCursor()
                ' SetSize(115, 140) follows SaveCursor and comes before the first set of combos.
                ' The second set is built only after RestoreCursor and SetPosition(325, 138, 140),
                ' so these calls must stay in this order.
                Pouts.SetSize(115, 140)
                REM   CORRELATION COMBO
                Select Case Pval_1
                    ' Here the variants split as 235 and 236 against 237 and 238. This differs
                    ' from the 235/237 against 236/238 pairing used for the labels and list items
                    ' above.
                    Case 235, 236
                        Pcmd(150) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999833), StringTable.GetResourceString(846552))
                    Case 237, 238
                        Pcmd(150) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999894), StringTable.GetResourceString(846552))
                End Select
                REM   GROUP SIZE COMBO
                Pcmd(154) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999945), StringTable.GetResourceString(202540))
                REM   ALPHA COMBO
                Pcmd(156) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                REM  POWER COMBO
                Pcmd(158) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                REM       ROW START 1
                Pouts.RestoreCursor()
                Pouts.SetPosition(325, 138, 140)
                ' Codes 235 and 237 fill slots 152 and 153, while 236 and 238 fill slots 159 and
                ' 160. Code 237 reuses the second text of 235, and 238 reuses that of 236.
                Select Case Pval_1
                    Case 235
                        REM   PROBABILITY DIFFERENCE
                        Pcmd(152) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999966), StringTable.GetResourceString(870376))
                        REM   PROBABILITY 0<PO<1
                        Pcmd(153) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999991), StringTable.GetResourceString(868787))
                    Case 236
                        REM   PROBABILITY RATIO
                        Pcmd(159) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000016), StringTable.GetResourceString(870509))
                        REM   PROBABILITY 0<PO<1
                        Pcmd(160) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000041), StringTable.GetResourceString(868819))
                    Case 237
                        REM   R ODDS
                        Pcmd(152) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000066), StringTable.GetResourceString(1000095))
                        REM   PROBABILITY 0<PO<1
                        Pcmd(153) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(999991), StringTable.GetResourceString(868787))
                    Case 238
                        REM   R RELATIVE RISK
                        Pcmd(159) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000106), StringTable.GetResourceString(1000135))
                        REM   PROBABILITY 0<PO<1
                        Pcmd(160) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000041), StringTable.GetResourceString(868819))
                End Select
                REM ROW END 1
                Pcmd(151) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000146), StringTable.GetResourceString(1000169))
                REM ROW GROUP SIZE
                Pcmd(155) = Pouts.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1000176), StringTable.GetResourceString(1000207))
        End Select
    End Sub
End Module
