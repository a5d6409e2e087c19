Imports Pass2023.Enums

''' <summary>
''' Builds the controls of a panel for one of three form types, storing the return value of each
''' builder call in a numbered slot of the caller's oPage array and returning the title and top slot
''' index through ByRef parameters. All layout work goes through the PanelContext f and the
''' PanelBuilder helpers. This module chooses the order of calls, the strings fetched from
''' StringTable by number, and the numeric arguments. Order matters inside each case.
''' EndUpdate/BeginUpdate, SaveCursor/RestoreCursor/SetPosition and PushState/PopState bracket
''' groups of calls. ParseFieldValues, AddSmallButtons and AddPlainButtons receive oPage while it is
''' only partly filled.
''' </summary>
Module PanelLayouts

    ''' <summary>
    ''' Fills sTitle, nPageCount and oPage for form types 167, 164 and 165, and lays out their
    ''' controls through f. There is no Case Else. Any other nFormType leaves all three ByRef
    ''' outputs as the caller passed them and adds no controls. No case ever assigns slot 0 of
    ''' oPage, so it stays Nothing.
    ''' </summary>
    Public Sub BuildPanel(ByRef nFormType As Integer, ByRef sTitle As String, ByRef nPageCount As Integer, ByRef oPage() As String, ByRef f As PanelBuilder.PanelContext)
        ' sTitles is used only in case 165, where it is rebuilt before each of its three uses: the
        ' summary list and two list-box texts.
        Dim sTitles As String
        ' Only case 165 uses these string locals. They serve as scratch for building joined
        ' caption lists, and each list reassigns the ones it joins before using them.
        Dim s01 As String
        Dim s02 As String
        Dim s1 As String
        Dim f0 As String
        Dim s2 As String
        ' Each branch sets sTitle, then nPageCount, then ReDims oPage from nPageCount. Every later
        ' oPage(i) in that branch therefore needs i to be no greater than nPageCount, or the
        ' assignment throws IndexOutOfRangeException.
        Select Case nFormType
            ' Case Is = 167 matches exactly as Case 167 would.
            Case Is = 167
                sTitle = StringTable.GetResourceString(961473)
                ' nPageCount is the highest slot index, not a count of controls. The top slot
                ' assigned in this case is 110 (MainFooter). Slots such as 47, 94 and 102 to 109
                ' are never assigned here.
                nPageCount = 110
                ' ReDim without Preserve allocates a new array with indices 0 to 110 (111
                ' elements), all Nothing. Because oPage is ByRef, the caller receives this array
                ' and loses whatever it passed in.
                ReDim oPage(nPageCount)
                ' BottomBtnStart (196) ends the two combos after the spacers. MiddleX copies it,
                ' so those combos and every later call ending in MiddleX all receive 196. Changing
                ' one variable alone makes the two groups differ.
                Dim BottomBtnStart As Integer = 196

                Dim MiddleX As Integer = BottomBtnStart
                ' cbWidth (60) is shared by five calls: the Combo and TextboxVars before the slot
                ' 11 label, and the three Combos around the EndUpdate/BeginUpdate pair. Other
                ' calls use literals such as 270 and 150 in that argument position.
                Dim cbWidth As Integer = 60

                Dim sNoteTxt As String = StringTable.GetResourceString(961603)
                ' AddPanel runs five times in this case, with four, three or two arguments. Moving
                ' a builder call across an AddPanel changes which panel call it follows.
                f.AddPanel(210, 270, 0, True)
                oPage(14) = f.BuildSummary(1, 1819, 3371, sNoteTxt, 110)
                ' The two labels and two list boxes between this SaveCursor and the RestoreCursor
                ' below pass explicit numbers. The labels get 235 and 455 as their second
                ' argument, and the lists get 310 and 505 as their eighth TextboxVars argument.
                f.SaveCursor()

                oPage(76) = f.AddLabel(StringTable.GetResourceString(961692), 235, 7, 0, 220)

                oPage(3) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(961711), 0, 1886, 3311, "", 130, 310, 1, 0, 6, 0)

                oPage(96) = f.AddLabel(StringTable.GetResourceString(933258), 455, 7, 0, 220)

                oPage(6) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(961742), 1, 1902, 3359, "", 90, 505, 1, 0, 6, 0)
                f.RestoreCursor()
                oPage(36) = f.SpaceLine(StringTable.GetResourceString(886422))

                ' The three check boxes share 1672 as their third argument. Only the first passes
                ' 1 as its second argument; the other two pass 0.
                oPage(71) = f.AddCheckBox(StringTable.GetResourceString(961765), 1, 1672)
                oPage(72) = f.AddCheckBox(StringTable.GetResourceString(961794), 0, 1672)
                oPage(73) = f.AddCheckBox(StringTable.GetResourceString(961827), 0, 1672)

                oPage(50) = f.SpaceLine(StringTable.GetResourceString(841678))

                oPage(56) = f.SpaceLine(StringTable.GetResourceString(247586))

                ' Combo and ValueCombo take the same argument shape here, and both end in
                ' BottomBtnStart, which is 196.
                oPage(48) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(961862), StringTable.GetResourceString(841722), 1286, 3318, "", 100, 0, BottomBtnStart)
                oPage(10) = f.ValueCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(961891), StringTable.GetResourceString(841744), 908, 3319, "", 100, 0, BottomBtnStart)

                oPage(38) = f.SpaceLine(StringTable.GetResourceString(961932))
                ' InputSpreadsheet tool buttons are built three times in this case, stored in
                ' slots 20, 59 and 27.
                oPage(20) = f.BuildToolButton(_ToolButton.InputSpreadsheet)
                ' sTextOfData is reused. It holds string 961969 for the TextboxVars below, then is
                ' reassigned to 962481 and 962581 before each of the next two TextboxVars calls
                ' that pass it.
                Dim sTextOfData As String = StringTable.GetResourceString(961969)
                oPage(12) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962000), StringTable.GetResourceString(9731), 741, 1690, "", cbWidth, 0, MiddleX)
                oPage(4) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(962059), 0, 1901, 3354, sTextOfData, cbWidth, 0, MiddleX)

                oPage(11) = f.AddLabel(StringTable.GetResourceString(962096))

                Dim YLine As Integer
                ' YLine works out to 196 + 0 = 196. The three combos that use it pass it as their
                ' eighth argument and 35 as the ninth. Most calls here instead pass 0 as the
                ' eighth argument and MiddleX (also 196) as the ninth.
                YLine = MiddleX + 0
                ' EndUpdate and BeginUpdate come in that order and in pairs throughout this
                ' method, with one or two builder calls between them. Here the only call between
                ' them is the slot 2 combo. Moving a call into or out of such a gap changes which
                ' side of the pair it runs on.
                f.EndUpdate()

                oPage(2) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962149), StringTable.GetResourceString(9731), 366, 1110, "", cbWidth, YLine, 35)
                f.BeginUpdate()
                oPage(75) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962224), StringTable.GetResourceString(9731), 366, 1110, "", cbWidth, YLine, 35)
                oPage(74) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962299), StringTable.GetResourceString(9731), 366, 1110, "", cbWidth, YLine, 35)

                oPage(1) = f.Edit(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(962374), StringTable.GetResourceString(962433),
                                  3373, 270, 0, MiddleX)
                oPage(69) = f.Range(_RangeType.GEP5_LE2, StringTable.GetResourceString(962444), StringTable.GetResourceString(89550), 736, 3321, "", 270, 0, MiddleX)

                oPage(15) = f.SpaceLine(StringTable.GetResourceString(301357))

                sTextOfData = StringTable.GetResourceString(962481)
                oPage(100) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1895, 3356, sTextOfData, 270, 0, MiddleX)

                oPage(5) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962492), StringTable.GetResourceString(962531), 1898, 3375, "", 270, 0, MiddleX)
                oPage(9) = f.Range(_RangeType.NGroup_GT1, StringTable.GetResourceString(962542), StringTable.GetResourceString(9737), 1897, 3328, "", 270, 0, MiddleX)
                sTextOfData = StringTable.GetResourceString(962581)
                oPage(7) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1896, 3357, sTextOfData, 150, 0, MiddleX)
                oPage(8) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(962590), StringTable.GetResourceString(962629),
                                   1899, 3374, "", 270, 0, MiddleX)
                oPage(54) = f.BuildVertSpacer(6)
                oPage(53) = f.AddLabel(StringTable.GetResourceString(962640))

                ' From here to the next AddPanel, the calls end in 85, 155, 240 or 225 instead of
                ' MiddleX.
                f.AddPanel(225, 100, True)
                oPage(66) = f.SpaceLine(StringTable.GetResourceString(962770))
                Dim sYValueTitle As String = StringTable.GetResourceString(962823)
                oPage(90) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 803, 28, sYValueTitle, 290, 0, 85)
                oPage(61) = f.SectionLine(StringTable.GetResourceString(819895))
                oPage(23) = f.BuildToolButton(_ToolButton.StdDev)
                oPage(99) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(901839), StringTable.GetResourceString(89550), 367, 23, "", 120, 0, 155)
                oPage(60) = f.SectionLine(StringTable.GetResourceString(180616))

                oPage(82) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(963015), 0, 1400, 157, "", 120, 0, 155)

                oPage(89) = f.Combo(_ButtonType.ComboBox2, StringTable.GetResourceString(963056), StringTable.GetResourceString(89543), 461, 25, "", 120, 0, 155)
                oPage(58) = f.SectionLine(StringTable.GetResourceString(963097))
                oPage(59) = f.BuildToolButton(_ToolButton.InputSpreadsheet)

                oPage(84) = f.Edit(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(963180), StringTable.GetResourceString(963255), 158, 270, 40, 240)

                oPage(18) = f.SectionLine(StringTable.GetResourceString(963268))
                oPage(27) = f.BuildToolButton(_ToolButton.InputSpreadsheet)
                oPage(19) = f.Edit(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(963347), StringTable.GetResourceString(963255), 3376, 270, 40, 225)
                ' Every check box built after this panel call, up to the list items, passes 226 as
                ' its third argument. Only slot 86 and the four-argument slot 28 pass 1 as their
                ' second argument.
                f.AddPanel(185, 60)
                oPage(13) = f.SpaceLine(StringTable.GetResourceString(963418))
                f.SaveCursor()
                oPage(86) = f.AddCheckBox(StringTable.GetResourceString(963445), 1, 226)
                oPage(70) = f.AddCheckBox(StringTable.GetResourceString(963492), 0, 226)
                oPage(28) = f.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, StringTable.GetResourceString(963543))
                ' The slot 88 combo passes an empty first text argument and ends in 205 and 1. The
                ' slot 24 list ends in 290 and 95. Both run between this EndUpdate and the next
                ' BeginUpdate.
                f.EndUpdate()
                oPage(88) = f.Combo(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                oPage(24) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 0, 1886, 1673, "", 200, 290, 95)
                f.BeginUpdate()
                ' ParseFieldValues receives oPage part-way through the case. Slots assigned above
                ' hold their values, while slots assigned later (81, 16, 85 and onward) have not
                ' been set by this method yet. Moving this call changes which slots are filled
                ' when it runs.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, oPage, f)
                oPage(81) = f.AddCheckBox(StringTable.GetResourceString(963562), 0, 226)
                oPage(16) = f.AddCheckBox(StringTable.GetResourceString(962770), 0, 226)
                oPage(85) = f.AddCheckBox(StringTable.GetResourceString(963587), 0, 226)
                ' AddFirstCheckBox, AddThirdCheckBox, MainFooter and AddSecondCheckBox run in this
                ' same order in all three cases. MainFooter goes to the top slot here (110) and in
                ' case 164 (304), but to 341 in case 165.
                oPage(63) = f.AddFirstCheckBox()
                oPage(101) = f.AddThirdCheckBox()
                oPage(110) = f.MainFooter()
                oPage(64) = f.AddSecondCheckBox()
                oPage(31) = f.SpaceLine(StringTable.GetResourceString(159569))
                oPage(68) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(963706), 2, 733, 1674, "", 60, 0, 240)
                oPage(32) = f.Group22()

                ' Each SetPosition in this method takes, as its third argument, the second
                ' argument of the SetSize before it. Here that value is 60, and the two
                ' RestoreCursor/SetPosition rounds raise the first argument to 210 and then 380.
                f.SaveCursor()
                f.SetSize(75, 60)

                ' Every AddListItem passes 3361, 2331, 0, 0, 0 after its string. Only the number
                ' before them varies: 5 for most items here, and 2 for slots 87, 83 and 62.
                oPage(97) = f.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                oPage(77) = f.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                oPage(87) = f.AddListItem(StringTable.GetResourceString(883240), 2, 3361, 2331, 0, 0, 0)

                ' PushState(True) and PopState(True) enclose the second and third groups of items.
                ' Case 165 uses the same True-argument pair around its later SetPosition groups.
                f.PushState(True)

                f.RestoreCursor()
                f.SetPosition(210, 75, 60)

                oPage(78) = f.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                oPage(55) = f.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                oPage(79) = f.AddListItem(StringTable.GetResourceString(963775), 5, 3361, 2331, 0, 0, 0)

                f.RestoreCursor()
                f.SetPosition(380, 110, 60)

                oPage(83) = f.AddListItem(StringTable.GetResourceString(940899), 2, 3361, 2331, 0, 0, 0)
                oPage(62) = f.AddListItem(StringTable.GetResourceString(963786), 2, 3361, 2331, 0, 0, 0)
                f.PopState(True)
                oPage(33) = f.SpaceLine(StringTable.GetResourceString(846160))
                ' All three cases build this SpaceLine(846160) and TextBox2 BuildControl pair with
                ' the same 510, 0, 80. It is stored in slots 33 and 98 here, and in slots 301 and
                ' 13 in cases 164 and 165.
                oPage(98) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                f.AddPanel(140, 80)
                oPage(29) = f.SpaceLine(StringTable.GetResourceString(963811))
                oPage(80) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(963836), 2, 1901, 1675, "", 60, 0, 215)
                oPage(67) = f.TextboxVars(_ButtonType.ListBox2, StringTable.GetResourceString(963899), 0, 1886, 1676, "", 140, 0, 215)

                oPage(49) = f.AddCheckBox(StringTable.GetResourceString(312944), 0, 3063)

                oPage(57) = f.SpaceLine(StringTable.GetResourceString(313344))

                f.SaveCursor()

                ' Worked values for the two blocks below. XLeft + LabelPlusHalf = 62 and XLeft +
                ' ptYZoomed = 166. XLeft + 20 = 60. YYTop + 19 = 329, YYTop + LabelPlusHalf = 332,
                ' YYTop + ptYZoomed = 436 and YYTop + 20 = 330.
                Dim XLeft, YYTop As Integer
                XLeft = 40
                YYTop = 310
                Dim LabelPlusHalf As Integer = 22
                Dim ptYZoomed As Integer = 126

                ' Three rows of check box, list box and plot button follow, in slots 51/30/17,
                ' 65/34/37 and 35/41/42. The first and third list boxes take their fifth argument
                ' from f.BaseTop + 23, read at each call. The second uses YYTop + 19 and its check
                ' box passes YYTop.
                oPage(51) = f.AddCheckBox(StringTable.GetResourceString(963942), 1, 1033, StringTable.GetResourceString(963999))

                oPage(30) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964008), StringTable.GetResourceString(313403), 135, f.BaseTop + 23, 47)

                oPage(17) = f.BuildPlotButton(XLeft + LabelPlusHalf)

                f.EndUpdate()

                oPage(25) = f.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, XLeft + ptYZoomed)

                f.BeginUpdate()
                ' This RestoreCursor matches the SaveCursor taken before the first row. The second
                ' row then passes YYTop-based numbers where the first passed XLeft-based numbers
                ' or f.BaseTop.
                f.RestoreCursor()
                oPage(65) = f.AddCheckBox(StringTable.GetResourceString(964031), 1, 1033, StringTable.GetResourceString(964080), YYTop)
                oPage(34) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964089), StringTable.GetResourceString(313403), 135, YYTop + 19, 47)
                oPage(37) = f.BuildPlotButton(YYTop + LabelPlusHalf)
                f.EndUpdate()
                oPage(39) = f.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, YYTop + ptYZoomed)
                f.BeginUpdate()

                ' BuildVertSpacer receives -20 here and again for slot 44, against 6 for slot 54.
                oPage(40) = f.BuildVertSpacer(-20)

                oPage(21) = f.AddLabel(StringTable.GetResourceString(964112), XLeft + 20)
                f.EndUpdate()

                oPage(22) = f.AddLabel(StringTable.GetResourceString(964171), YYTop + 20)
                f.BeginUpdate()

                oPage(26) = f.SpaceLine(StringTable.GetResourceString(313652))

                oPage(35) = f.AddCheckBox(StringTable.GetResourceString(964236), 1, 1033, StringTable.GetResourceString(964287))

                oPage(41) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964296), StringTable.GetResourceString(313403), 135, f.BaseTop + 23, 47)

                oPage(42) = f.Build3DScatterPlotButton(XLeft + LabelPlusHalf, ChartBuilder.PlotSubTypeKind.LineSubType)

                f.EndUpdate()

                ' The literal 166 equals XLeft + ptYZoomed as passed for slot 25, but it does not
                ' follow those variables if they change.
                oPage(43) = f.AddCheckBox(StringTable.GetResourceString(313715), 0, 3045, 166)
                f.BeginUpdate()
                oPage(44) = f.BuildVertSpacer(-20)

                ' String 964171 is used both for this label and for slot 22. Slot 22 passes YYTop
                ' + 20, while this one passes XLeft + 20.
                oPage(46) = f.AddLabel(StringTable.GetResourceString(964171), XLeft + 20)

                ' The last panel here holds five ComboBox2 controls with two strings each and no
                ' numbers. Slot 95 gets the pair 846740/841709, which cases 164 and 165 store in
                ' slots 158 and 157.
                f.AddPanel(145, 140)

                oPage(45) = f.SpaceLine(StringTable.GetResourceString(964319))

                oPage(93) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(964432), StringTable.GetResourceString(964461))

                oPage(91) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(964474), StringTable.GetResourceString(964495))

                oPage(52) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(900310))

                oPage(92) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(964526), StringTable.GetResourceString(964547))

                oPage(95) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            Case Is = 164
                ' Cases 164 and 165 share the title string 878039.
                sTitle = StringTable.GetResourceString(878039)
                ' The top slot assigned here is 304 (MainFooter). Gaps such as slots 23 to 27 stay
                ' Nothing.
                nPageCount = 304
                ReDim oPage(nPageCount)

                ' Cases 164 and 165 both open with AddPanel(263, 270, True) and SpaceLine(177716)
                ' in slot 302. They also fill slots 38, 39, 292 and 293 with SpaceLines using the
                ' same strings.
                f.AddPanel(263, 270, True)
                ' FormatList receives a single string here, and BuildSummary gets three arguments.
                ' Case 165 passes a joined five-title list and an extra 150.
                oPage(1) = f.BuildSummary(7, 707, f.FormatList(StringTable.GetResourceString(964588), ""))

                oPage(302) = f.SpaceLine(StringTable.GetResourceString(177716))

                oPage(7) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964764), StringTable.GetResourceString(878214), 200)
                oPage(303) = f.SpaceLine(StringTable.GetResourceString(964785))
                oPage(10) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964812), StringTable.GetResourceString(964833), 200)
                oPage(161) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964872), StringTable.GetResourceString(964893), 200)
                ' These two Range calls read f.BaseTop and f.OffsetBase when each call runs,
                ' adding 10 and subtracting 10. The check box that follows reads f.BaseTop again
                ' and adds 13, so their values depend on those properties after the list boxes
                ' above.
                oPage(5) = f.Range(_RangeType.GE0, StringTable.GetResourceString(964982), StringTable.GetResourceString(21503), 711, 1648, "", 0, f.BaseTop + 10, f.OffsetBase - 10)

                oPage(4) = f.Range(_RangeType.Times, StringTable.GetResourceString(965029), StringTable.GetResourceString(21503), 710, 1647, "", 0, f.BaseTop + 10, f.OffsetBase - 10)
                oPage(162) = f.AddCheckBox(StringTable.GetResourceString(965078), 1, 1643, f.BaseTop + 13)
                oPage(38) = f.SpaceLine(StringTable.GetResourceString(247586))

                oPage(39) = f.SpaceLine(StringTable.GetResourceString(277655))
                oPage(292) = f.SpaceLine(StringTable.GetResourceString(841678))

                ' Case 165 builds the same Power range in slot 5. Its Alpha range goes in slot 4
                ' and uses first string 841731 instead of 965204; all other arguments match.
                oPage(9) = f.Range(_RangeType.Power, StringTable.GetResourceString(965121), StringTable.GetResourceString(841722), 1286, 2903)
                oPage(8) = f.Range(_RangeType.Alpha, StringTable.GetResourceString(965204), StringTable.GetResourceString(841744), 311, 1029)
                oPage(293) = f.SpaceLine(StringTable.GetResourceString(301357))
                oPage(6) = f.Range(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(315996), 309, 1646)

                oPage(294) = f.SpaceLine(StringTable.GetResourceString(824698))
                oPage(2) = f.Range(_RangeType.Times, StringTable.GetResourceString(965253), StringTable.GetResourceString(9731), 709, 1644)
                oPage(3) = f.Range(_RangeType.Times, StringTable.GetResourceString(965310), StringTable.GetResourceString(21503), 710, 1645)
                f.AddPanel(90, 60)

                oPage(296) = f.SpaceLine(StringTable.GetResourceString(845779))

                oPage(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The 112 passed here is the same index that Button123 is stored under two lines
                ' below.
                oPage(28) = f.AddNumberedCheckBox(112)
                ' Button123 is the only call between this EndUpdate and BeginUpdate, and case 165
                ' repeats these three lines with the same slot 112.
                f.EndUpdate()
                oPage(112) = f.Button123()
                f.BeginUpdate()

                oPage(164) = f.AddFirstCheckBox()
                oPage(90) = f.AddThirdCheckBox()
                oPage(304) = f.MainFooter()
                oPage(47) = f.AddSecondCheckBox()
                ' ReportTail goes to slot 300 in both cases 164 and 165.
                oPage(300) = f.ReportTail()
                oPage(20) = f.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                oPage(22) = f.AddListItem(StringTable.GetResourceString(965373), 5, 3361, 2331, 0, 0, 0)
                oPage(46) = f.AddListItem(StringTable.GetResourceString(965394), 5, 3361, 2331, 0, 0, 0)
                oPage(301) = f.SpaceLine(StringTable.GetResourceString(846160))
                oPage(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddSmallButtons runs after the slots above are set and before slots 18, 21, 19
                ' and the 150s are assigned. Case 165 calls AddPlainButtons at the same point,
                ' with 1874 and an added kind argument.
                PanelBuilder.AddSmallButtons(712, oPage, f, 150)

                f.AddPanel(170, 150)

                oPage(18) = f.BlankLine()
                f.SetSize(90, 60)
                oPage(21) = f.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                oPage(19) = f.SpaceLine(StringTable.GetResourceString(846438))

                f.SaveCursor()
                f.SetSize(115, 140)

                ' Equal slot numbers do not hold equal controls across form types. The string
                ' pairs stored here in slots 154 and 158 go to slots 153 and 157 in case 165.
                oPage(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965405), StringTable.GetResourceString(846552))
                oPage(156) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                oPage(154) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                oPage(158) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                f.RestoreCursor()
                f.SetPosition(325, 95, 140)

                oPage(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965436), StringTable.GetResourceString(965461))
                oPage(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965476), StringTable.GetResourceString(965501))

                oPage(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965516), StringTable.GetResourceString(965539))

                oPage(157) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965556), StringTable.GetResourceString(965577))

            Case Is = 165

                sTitle = StringTable.GetResourceString(878039)
                ' The top slot is 342, filled by the AddListItem after the second SetPosition.
                ' MainFooter therefore lands in 341, not in the top slot as in the other two
                ' cases.
                nPageCount = 342
                ReDim oPage(nPageCount)

                f.AddPanel(263, 270, True)
                s01 = StringTable.GetResourceString(948323)
                s02 = StringTable.GetResourceString(948354)
                s1 = StringTable.GetResourceString(965606)
                f0 = StringTable.GetResourceString(965647)
                s2 = StringTable.GetResourceString(965688)
                ' The five titles are joined with string 39637 between each pair and nothing at
                ' the ends, so there are four separators. An empty title still keeps its
                ' separators.
                sTitles = s01 & StringTable.GetResourceString(39637) & s02 & StringTable.GetResourceString(39637) & s1 & StringTable.GetResourceString(39637) & f0 & StringTable.GetResourceString(39637) & s2

                oPage(1) = f.BuildSummary(4, 1871, f.FormatList(sTitles, ""), 150)
                oPage(302) = f.SpaceLine(StringTable.GetResourceString(177716))

                ' This list box ends in 170, where case 164's slot 7 list ends in 200 and uses a
                ' different first string.
                oPage(7) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(965723), StringTable.GetResourceString(878214), 170)

                oPage(38) = f.SpaceLine(StringTable.GetResourceString(247586))

                oPage(39) = f.SpaceLine(StringTable.GetResourceString(277655))
                oPage(292) = f.SpaceLine(StringTable.GetResourceString(841678))

                oPage(5) = f.Range(_RangeType.Power, StringTable.GetResourceString(965121), StringTable.GetResourceString(841722), 1286, 2903)
                oPage(4) = f.Range(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                oPage(293) = f.SpaceLine(StringTable.GetResourceString(301357))

                ' Only four scratch strings are reassigned here, and the join below uses only
                ' those four with three separators. s2 still holds string 965688 from the summary
                ' list but this join does not read it.
                s01 = StringTable.GetResourceString(919854)
                s02 = StringTable.GetResourceString(933600)
                s1 = StringTable.GetResourceString(933635)
                f0 = StringTable.GetResourceString(933672)
                sTitles = s01 & StringTable.GetResourceString(39637) & s02 & StringTable.GetResourceString(39637) & s1 & StringTable.GetResourceString(39637) & f0
                ' The list text is string 841932 followed directly by the joined titles, with no
                ' separator between them.
                oPage(313) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909),
                                   StringTable.GetResourceString(841932) & sTitles, 325)

                ' Slots 6, 317 and 117 are NGroup ranges that share 2701 and 1794 and differ only
                ' in their last number: 3282, 1064 and 3284. Slots 320 and 321 below repeat the
                ' exact calls of 317 and 117.
                oPage(6) = f.Range(_RangeType.NGroup, StringTable.GetResourceString(841969),
                                   StringTable.GetResourceString(2701), 1794, 3282)

                oPage(317) = f.Range(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                oPage(117) = f.Range(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' The Ratio_Alloc and Percent ranges here end in 3283 and 3289. Their counterparts
                ' in slots 322 and 328 end in 3285 and 3287, and the N_GE3 range in slot 329 has
                ' no counterpart there.
                oPage(118) = f.Range(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                oPage(329) = f.Range(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                oPage(330) = f.Range(_RangeType.Percent, StringTable.GetResourceString(842078),
                                     StringTable.GetResourceString(2696), 1877, 3289)

                ' All five scratch strings are reassigned this time, so the join again has four
                ' separators. The list box after it takes string 841932 followed by these titles,
                ' as slot 313 does.
                s01 = StringTable.GetResourceString(920022)
                s02 = StringTable.GetResourceString(920061)
                s1 = StringTable.GetResourceString(920090)
                f0 = StringTable.GetResourceString(920119)
                s2 = StringTable.GetResourceString(920148)
                sTitles = s01 & StringTable.GetResourceString(39637) & s02 & StringTable.GetResourceString(39637) & s1 & StringTable.GetResourceString(39637) & f0 & StringTable.GetResourceString(39637) & s2
                oPage(323) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177),
                                   StringTable.GetResourceString(841932) & sTitles, 325)

                oPage(320) = f.Range(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                oPage(321) = f.Range(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                oPage(322) = f.Range(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

                oPage(328) = f.Range(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                oPage(294) = f.SpaceLine(StringTable.GetResourceString(118263))

                ' Each Times range is followed by a list box built between EndUpdate and
                ' BeginUpdate, whose second string repeats the range's first string. That is
                ' 965744 for slots 2 and 326, and 965822 for slots 3 and 327.
                oPage(2) = f.Range(_RangeType.Times, StringTable.GetResourceString(965744), StringTable.GetResourceString(867905), 726, 1652)

                f.EndUpdate()

                oPage(326) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(965799), StringTable.GetResourceString(965744), 105)
                f.BeginUpdate()

                oPage(3) = f.Range(_RangeType.Times, StringTable.GetResourceString(965822), StringTable.GetResourceString(89550), 726, 1653)
                f.EndUpdate()

                oPage(327) = f.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(965877), StringTable.GetResourceString(965822), 105)
                f.BeginUpdate()

                f.AddPanel(90, 60)

                oPage(296) = f.SpaceLine(StringTable.GetResourceString(845779))

                oPage(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The 112 passed here is the same index that Button123 is stored under two lines
                ' below, as in case 164.
                oPage(305) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                oPage(112) = f.Button123()
                f.BeginUpdate()
                oPage(164) = f.AddFirstCheckBox()
                oPage(90) = f.AddThirdCheckBox()
                oPage(341) = f.MainFooter()
                oPage(47) = f.AddSecondCheckBox()
                oPage(300) = f.ReportTail()
                ' This SaveCursor serves two RestoreCursor/SetPosition rounds, with 190 and then
                ' 415 as the first argument. Both rounds lie inside the PushState/PopState pair.
                f.SaveCursor()

                f.SetSize(65, 60)

                oPage(20) = f.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)

                oPage(308) = f.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                oPage(22) = f.AddListItem(StringTable.GetResourceString(965900), 5, 3361, 2331, 0, 0, 0)

                f.PushState(True)
                f.RestoreCursor()
                f.SetPosition(190, 122, 60)

                oPage(46) = f.AddListItem(StringTable.GetResourceString(965915), 5, 3361, 2331, 0, 0, 0)

                oPage(145) = f.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                oPage(331) = f.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                f.RestoreCursor()

                f.SetPosition(415, 103, 60)
                oPage(342) = f.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                f.PopState(True)

                oPage(301) = f.SpaceLine(StringTable.GetResourceString(846160))
                oPage(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddPlainButtons receives 1874, oPage, f, 150 and the section kind Code1. Slots
                ' 18, 21, 310 and the combos below have not been assigned when it runs.
                PanelBuilder.AddPlainButtons(1874, oPage, f, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' Unlike case 164, this AddPanel passes True. The list options after it are split
                ' into three positioned groups instead of one.
                f.AddPanel(170, 150, True)
                oPage(18) = f.BlankLine()
                f.SaveCursor()
                f.SetSize(60, 60)
                oPage(21) = f.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                oPage(310) = f.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                f.PushState(True)
                f.RestoreCursor()
                f.SetPosition(200, 60, 60)
                oPage(311) = f.AddListOption(StringTable.GetResourceString(965940), 5, 3361, 2332, 0, 0, 0)
                oPage(339) = f.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, 0, 0, 0)
                f.RestoreCursor()
                f.SetPosition(370, 117, 60)
                oPage(340) = f.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                f.PopState(True)
                oPage(19) = f.SpaceLine(StringTable.GetResourceString(846438))
                ' Five BuildControl calls follow SetSize(80, 140), and five follow
                ' SetPosition(300, 72, 140). Slot 151 here gets the pair 965476/965501, which case
                ' 164 stores in slot 152.
                f.SaveCursor()
                f.SetSize(80, 140)

                oPage(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965953), StringTable.GetResourceString(846552))
                oPage(336) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                oPage(155) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965984), StringTable.GetResourceString(842014))
                oPage(156) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(966007), StringTable.GetResourceString(842021))
                oPage(337) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))

                f.RestoreCursor()
                f.SetPosition(300, 72, 140)

                oPage(338) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                oPage(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                oPage(157) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                oPage(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(965476), StringTable.GetResourceString(965501))
                oPage(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(966030), StringTable.GetResourceString(966055))
        End Select
    End Sub
End Module
