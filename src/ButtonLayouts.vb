' Builds one of seven fixed control layouts, chosen by nCase (390, 391, 392, 393, 394, 395 or
' 399), by calling the panel context's builder methods in a long fixed order and storing each
' returned value in a numbered slot of Panels. Each branch sets procName from the string table,
' sets nPanels, reallocates Panels to that upper bound and then adds panels, labels, list boxes,
' combos, range buttons and check boxes. Calls such as SaveCursor/RestoreCursor, SetSize,
' SetPosition, SetSecondaryBase and direct writes to PanelTop change state held by the context
' that the later builder calls then run against, so reordering statements can move controls.
' Shared helpers (FillRowButtons, AddPrimaryButtons, AddSecondaryButtons,
' PanelBuilder.ParseFieldValues, AddSmallButtons, AddPlainButtons) receive the same context and
' array, so they see whatever slots were filled before they run.
Imports Pass2023.Enums

Partial Module ButtonLayouts

    ''' <summary>
    ''' procName, nPanels and Panels are the outputs; nCase and the context are ByRef but never
    ''' reassigned. Every branch ReDims Panels without Preserve, so any array passed in is discarded
    ''' and slots a branch does not assign stay Nothing. There is no Case Else: for any other nCase
    ''' all three outputs are left exactly as the caller passed them, so the caller must handle an
    ''' unchanged procName and array.
    ''' </summary>
    Public Sub BuildPageLayout(ByRef nCase As Integer, _
                        ByRef procName As String, _
                        ByRef nPanels As Integer, _
                        ByRef Panels() As String, _
                        ByRef PASS As PanelBuilder.PanelContext)
        ' Inside this With block every call that starts with a dot goes to the context object. The
        ' helpers called with the context as an argument get that same object, so their changes to
        ' its state carry into the statements that follow them.
        With PASS
            ' Cases are matched by value, not by position, so listing 392 before 391 has no
            ' effect. Local names such as bottom, gp5, gp1_6 and gp3_6 are declared again in
            ' several branches; each Case block is its own scope in Visual Basic, so the repeats
            ' do not clash.
            Select Case nCase
                ' The largest layout: six AddPanel calls split it into sections, and it is the
                ' only branch that gets its procName from ID 1060381; every other branch uses
                ' 878039.
                Case 390
                    procName = StringTable.GetResourceString(1060381)
                    nPanels = 379
                    ' Upper bound 379 gives 380 slots, 0 to 379. The highest index this branch
                    ' writes is 360 and index 0 is never written, so most slots stay Nothing; a
                    ' new control needs a free index no higher than 379, or the assignment throws
                    ' IndexOutOfRangeException.
                    ReDim Panels(nPanels)

                    ' The first section is opened before anything else is added; this overload
                    ' takes four arguments, while later AddPanel calls in this branch pass two or
                    ' three.
                    Call .AddPanel(155, 270, -4, True)
                    Panels(186) = .BuildSummary(0, 1819, 3312, StringTable.GetResourceString(1060523), CStr(110), CStr(0), CStr(0))
                    ' The saved cursor is taken right after the summary. RestoreCursor below
                    ' returns to it once the two label and list-box pairs have been placed, so the
                    ' gp1_2 group starts from this point and not from below those pairs.
                    Call .SaveCursor()

                    ' Both label and list-box pairs pass explicit numeric arguments (242 and 485
                    ' for the labels, with 7, 0 and 220 after them), unlike most controls in this
                    ' branch, which take fewer arguments.
                    Panels(3) = .AddLabel(StringTable.GetResourceString(961692), 242, 7, 0, 220)
                    Panels(2) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(961711), 1, 2534, 3311, "", 155, 313, 1, 0, 6, 0)

                    Panels(10) = .AddLabel(StringTable.GetResourceString(933258), 485, 7, 0, 220)
                    Panels(11) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(961742), 0, 1900, 3359, "", 90, 535, 1, 0, 6, 0)

                    Call .RestoreCursor()
                    ' sub1Top (130) is used again and again below: as the offset for gp2_2, as the
                    ' last argument of many combos and list boxes, in the title-label values (130
                    ' + 30 = 160, 130 + 84 = 214), as sub1Top - 10 = 120 for range button 122, and
                    ' in every FillRowButtons call.
                    Dim sub1Top As Integer = 130
                    Dim gp1_2 As Integer = 35
                    ' With gp1_2 = 35 this gives gp2_2 = 35 + 130 = 165 and gp3_2 = 165 + 80 =
                    ' 245. The four check boxes below get 165, 245, 245 + 160 = 405 and 245 + 276
                    ' = 521 as their last argument.
                    Dim gp2_2 As Integer = gp1_2 + sub1Top
                    Dim gp3_2 As Integer = gp2_2 + 80

                    Panels(36) = .LabelMedium(StringTable.GetResourceString(886422))

                    Panels(195) = .AddLabel(StringTable.GetResourceString(1060620), gp1_2)

                    ' The four check boxes 246, 218, 217 and 216 are created between this
                    ' EndUpdate and the BeginUpdate that follows them; label 195 before them is
                    ' created before the EndUpdate.
                    Call .EndUpdate()

                    ' In these calls the second argument is 0 or 1 and the third is a distinct
                    ' numeric code per box (3313, 3314, 656, 657); the final argument is the gp
                    ' value worked out above.
                    Panels(246) = .AddCheckBox(StringTable.GetResourceString(1003146), 0, 3313, gp2_2)
                    Panels(218) = .AddCheckBox(StringTable.GetResourceString(1060643), 1, 3314, gp3_2)
                    Panels(217) = .AddCheckBox(StringTable.GetResourceString(1060680), 1, 656, gp3_2 + 160)
                    Panels(216) = .AddCheckBox(StringTable.GetResourceString(1060703), 1, 657, gp3_2 + 276)

                    Call .BeginUpdate()

                    ' The same variables are reused for the second group with a wider step: gp2_2
                    ' = 165 again, gp3_2 = 165 + 125 = 290 and gp4_2 = 290 + 115 = 405. The first
                    ' group has already received its values, so overwriting them here changes
                    ' nothing above.
                    gp1_2 = 35
                    gp2_2 = gp1_2 + sub1Top
                    gp3_2 = gp2_2 + 125
                    Dim gp4_2 As Integer = gp3_2 + 115

                    Panels(35) = .AddLabel(StringTable.GetResourceString(1060710), gp1_2)

                    Call .EndUpdate()

                    ' These three check boxes get 165, 290 and 405, and codes 3315 to 3317. Like
                    ' the group above they sit between an EndUpdate and a BeginUpdate.
                    Panels(219) = .AddCheckBox(StringTable.GetResourceString(961765), 0, 3315, gp2_2)
                    Panels(220) = .AddCheckBox(StringTable.GetResourceString(961794), 0, 3316, gp3_2)
                    Panels(221) = .AddCheckBox(StringTable.GetResourceString(961827), 0, 3317, gp4_2)

                    Call .BeginUpdate()

                    Panels(139) = .LabelMedium(StringTable.GetResourceString(841678))
                    Panels(165) = .LabelMedium(StringTable.GetResourceString(247586))

                    ' Slot 31 uses CreateVariableCombo and slot 32 uses CreateVariableCombo2 with
                    ' the same argument layout; both pass 100, 0 and sub1Top (130) as their last
                    ' three arguments.
                    Panels(31) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(961862), StringTable.GetResourceString(841722), 1286, 3318, "", 100, 0, sub1Top)
                    Panels(32) = .CreateVariableCombo2(_ButtonType.ComboBox2, StringTable.GetResourceString(961891), StringTable.GetResourceString(841744), 908, 3319, "", 100, 0, sub1Top)

                    Panels(160) = .LabelMedium(StringTable.GetResourceString(961932))

                    ' The same two tool-button calls with the same arguments appear again later
                    ' (slot 164 for InputSpreadsheet and slot 135 for SDMeans); each call fills
                    ' its own slot, so the later ones do not replace these.
                    Panels(111) = .BuildToolButton(_ToolButton.InputSpreadsheet, 582, 3353)
                    Panels(112) = .BuildToolButton(_ToolButton.SDMeans, 0, 1425)

                    ' cumIncidenceString and RateString become the item text of list box 120.
                    ' RateString starts from its own looked-up head string, and the three loops
                    ' below append 113 more entries, each preceded by the string with ID 835657.
                    Dim cumIncidenceString As String
                    Dim RateString As String

                    cumIncidenceString = StringTable.GetResourceString(1060737)
                    RateString = StringTable.GetResourceString(1060764)
                    ' For each i from 1 to 6 three numbers are added, 40 + i, 50 + i and 60 + i,
                    ' so the order runs 41, 51, 61, 42, 52, 62 and so on up to 46, 56, 66: 18
                    ' entries in total.
                    For i As Integer = 1 To 6
                        RateString &= StringTable.GetResourceString(835657) & (40 + i).ToString()
                        RateString &= StringTable.GetResourceString(835657) & (50 + i).ToString()
                        RateString &= StringTable.GetResourceString(835657) & (60 + i).ToString()
                    Next
                    ' The outer loop runs d over 1 to 19 and the inner loop runs g over 300, 320,
                    ' 340 and 360, so entries come grouped by d: d = 1 gives 301, 321, 341, 361,
                    ' and d = 19 gives 319, 339, 359, 379. That is 19 × 4 = 76 entries.
                    For d As Integer = 1 To 19
                        For g As Integer = 300 To 360 Step 20
                            RateString &= StringTable.GetResourceString(835657) & (g + d).ToString()
                        Next
                    Next
                    ' Adds 261 through 279, 19 entries, which brings the total appended after the
                    ' head string to 18 + 76 + 19 = 113.
                    For i As Integer = 1 To 19
                        RateString &= StringTable.GetResourceString(835657) & (260 + i).ToString()
                    Next

                    ' SetWidth(142) is applied to the context before the report list box and the
                    ' rate list box are created; no later statement in this branch calls SetWidth
                    ' again.
                    Call .SetWidth(142)
                    Dim reportString As String = BuildReport()

                    ' The item text of list box 4 is whatever BuildReport returns at this moment;
                    ' it is computed once per call, just before the box is created.
                    Panels(4) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(962059), 4, 1831, 3354, reportString, 190, 0, sub1Top)

                    ' The items are cumIncidenceString, then the string with ID 39637, then the
                    ' whole RateString built above. Changing the loops changes only the part after
                    ' that separator.
                    Panels(120) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(1060835), 0, 1811, 3320, cumIncidenceString & StringTable.GetResourceString(39637) & RateString, 190, 0, sub1Top)

                    Panels(123) = .LabelSmall(StringTable.GetResourceString(1060868))

                    ' BuildVertSpacer takes negative values as well as positive ones in this
                    ' routine (-6 here, 10, 6, -5, -3 and -20 elsewhere).
                    Panels(33) = .BuildVertSpacer(-6)

                    Panels(229) = .AddTitleLabel(StringTable.GetResourceString(924204), sub1Top + 30)

                    Call .EndUpdate()

                    ' Title label 113 is placed at sub1Top + 84 = 214 and is created between
                    ' EndUpdate and BeginUpdate, while title label 229 at sub1Top + 30 = 160 is
                    ' created before that EndUpdate.
                    Panels(113) = .AddTitleLabel(StringTable.GetResourceString(847269), sub1Top + 84)

                    Call .BeginUpdate()

                    Panels(159) = .AddLabel(StringTable.GetResourceString(1060901))

                    Call .EndUpdate()

                    ' Rows 1 to 3 follow label 159 and rows 4 to 6 follow label 129 and spacer
                    ' 121. Every FillRowButtons call receives the context, the Panels array and
                    ' sub1Top, so it can use the array as filled up to this point.
                    Call FillRowButtons(1, PASS, Panels, sub1Top)
                    Call FillRowButtons(2, PASS, Panels, sub1Top)
                    Call FillRowButtons(3, PASS, Panels, sub1Top)

                    Panels(121) = .BuildVertSpacer(10)

                    Panels(129) = .AddLabel(StringTable.GetResourceString(1060918))

                    Call .EndUpdate()

                    Call FillRowButtons(4, PASS, Panels, sub1Top)
                    Call FillRowButtons(5, PASS, Panels, sub1Top)
                    Call FillRowButtons(6, PASS, Panels, sub1Top)

                    Panels(181) = .BuildVertSpacer(6)

                    ' The multi-line text box in slot 1 passes 3322 as its code and 200, 0, 200 as
                    ' its last three values.
                    Panels(1) = .CreateVariableBoxMultiLine(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(962374), StringTable.GetResourceString(962433), 3322, 200, 0, 200)

                    Panels(116) = .LabelSmall(StringTable.GetResourceString(1060933))

                    ' The last value is sub1Top - 10 = 120, so changing sub1Top also moves this
                    ' value.
                    Panels(122) = .RangeButton(_RangeType.GEP5_LE2, StringTable.GetResourceString(962444), StringTable.GetResourceString(89550), 736, 3321, "", 0, 0, sub1Top - 10)

                    Panels(177) = .BuildVertSpacer(6)
                    Panels(29) = .BuildVertSpacer(-5)

                    Panels(30) = .LabelMedium(StringTable.GetResourceString(301357))

                    ' outcomes_label is reused: it first holds ID 962481 for list box 128 (last
                    ' values 270, 0, sub1Top) and is then replaced with ID 962581 for list box 7
                    ' (150, 0, sub1Top). Both boxes share caption ID 942138.
                    Dim outcomes_label As String = StringTable.GetResourceString(962481)
                    Panels(128) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1895, 3356, outcomes_label, 270, 0, sub1Top)

                    ' Combo 5 and range button 9 both pass 270, 0 and sub1Top; range button 9 uses
                    ' the NGroup_GT1 range type.
                    Panels(5) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(962492), StringTable.GetResourceString(962531), 1898, 3329, "", 270, 0, sub1Top)

                    Panels(9) = .RangeButton(_RangeType.NGroup_GT1, StringTable.GetResourceString(962542), StringTable.GetResourceString(9737), 1897, 3328, "", 270, 0, sub1Top)

                    outcomes_label = StringTable.GetResourceString(962581)
                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1896, 3357, outcomes_label, 150, 0, sub1Top)

                    Panels(8) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(962590), StringTable.GetResourceString(962629), 1899, 3358, "", 270, 0, sub1Top)

                    Panels(27) = .BuildVertSpacer(10)

                    ' Labels 192 and 114 both pass 25, with spacer 174 (-3) between them. Caption
                    ' 1061095 is used again for label 190 at the end of the next section.
                    Panels(192) = .AddLabel(StringTable.GetResourceString(1060970), 25)
                    Panels(174) = .BuildVertSpacer(-3)
                    Panels(114) = .AddLabel(StringTable.GetResourceString(1061095), 25)

                    ' Opens the second section (170, 270, True). Everything up to the next
                    ' AddPanel belongs to it: a heading, an SDMeans tool button, a label and
                    ' nineteen rows from AddSecondaryButtons.
                    Call .AddPanel(170, 270, True)

                    Panels(100) = .LabelMedium(StringTable.GetResourceString(1061210))

                    Panels(135) = .BuildToolButton(_ToolButton.SDMeans, 0, 1425)

                    Panels(127) = .AddLabel(StringTable.GetResourceString(1061267), 105)
                    Panels(196) = .BuildVertSpacer(-6)

                    ' Row 1 is added before label 126 and rows 2 to 19 after it, so the label sits
                    ' between the first row and the rest; all nineteen calls get the same context
                    ' and array.
                    Call AddSecondaryButtons(1, PASS, Panels)
                    Panels(126) = .AddLabel(StringTable.GetResourceString(1061300))
                    For v As Integer = 2 To 19
                        Call AddSecondaryButtons(v, PASS, Panels)
                    Next
                    Panels(179) = .BuildVertSpacer(6)
                    Panels(190) = .AddLabel(StringTable.GetResourceString(1061095), 40)

                    ' Opens the third section, which holds the choice list, the prev controls, the
                    ' primary buttons and two multi-line boxes, all placed against the PanelTop
                    ' saved below.
                    Call .AddPanel(150, 275, True)

                    Panels(124) = .LabelMedium(StringTable.GetResourceString(962770))
                    Panels(23) = .BuildToolButton(_ToolButton.StdDev, 0, 1424)
                    Panels(164) = .BuildToolButton(_ToolButton.InputSpreadsheet, 582, 3353)

                    ' katzCIString, expCL1String, expCL2String and TTString are the pieces of
                    ' choiceString; offsetString joins the results of BuildOffsetCode(4), (5) and
                    ' (6) in that order.
                    Dim katzCIString As String

                    Dim expCL1String As String
                    Dim expCL2String As String

                    katzCIString = StringTable.GetResourceString(1061427)
                    expCL1String = StringTable.GetResourceString(1061460)
                    expCL2String = StringTable.GetResourceString(1061569)

                    Dim TTString As String = StringTable.GetResourceString(1061594)
                    Dim offsetString As String = BuildOffsetCode(4) & BuildOffsetCode(5) & BuildOffsetCode(6)
                    ' choiceString is four groups separated by the string with ID 74466. Group 1
                    ' is expCL1, expCL2, TT, offset; group 2 is katzCI, expCL2, TT; group 3 is
                    ' katzCI, expCL1, TT, offset; group 4 is katzCI, expCL1, expCL2, offset. Each
                    ' group leaves out one of the four named strings, and group 2 also carries no
                    ' offsetString.
                    Dim choiceString As String = expCL1String & expCL2String & TTString & offsetString & StringTable.GetResourceString(74466) & katzCIString & expCL2String & TTString & StringTable.GetResourceString(74466) & katzCIString & expCL1String & TTString & offsetString & StringTable.GetResourceString(74466) & katzCIString & expCL1String & expCL2String & offsetString
                    Panels(166) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 1820, 3335, choiceString, 300, 0, 110)

                    ' PanelTop is read before the small label and two combos, then written back
                    ' right after them and twice more below (before labels 107 and 201). This
                    ' makes these three blocks start from the same PanelTop value.
                    Dim savedTop As Integer = .PanelTop
                    Panels(205) = .LabelSmall(StringTable.GetResourceString(1061617))
                    ' Both combos pass 120, 0 and 155 as their last three values. Combo 138 has
                    ' second caption 89550 and combo 204 has 89536.
                    Panels(138) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(901839), StringTable.GetResourceString(89550), 367, 3336, "", 120, 0, 155)
                    Panels(204) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(963056), StringTable.GetResourceString(89536), 1885, 3337, "", 120, 0, 155)
                    .PanelTop = savedTop

                    Panels(136) = .LabelSmall(StringTable.GetResourceString(1061650))
                    ' prevTop (260) is passed to list box 22 in the position where other list
                    ' boxes pass values such as 155, 190 or 270, and prevcl2_gap (100) is its last
                    ' argument. prevcl2_left copies prevcl2_gap, so both are 100.
                    Dim prevTop As Integer = 260
                    Dim prevCLWidth As Integer = 100
                    Dim prevWidth As Integer = 160
                    Dim prevcl2_gap As Integer = 100
                    Dim prevcl2_left As Integer = prevcl2_gap
                    Dim prevList As String = StringTable.GetResourceString(1061707)
                    Panels(22) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(104370), 0, 1810, 1665, prevList, prevTop, 0, prevcl2_gap)

                    ' BaseTop is read at this point, after list box 22 exists. prev3label_top =
                    ' BaseTop + 100 + 160 + 5 = BaseTop + 265; if BaseTop read 40, it would be
                    ' 305.
                    Dim prev2label_top As Integer = .BaseTop
                    Dim prev2Combo_top As Integer = prev2label_top
                    Dim prev3label_top As Integer = prev2Combo_top + prevcl2_gap + prevWidth + 5

                    ' Combo 222 uses prevCLWidth (100), prev2Combo_top (the BaseTop just read) and
                    ' prevcl2_left (100).
                    Panels(222) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(21503), 367, 1666, "", prevCLWidth, prev2Combo_top, prevcl2_left)

                    ' List boxes 231 and 234 and combos 223, 232, 228 and 233 are all created
                    ' between this EndUpdate and the BeginUpdate before label 230.
                    Call .EndUpdate()
                    Dim gp1_label As String = StringTable.GetResourceString(1061843)
                    Panels(231) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(919255), 0, 1891, 3340, gp1_label, prevWidth, prev2Combo_top, prevcl2_left)

                    ' Combos 223 and 232 take prev3label_top as their top value and 1 as their
                    ' last. Combo 232 uses the Combo_VarSel_1_82 type with 1887 and code 3342;
                    ' combo 233 below repeats 1887 with code 3345.
                    Panels(223) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1061864), StringTable.GetResourceString(1061895), 1889, 3341, "", 265, prev3label_top, 1)

                    Panels(232) = .CreateVariableCombo(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(1061906), StringTable.GetResourceString(877212), 1887, 3342, "", 100, prev3label_top, 1)

                    ' The prev values are recomputed for the second block. BaseTop is read again,
                    ' after the controls above, and this time prev3label_top adds prevcl2_left +
                    ' prevCLWidth + 5 = 100 + 100 + 5, giving BaseTop + 205. prev3combo_top adds
                    ' prevWidth + 5 = 160 more, so with BaseTop 40 the values would be 245 and
                    ' 405.
                    prevWidth = 155
                    prevCLWidth = 100
                    prev2label_top = .BaseTop
                    prev2Combo_top = prev2label_top
                    ' This formula differs from the one above, which added prevcl2_gap + prevWidth
                    ' + 5 (265), so the second list box sits closer to the base than the first
                    ' block's combos.
                    prev3label_top = prev2Combo_top + prevcl2_left + prevCLWidth + 5
                    Dim prev3combo_top As Integer = prev3label_top + prevWidth + 5

                    gp1_label = StringTable.GetResourceString(1061965)
                    ' gp1_label is reused with ID 1061965 as the item text of list box 234, which
                    ' is placed at prev3label_top with width value prevWidth (155).
                    Panels(234) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(1061986), 0, 1892, 3355, gp1_label, prevWidth, prev3label_top, 1)

                    Panels(228) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062083), StringTable.GetResourceString(1062140), 1888, 3344, "", 220, prev3combo_top, 1)
                    Panels(233) = .CreateVariableCombo(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(1062163), StringTable.GetResourceString(877212), 1887, 3345, "", 100, prev3combo_top, 1)

                    Call .BeginUpdate()
                    Panels(230) = .LabelSmall(StringTable.GetResourceString(1062224))
                    ' The three AddPrimaryButtons rows follow label 230 and come after
                    ' BeginUpdate, unlike the prev block above them.
                    Call AddPrimaryButtons(1, PASS, Panels)
                    Call AddPrimaryButtons(2, PASS, Panels)
                    Call AddPrimaryButtons(3, PASS, Panels)

                    ' Resetting PanelTop to savedTop puts label 107 and its multi-line box back at
                    ' the same starting value as the label before combos 138 and 204.
                    .PanelTop = savedTop
                    Panels(107) = .LabelSmall(StringTable.GetResourceString(963097))
                    ' Boxes 178 and 203 share the second caption ID 1003543 and the values 170 and
                    ' 40, and differ only in the last value (265 and 225) and their codes (3338
                    ' and 3339).
                    Panels(178) = .CreateVariableBoxMultiLine(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1062275), StringTable.GetResourceString(1003543), 3338, 170, 40, 265)

                    .PanelTop = savedTop
                    Panels(201) = .LabelSmall(StringTable.GetResourceString(963268))
                    Panels(203) = .CreateVariableBoxMultiLine(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(963347), StringTable.GetResourceString(1003543), 3339, 170, 40, 225)

                    ' The fourth section is opened with a negative third value (-3), after the
                    ' PanelTop resets above.
                    Call .AddPanel(150, 285, -3)
                    Panels(185) = .LabelMedium(StringTable.GetResourceString(845779))

                    ' Check boxes 251, 182 and 180 share code 226 and differ only in the 0 or 1
                    ' second argument. Box 28 uses the overload that takes an extra looked-up
                    ' string after code 1483.
                    Panels(251) = .AddCheckBox(StringTable.GetResourceString(1062358), 1, 226)
                    Panels(182) = .AddCheckBox(StringTable.GetResourceString(1062409), 0, 226)
                    Panels(180) = .AddCheckBox(StringTable.GetResourceString(1062456), 0, 226)

                    Panels(28) = .AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, StringTable.GetResourceString(1062521))

                    Call .EndUpdate()

                    ' Combo 175 has an empty first caption and is created between EndUpdate and
                    ' BeginUpdate, as is list box 24. The same combo call, with codes 371 and 1121
                    ' and an empty caption, appears as slot 46 in cases 391 to 393.
                    Panels(175) = .CreateVariableCombo(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)

                    Panels(24) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 1, 2534, 1673, "", 155, 290, 95)
                    Call .BeginUpdate()
                    ' Only FirstCode, ThirdCode and SixthCode are set (92, 93, 94) before the
                    ' structure is passed to ParseFieldValues; this is the only branch that passes
                    ' field indexes.
                    Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                    fieldIndexes.FirstCode = 92
                    fieldIndexes.ThirdCode = 93
                    fieldIndexes.SixthCode = 94
                    ' ParseFieldValues receives the array as filled up to this point, so any slot
                    ' it reads must already be assigned above; moving this call changes which
                    ' slots it can see.
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, Panels, PASS)

                    Panels(193) = .AddCheckBox(StringTable.GetResourceString(963562), 0, 226)
                    Panels(183) = .AddCheckBox(StringTable.GetResourceString(962770), 0, 226)
                    Panels(12) = .AddCheckBox(StringTable.GetResourceString(1062542), 0, 226)

                    ' Every branch calls these four in the same order: first, third, the
                    ' conclusion/export group, then second. Only the slots change: here 299, 90,
                    ' 360 and 300; in cases 391 to 393 161, 90, 170 and 47; in cases 394, 395 and
                    ' 399 161, 90, 341 and 47.
                    Panels(299) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(360) = .CreateConclusionandExportGroup()
                    Panels(300) = .AddSecondCheckBox()

                    Panels(115) = .LabelSmall(StringTable.GetResourceString(159569))

                    ' List box 248 and combo 191 both pass 50 and 0, then 240 and 150 respectively
                    ' as the last value.
                    Panels(248) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(963706), 1, 733, 1674, "", 50, 0, 240)
                    Panels(191) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062629), StringTable.GetResourceString(9740), 627, 1504, "", 50, 0, 150)

                    Call .EndUpdate()
                    ' Label 34, with 255, is the only control between this EndUpdate and the
                    ' following BeginUpdate.
                    Panels(34) = .AddLabel(StringTable.GetResourceString(1062676), 255)

                    Call .BeginUpdate()

                    Panels(140) = .LabelNavigationError()

                    ' The nine list items form three groups of three. The cursor saved here is
                    ' restored twice, once before each later group, and each restore is followed
                    ' by a SetPosition with a different first value (195, then 335).
                    Call .SaveCursor()

                    ' SetSize(60, 60) applies to all nine list items; every item passes the same
                    ' trailing values 5, 3361, 2331, 0, 0, 0 and differs only in its caption.
                    Call .SetSize(60, 60)
                    Panels(161) = .AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                    Panels(13) = .AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                    Panels(176) = .AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                    ' PushState(True) comes after the first group of three and PopState(True)
                    ' after the third, so the second and third groups are built inside that
                    ' push/pop pair.
                    Call .PushState(True)
                    Call .RestoreCursor()
                    ' The second and third groups get SetPosition(195, 45, 60) and
                    ' SetPosition(335, 90, 60); the last value, 60, matches the SetSize height
                    ' used above.
                    Call .SetPosition(195, 45, 60)

                    Panels(14) = .AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, 0, 0, 0)
                    Panels(162) = .AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                    Panels(18) = .AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)

                    Call .RestoreCursor()
                    Call .SetPosition(335, 90, 60)

                    Panels(16) = .AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                    Panels(15) = .AddListItem(StringTable.GetResourceString(994082), 5, 3361, 2331, 0, 0, 0)
                    Panels(19) = .AddListItem(StringTable.GetResourceString(1062731), 5, 3361, 2331, 0, 0, 0)
                    Call .PopState(True)

                    Panels(110) = .LabelMedium(StringTable.GetResourceString(1062750))
                    ' SetSize(40, 60) is applied once here and again before the second column of
                    ' combos, since SaveCursor/RestoreCursor in between may not keep the size.
                    Call .SetSize(40, 60)

                    Call .SaveCursor()

                    ' All six combos (141 to 146) use 1832 and 1657 and differ only in their two
                    ' captions; they are split into two columns of three by SaveCursor and
                    ' RestoreCursor.
                    Panels(141) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 1832, 1657)
                    Panels(142) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062789), StringTable.GetResourceString(1062796), 1832, 1657)
                    Panels(143) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062801), StringTable.GetResourceString(1062808), 1832, 1657)

                    Call .RestoreCursor()
                    ' SetSecondaryBase(180) is in force only for combos 144 to 146 and is set back
                    ' to 0 right after them, so controls added later do not use the 180 base.
                    Call .SetSecondaryBase(180)

                    Call .SetSize(40, 60)
                    Panels(144) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062813), StringTable.GetResourceString(1062820), 1832, 1657)
                    Panels(145) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062825), StringTable.GetResourceString(1062832), 1832, 1657)
                    Panels(146) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(1062837), StringTable.GetResourceString(1062844), 1832, 1657)
                    Call .SetSecondaryBase(0)

                    Panels(147) = .LabelMedium(StringTable.GetResourceString(846160))
                    ' The multi-line box takes prev2label_top as its top value: the BaseTop read
                    ' back at the second prev block, still held in that local this far down.
                    Panels(163) = .CreateVariableBoxMultiLine(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, prev2label_top, 80)
                    ' Opens a section (140, 80) for the list boxes, check box and plot groups that
                    ' follow.
                    Call .AddPanel(140, 80)

                    Panels(108) = .LabelMedium(StringTable.GetResourceString(963811))
                    ' List boxes 194 and 247 both end with 0 and 215. 194 uses 733 with code 1675
                    ' and width value 60; 247 uses 2534 with code 1676 and width value 155.
                    Panels(194) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(963836), 1, 733, 1675, "", 60, 0, 215)
                    Panels(247) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(963899), 1, 2534, 1676, "", 155, 0, 215)

                    Panels(103) = .AddCheckBox(StringTable.GetResourceString(312944), 0, 3063)

                    Panels(137) = .LabelMedium(StringTable.GetResourceString(313344))

                    ' The cursor saved here is restored once before the second plot group, so the
                    ' sub1 group and the sub2 group start from the same point and are told apart
                    ' only by the values passed.
                    Call .SaveCursor()

                    ' Values used below: sub1 + offset = 62 for plot buttons 17 and 48; sub2 +
                    ' offset = 332 for plot button 37; sub2 + 19 = 329 for control 70; sub2 + vv =
                    ' 436 for check box 39; sub1 + 20 = 60 for labels 20 and 102; sub2 + 20 = 330
                    ' for label 38.
                    Dim sub1 As Integer = 40
                    Dim sub2 As Integer = 310
                    Dim offset As Integer = 22
                    Dim vv As Integer = 126

                    Panels(184) = .AddCheckBox(StringTable.GetResourceString(963942), 1, 1033, StringTable.GetResourceString(1062849))
                    ' Controls 60 and 50 place themselves at the context's current BaseTop + 23,
                    ' read when the call runs, while control 70 uses the fixed sub2 + 19.
                    Panels(60) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964008), StringTable.GetResourceString(313403), 135, .BaseTop + 23, 47)
                    Panels(17) = .BuildPlotButton(sub1 + offset)

                    Call .EndUpdate()
                    ' Check boxes 25 and 49 both pass 166 and are each created between an
                    ' EndUpdate and a BeginUpdate. Check box 39 in the second group passes sub2 +
                    ' vv (436) instead.
                    Panels(25) = .AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                    Call .BeginUpdate()

                    Call .RestoreCursor()
                    ' The second group mirrors the first: a check box with code 1033 and a
                    ' looked-up extra string, a list-box control with second caption 313403 and
                    ' 135 and 47, a plot button, then a check box with code 1045.
                    Panels(298) = .AddCheckBox(StringTable.GetResourceString(964031), 1, 1033, StringTable.GetResourceString(1062858), sub2)
                    Panels(70) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964089), StringTable.GetResourceString(313403), 135, sub2 + 19, 47)
                    Panels(37) = .BuildPlotButton(sub2 + offset)
                    Call .EndUpdate()
                    Panels(39) = .AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, sub2 + vv)
                    Call .BeginUpdate()
                    ' A -20 spacer comes before the two labels 20 and 38. Label 38 is created
                    ' between EndUpdate and BeginUpdate, with sub2 + 20, while label 20 uses sub1
                    ' + 20.
                    Panels(40) = .BuildVertSpacer(-20)

                    Panels(20) = .AddLabel(StringTable.GetResourceString(964112), sub1 + 20)
                    Call .EndUpdate()
                    Panels(38) = .AddLabel(StringTable.GetResourceString(964171), sub2 + 20)
                    Call .BeginUpdate()

                    ' The third group repeats the first group's pattern but uses
                    ' Build3DScatterPlotButton with the LineSubType kind, check box code 3045
                    ' instead of 1045, and caption 313715.
                    Panels(148) = .LabelMedium(StringTable.GetResourceString(313652))

                    Panels(47) = .AddCheckBox(StringTable.GetResourceString(964236), 1, 1033, StringTable.GetResourceString(1062867))
                    Panels(50) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(964296), StringTable.GetResourceString(313403), 135, .BaseTop + 23, 47)

                    Panels(48) = .Build3DScatterPlotButton(sub1 + offset, ChartBuilder.PlotSubTypeKind.LineSubType)
                    Call .EndUpdate()
                    Panels(49) = .AddCheckBox(StringTable.GetResourceString(313715), 0, 3045, 166)
                    Call .BeginUpdate()

                    Panels(101) = .BuildVertSpacer(-20)

                    ' Label 102 reuses caption 964171, the same ID as label 38, at sub1 + 20 = 60.
                    Panels(102) = .AddLabel(StringTable.GetResourceString(964171), sub1 + 20)

                    ' Final section (150, 140). All five combos pass 1132 as their last code and
                    ' differ in captions and the third value (1818, 737, 1370, 738, 397).
                    Call .AddPanel(150, 140)

                    Panels(109) = .LabelMedium(StringTable.GetResourceString(964319))

                    Panels(152) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(964461), StringTable.GetResourceString(1062876), 1818, 1132)
                    Panels(150) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(967976), StringTable.GetResourceString(276833), 737, 1132)
                    Panels(104) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(900310), StringTable.GetResourceString(74384), 1370, 1132)
                    Panels(151) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(964547), StringTable.GetResourceString(302891), 738, 1132)
                    Panels(154) = .CreateVariableCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                ' Cases 392, 391 and 393 share one structure and differ in the values and slots
                ' noted at each branch. All three use upper bound 170 and write slot 170, so
                ' shrinking nPanels below 170 would make the CreateConclusionandExportGroup
                ' assignment throw.
                Case 392
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 170
                    ReDim Panels(nPanels)

                    ' This is the same AddPanel call (220, 270, True) as case 391; case 393 uses
                    ' the four-argument form with -2 instead.
                    Call .AddPanel(220, 270, True)

                    Dim gp1_3 As String = StringTable.GetResourceString(1062887)
                    Dim gp2_3 As String = StringTable.GetResourceString(1062910)
                    Dim gp3_3 As String = StringTable.GetResourceString(1062927)

                    ' The summary text is the three looked-up strings gp1_3, gp2_3 and gp3_3,
                    ' separated by the string with ID 1031096. Cases 391 and 393 build the same
                    ' text from the same IDs.
                    Panels(1) = .BuildSummary(2, 2564, gp1_3 & StringTable.GetResourceString(1031096) & gp2_3 & StringTable.GetResourceString(1031096) & gp3_3, 170)

                    ' With bottom = 400 the five labels get 400, 485, 485, 590 and 590. Each
                    ' shared value holds one label with -3 and one with 17, apart from the first,
                    ' which has only the -3 label.
                    Dim bottom As Integer = 400
                    Panels(31) = .AddLabel(StringTable.GetResourceString(1058230), bottom, -3, 0, 1)
                    Panels(32) = .AddLabel(StringTable.GetResourceString(1053505), bottom + 85, -3, 0, 1)
                    Panels(33) = .AddLabel(StringTable.GetResourceString(1058792), bottom + 85, 17, 0, 1)
                    Panels(34) = .AddLabel(StringTable.GetResourceString(1058253), bottom + 190, -3, 0, 1)
                    Panels(35) = .AddLabel(StringTable.GetResourceString(1058268), bottom + 190, 17, 0, 1)

                    Panels(99) = .LabelMedium(StringTable.GetResourceString(1017482))

                    ' List box 7 passes 2036 and code 3454 and takes its items from ID 1062944;
                    ' cases 391 and 393 create it with identical arguments.
                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 3454, StringTable.GetResourceString(1062944), 140)

                    Panels(38) = .LabelMedium(StringTable.GetResourceString(1012526))

                    Panels(8) = .RangeButton(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 3455)

                    Panels(91) = .LabelMedium(StringTable.GetResourceString(301357))
                    Panels(6) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                    Panels(39) = .LabelMedium(StringTable.GetResourceString(967014))

                    ' Both ratio buttons use 1286 with second caption 841722. Here the codes are
                    ' 3457 and 3456 (as in 391); case 393 swaps in other captions and codes 3459
                    ' and 3458.
                    Panels(4) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1063208), StringTable.GetResourceString(841722), 1286, 3457)
                    Panels(9) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1063265), StringTable.GetResourceString(841722), 1286, 3456)

                    Panels(67) = .LabelMedium(StringTable.GetResourceString(994650))

                    ' Range button 2 uses ID 1058821 and code 3664 here and in 393, while 391 uses
                    ' 1058281 and 3657 with a different heading label after it.
                    Panels(2) = .RangeButton(_RangeType.Prop01, StringTable.GetResourceString(1058821), StringTable.GetResourceString(841744), 346, 3664)
                    Panels(92) = .LabelMedium(StringTable.GetResourceString(869850))
                    Panels(144) = .BuildToolButton(_ToolButton.OddsRatio)
                    ' The small labels 101, 105 and 106 all pass 570. They and the ratio buttons
                    ' 29 and 30 appear in 392 and 393 but not in 391.
                    Panels(101) = .LabelSmall(StringTable.GetResourceString(1063128), 570)
                    Panels(10) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(867905), 444, 3668)
                    Panels(105) = .LabelSmall(StringTable.GetResourceString(1058905), 570)

                    Panels(29) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1058974), StringTable.GetResourceString(21503), 444, 3661)
                    Panels(106) = .LabelSmall(StringTable.GetResourceString(1059019), 570)
                    Panels(30) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1059064), StringTable.GetResourceString(21503), 444, 3662)

                    Panels(110) = .LabelMedium(StringTable.GetResourceString(1059109))
                    ' Two percent buttons, codes 3660 and 3663, share 2563 and caption 2696; case
                    ' 391 keeps only the first.
                    Panels(143) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                    Panels(142) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(1059132), StringTable.GetResourceString(2696), 2563, 3663)
                    Call .AddPanel(90, 60)
                    Panels(96) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                    ' The argument 46 equals the slot filled two lines later by the combo with the
                    ' empty caption, so the two numbers move together if either is renumbered.
                    Panels(28) = .AddNumberedCheckBox(46)
                    Call .EndUpdate()
                    Panels(46) = .CreateVariableCombo(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                    Call .BeginUpdate()
                    ' This overload of ParseFieldValues takes no field-index structure; the
                    ' procedure type is OneGroupNAlt for cases 391 to 393. It runs after slots 28
                    ' and 46 are filled and before the four check-box helpers below.
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(170) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(97) = .LabelNavigationError()

                    ' The five list items and the five list options further down use the same
                    ' caption IDs, but the options put 877439 before 64026, while the items put
                    ' 64026 before 877439. Items pass 2331 and options 2332; the other trailing
                    ' values match.
                    Panels(20) = .AddListItem(StringTable.GetResourceString(1030195), 5, 3361, 2331, 0, 0, 0)
                    Panels(160) = .AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(943723), 5, 3361, 2331, 0, 0, 0)
                    Panels(162) = .AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0)
                    Panels(163) = .AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)

                    Panels(98) = .LabelMedium(StringTable.GetResourceString(846160))
                    Panels(13) = .CreateVariableBoxMultiLine(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                    ' The first argument differs per case (2568 here, 2566 in 391, 2569 in 393);
                    ' the 150 and the context and array are the same in all three.
                    Call PanelBuilder.AddSmallButtons(2568, Panels, PASS, 150)

                    ' Opens the last section. ExactTestNotes fills slot 18, then SetSize(90, 60)
                    ' is set before the five list options.
                    Call .AddPanel(170, 150)
                    Panels(18) = .ExactTestNotes()
                    Call .SetSize(90, 60)
                    Panels(149) = .AddListOption(StringTable.GetResourceString(1030195), 5, 3361, 2332, 0, 0, 0)
                    Panels(164) = .AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                    Panels(165) = .AddListOption(StringTable.GetResourceString(943723), 5, 3361, 2332, 0, 0, 0)
                    Panels(166) = .AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(64026), 5, 3361, 2332, 0, 0, 0)

                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    ' The cursor saved here is restored before the right-hand column. SetSize(115,
                    ' 140) applies to the left column and SetPosition(325, 110, 140) then sets the
                    ' right column, whose last value matches the 140 height.
                    Call .SaveCursor()
                    Call .SetSize(115, 140)

                    Panels(150) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(995246), StringTable.GetResourceString(846552))
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                    Panels(153) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1063177), StringTable.GetResourceString(64026))

                    Call .RestoreCursor()
                    Call .SetPosition(325, 110, 140)
                    ' The right column holds six combos here; case 391 keeps only 151, 159 and
                    ' 157, and case 393 moves 151 into the left column and adds 167.
                    Panels(151) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(943700), StringTable.GetResourceString(995285))
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                    Panels(152) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059249), StringTable.GetResourceString(1059278))
                    Panels(154) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059289), StringTable.GetResourceString(1059318))
                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))
                    Panels(156) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059329), StringTable.GetResourceString(1059354))

                ' Same structure as case 392 with fewer controls: no slot 33 label, no labels 101,
                ' 105 or 106, no ratio buttons 29 or 30, no percent button 142, and no combos 152,
                ' 154 or 156.
                Case 391
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 170
                    ReDim Panels(nPanels)

                    Call .AddPanel(220, 270, True)

                    Dim gp1_4 As String = StringTable.GetResourceString(1062887)
                    Dim gp2_4 As String = StringTable.GetResourceString(1062910)
                    Dim gp3_4 As String = StringTable.GetResourceString(1062927)

                    Panels(1) = .BuildSummary(2, 2564, gp1_4 & StringTable.GetResourceString(1031096) & gp2_4 & StringTable.GetResourceString(1031096) & gp3_4, 170)

                    ' bottom = 485 here, and the labels use bottom and bottom + 95, giving 485,
                    ' 485, 580 and 580.
                    Dim bottom As Integer = 485
                    Panels(31) = .AddLabel(StringTable.GetResourceString(1058230), bottom, -3, 0, 1)
                    Panels(32) = .AddLabel(StringTable.GetResourceString(1053505), bottom, 17, 0, 1)

                    Panels(34) = .AddLabel(StringTable.GetResourceString(1058253), bottom + 95, -3, 0, 1)
                    Panels(35) = .AddLabel(StringTable.GetResourceString(1058268), bottom + 95, 17, 0, 1)

                    Panels(99) = .LabelMedium(StringTable.GetResourceString(1017482))

                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 3454, StringTable.GetResourceString(1062944), 140)

                    Panels(38) = .LabelMedium(StringTable.GetResourceString(1012526))

                    Panels(8) = .RangeButton(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 3455)

                    Panels(91) = .LabelMedium(StringTable.GetResourceString(301357))
                    Panels(6) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                    Panels(39) = .LabelMedium(StringTable.GetResourceString(967014))

                    Panels(4) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1063208), StringTable.GetResourceString(841722), 1286, 3457)
                    Panels(9) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1063265), StringTable.GetResourceString(841722), 1286, 3456)

                    Panels(67) = .LabelMedium(StringTable.GetResourceString(994650))

                    ' Range button 2 uses ID 1058281 and code 3657, and the label after it uses
                    ' 1063334; in 392 and 393 these are 1058821, 3664 and 869850.
                    Panels(2) = .RangeButton(_RangeType.Prop01, StringTable.GetResourceString(1058281), StringTable.GetResourceString(841744), 346, 3657)
                    Panels(92) = .LabelMedium(StringTable.GetResourceString(1063334))
                    Panels(144) = .BuildToolButton(_ToolButton.OddsRatio)
                    ' Ratio button 10 takes second caption 21503 here and in 393, while case 392
                    ' passes 867905 with the same 444 and 3668.
                    Panels(10) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(21503), 444, 3668)

                    ' The heading uses ID 1063409 rather than 1059109, and only one percent button
                    ' follows before the section break.
                    Panels(110) = .LabelMedium(StringTable.GetResourceString(1063409))
                    Panels(143) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                    Call .AddPanel(90, 60)
                    Panels(96) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                    ' As in the other two branches of this group, 46 matches the slot filled by
                    ' the combo two lines later.
                    Panels(28) = .AddNumberedCheckBox(46)
                    Call .EndUpdate()
                    Panels(46) = .CreateVariableCombo(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                    Call .BeginUpdate()
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(170) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(97) = .LabelNavigationError()

                    Panels(20) = .AddListItem(StringTable.GetResourceString(1030195), 5, 3361, 2331, 0, 0, 0)
                    Panels(160) = .AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(943723), 5, 3361, 2331, 0, 0, 0)
                    Panels(162) = .AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0)
                    Panels(163) = .AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)

                    Panels(98) = .LabelMedium(StringTable.GetResourceString(846160))
                    Panels(13) = .CreateVariableBoxMultiLine(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                    ' Only the first argument, 2566, differs from the matching call in cases 392
                    ' and 393.
                    Call PanelBuilder.AddSmallButtons(2566, Panels, PASS, 150)

                    Call .AddPanel(170, 150)
                    Panels(18) = .ExactTestNotes()
                    Call .SetSize(90, 60)
                    ' The options use the same order as in 392, with 877439 before 64026, unlike
                    ' the list items above.
                    Panels(149) = .AddListOption(StringTable.GetResourceString(1030195), 5, 3361, 2332, 0, 0, 0)
                    Panels(164) = .AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                    Panels(165) = .AddListOption(StringTable.GetResourceString(943723), 5, 3361, 2332, 0, 0, 0)
                    Panels(166) = .AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(64026), 5, 3361, 2332, 0, 0, 0)

                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    Call .SaveCursor()
                    Call .SetSize(115, 140)

                    Panels(150) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(995246), StringTable.GetResourceString(846552))
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                    Panels(153) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))

                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1063177), StringTable.GetResourceString(64026))

                    ' After RestoreCursor and SetPosition(325, 110, 140) only three combos follow:
                    ' 151, 159 and 157.
                    Call .RestoreCursor()
                    Call .SetPosition(325, 110, 140)
                    Panels(151) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(943700), StringTable.GetResourceString(995285))
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))

                ' Matches case 392 except for the opening AddPanel call, the captions and codes of
                ' ratio buttons 4 and 9, the extra ratio button in slot 36, the AddSmallButtons
                ' argument and the column split of the final combos.
                Case 393
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 170
                    ReDim Panels(nPanels)

                    Call .AddPanel(230, 270, -2, True)

                    Dim gp1_5 As String = StringTable.GetResourceString(1062887)
                    Dim gp2_5 As String = StringTable.GetResourceString(1062910)
                    Dim gp3_5 As String = StringTable.GetResourceString(1062927)
                    ' time1 holds the same three-part text that cases 391 and 392 build inline,
                    ' built from the same IDs and separator.
                    Dim time1 As String = gp1_5 & StringTable.GetResourceString(1031096) & gp2_5 & StringTable.GetResourceString(1031096) & gp3_5
                    Panels(1) = .BuildSummary(2, 2564, time1, 170)

                    Dim bottom As Integer = 400
                    Panels(31) = .AddLabel(StringTable.GetResourceString(1058230), bottom, -3, 0, 1)
                    Panels(32) = .AddLabel(StringTable.GetResourceString(1053505), bottom + 85, -3, 0, 1)
                    Panels(33) = .AddLabel(StringTable.GetResourceString(1058792), bottom + 85, 17, 0, 1)
                    Panels(34) = .AddLabel(StringTable.GetResourceString(1058253), bottom + 190, -3, 0, 1)
                    Panels(35) = .AddLabel(StringTable.GetResourceString(1058268), bottom + 190, 17, 0, 1)

                    Panels(99) = .LabelMedium(StringTable.GetResourceString(1017482))

                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 3454, StringTable.GetResourceString(1062944), 140)

                    Panels(38) = .LabelMedium(StringTable.GetResourceString(1012526))

                    Panels(8) = .RangeButton(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 3455)

                    Panels(91) = .LabelMedium(StringTable.GetResourceString(301357))
                    Panels(6) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1062961), 309, 1027)
                    Panels(39) = .LabelMedium(StringTable.GetResourceString(967014))

                    ' Codes 3459 and 3458 with captions 1062998 and 1063057 replace the 3457/3456
                    ' pair of the other two branches.
                    Panels(4) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1062998), StringTable.GetResourceString(841722), 1286, 3459)
                    Panels(9) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1063057), StringTable.GetResourceString(841722), 1286, 3458)

                    Panels(67) = .LabelMedium(StringTable.GetResourceString(994650))

                    Panels(2) = .RangeButton(_RangeType.Prop01, StringTable.GetResourceString(1058821), StringTable.GetResourceString(841744), 346, 3664)
                    Panels(92) = .LabelMedium(StringTable.GetResourceString(869850))
                    Panels(144) = .BuildToolButton(_ToolButton.OddsRatio)
                    Panels(101) = .LabelSmall(StringTable.GetResourceString(1063128), 570)
                    ' Slot 36 is a ratio button only in this branch, with code 3669; the small
                    ' label before ratio button 10 then uses ID 1059616 instead of 1058905.
                    Panels(36) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1059545), StringTable.GetResourceString(21503), 444, 3669)

                    Panels(105) = .LabelSmall(StringTable.GetResourceString(1059616), 570)
                    Panels(10) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1058478), StringTable.GetResourceString(21503), 444, 3668)

                    Panels(29) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1058974), StringTable.GetResourceString(21503), 444, 3661)
                    Panels(106) = .LabelSmall(StringTable.GetResourceString(1059019), 570)
                    Panels(30) = .RangeButton(_RangeType.Ratio_GT0, StringTable.GetResourceString(1059064), StringTable.GetResourceString(21503), 444, 3662)

                    Panels(110) = .LabelMedium(StringTable.GetResourceString(1059109))
                    Panels(143) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(1058554), StringTable.GetResourceString(2696), 2563, 3660)
                    Panels(142) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(1059132), StringTable.GetResourceString(2696), 2563, 3663)
                    Call .AddPanel(90, 60)
                    Panels(96) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                    ' The same 46 link as in the other two branches: the combo created two lines
                    ' later fills slot 46.
                    Panels(28) = .AddNumberedCheckBox(46)
                    Call .EndUpdate()
                    Panels(46) = .CreateVariableCombo(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
                    Call .BeginUpdate()
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(170) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(97) = .LabelNavigationError()

                    Panels(20) = .AddListItem(StringTable.GetResourceString(1030195), 5, 3361, 2331, 0, 0, 0)
                    Panels(160) = .AddListItem(StringTable.GetResourceString(989261), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(943723), 5, 3361, 2331, 0, 0, 0)
                    Panels(162) = .AddListItem(StringTable.GetResourceString(64026), 5, 3361, 2331, 0, 0, 0)
                    Panels(163) = .AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)

                    Panels(98) = .LabelMedium(StringTable.GetResourceString(846160))
                    Panels(13) = .CreateVariableBoxMultiLine(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                    ' The first argument is 2569 for this branch; the rest matches cases 391 and
                    ' 392.
                    Call PanelBuilder.AddSmallButtons(2569, Panels, PASS, 150)

                    Call .AddPanel(170, 150)
                    Panels(18) = .ExactTestNotes()
                    Call .SetSize(90, 60)
                    Panels(149) = .AddListOption(StringTable.GetResourceString(1030195), 5, 3361, 2332, 0, 0, 0)
                    Panels(164) = .AddListOption(StringTable.GetResourceString(989261), 5, 3361, 2332, 0, 0, 0)
                    Panels(165) = .AddListOption(StringTable.GetResourceString(943723), 5, 3361, 2332, 0, 0, 0)
                    Panels(166) = .AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(64026), 5, 3361, 2332, 0, 0, 0)

                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    Call .SaveCursor()
                    Call .SetSize(115, 140)

                    Panels(150) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(995246), StringTable.GetResourceString(846552))
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                    Panels(153) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))

                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1063177), StringTable.GetResourceString(64026))

                    ' Combos 151 and 167 are created before RestoreCursor, so the left column
                    ' holds six combos. SetPosition then uses 90 instead of 110 for the right
                    ' column of five.
                    Panels(151) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(943700), StringTable.GetResourceString(995285))
                    Panels(167) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059754), StringTable.GetResourceString(1059785))
                    Call .RestoreCursor()
                    Call .SetPosition(325, 90, 140)
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058593), StringTable.GetResourceString(1058622))
                    Panels(152) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059249), StringTable.GetResourceString(1059278))
                    Panels(154) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059289), StringTable.GetResourceString(1059318))

                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1058633), StringTable.GetResourceString(1058658))
                    Panels(156) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1059329), StringTable.GetResourceString(1059354))

                ' Cases 394, 395 and 399 share this larger structure with upper bound 342. Slot
                ' 342 is written (a list item), so that value is the minimum the bound can take.
                Case 394
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 342
                    ReDim Panels(nPanels)
                    Call .AddPanel(160, 270, True)

                    Dim gp1_6 As String = StringTable.GetResourceString(1059798)
                    Dim gp2_6 As String = StringTable.GetResourceString(1059829)
                    Dim gp3_6 As String = StringTable.GetResourceString(1059872)
                    Dim gp4_6 As String = StringTable.GetResourceString(1059915)

                    ' FormatList receives the four strings joined in the order gp3_6, gp4_6,
                    ' gp1_6, gp2_6 with the string with ID 39637 between them, plus an empty
                    ' second argument. The result becomes the summary text with codes 1 and 2373
                    ' and value 230.
                    Panels(1) = .BuildSummary(1, 2373, .FormatList(gp3_6 & StringTable.GetResourceString(39637) & gp4_6 & StringTable.GetResourceString(39637) & gp1_6 & StringTable.GetResourceString(39637) & gp2_6, ""), 230)

                    Panels(302) = .LabelMedium(StringTable.GetResourceString(977105))
                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 218, "", 110)
                    Panels(303) = .LabelMedium(StringTable.GetResourceString(277655))

                    Panels(304) = .LabelMedium(StringTable.GetResourceString(247586))
                    Panels(292) = .LabelMedium(StringTable.GetResourceString(841678))
                    Panels(9) = .RangeButton(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                    Panels(8) = .RangeButton(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                    Panels(293) = .LabelMedium(StringTable.GetResourceString(301357))
                    ' The gp variables are reused for list contents: control 313 gets the string
                    ' with ID 841932 followed by these four strings separated by ID 39637.
                    gp1_6 = StringTable.GetResourceString(919854)
                    gp2_6 = StringTable.GetResourceString(933600)
                    gp3_6 = StringTable.GetResourceString(933635)
                    gp4_6 = StringTable.GetResourceString(933672)

                    Panels(313) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & gp1_6 & StringTable.GetResourceString(39637) & gp2_6 & StringTable.GetResourceString(39637) & gp3_6 & StringTable.GetResourceString(39637) & gp4_6, 325)

                    ' Slots 317 and 320, and slots 117 and 321, are built with identical arguments
                    ' (842014 with 1064, and 842021 with 3284). Allocation buttons 118 and 322
                    ' differ only in code, 3283 and 3285.
                    Panels(6) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                    Panels(317) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                    Panels(117) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(118) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                    Panels(329) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                    Panels(330) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                    ' Five new strings fill the second list, again led by ID 841932 and joined by
                    ' ID 39637; gp5 exists only for this list.
                    gp1_6 = StringTable.GetResourceString(920022)
                    gp2_6 = StringTable.GetResourceString(920061)
                    gp3_6 = StringTable.GetResourceString(920090)
                    gp4_6 = StringTable.GetResourceString(920119)
                    Dim gp5 As String = StringTable.GetResourceString(920148)

                    Panels(323) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & gp1_6 & StringTable.GetResourceString(39637) & gp2_6 & StringTable.GetResourceString(39637) & gp3_6 & StringTable.GetResourceString(39637) & gp4_6 & StringTable.GetResourceString(39637) & gp5, 325)
                    Panels(320) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                    Panels(321) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(322) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                    Panels(328) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                    Panels(294) = .LabelMedium(StringTable.GetResourceString(824698))

                    ' List box 31 passes 2372 and code 609 with items from ID 1059954; case 395
                    ' uses 610 and 1060294.
                    Panels(31) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2372, 609, StringTable.GetResourceString(1059954), 110)
                    Panels(295) = .LabelSmall(StringTable.GetResourceString(118263))

                    Panels(2) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(921225), StringTable.GetResourceString(21503), 1772, 2156)
                    Call .EndUpdate()
                    ' Control 326 is created between EndUpdate and BeginUpdate, and its second
                    ' caption is ID 921225, the same ID as range button 2's caption just above.
                    ' Control 325 below does the same with ID 920682 for range button 5.
                    Panels(326) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(972774), StringTable.GetResourceString(921225), 110)
                    Call .BeginUpdate()
                    Panels(3) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(910529), StringTable.GetResourceString(2675), 1773, 2157)
                    Panels(297) = .LabelSmall(StringTable.GetResourceString(1060041))

                    Panels(5) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(920682), StringTable.GetResourceString(21503), 1793, 2155)
                    Call .EndUpdate()
                    Panels(325) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1060080), StringTable.GetResourceString(920682), 110)
                    Call .BeginUpdate()
                    Panels(305) = .LabelSmall(StringTable.GetResourceString(819895))
                    Panels(123) = .BuildToolButton(_ToolButton.StdDev)
                    ' Only one StdDevRange button here (code 3274); case 395 creates two, in slots
                    ' 4 and 112.
                    Panels(4) = .RangeButton(_RangeType.StdDevRange, StringTable.GetResourceString(903577), StringTable.GetResourceString(21503), 1773, 3274)
                    Call .AddPanel(185, 60)
                    Panels(296) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                    ' The argument 144 equals the slot that ExactTestLabels fills two lines later,
                    ' as 46 does in cases 391 to 393.
                    Panels(28) = .AddNumberedCheckBox(144)
                    Call .EndUpdate()
                    Panels(144) = .ExactTestLabels()
                    Call .BeginUpdate()
                    ' TwoGroupN is used here and in 395 and 399; ParseFieldValues runs once slots
                    ' 28 and 144 are filled.
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(341) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(300) = .LabelNavigationError()

                    ' Seven list items use SetSize(135, 60). The first, slot 342, has no matching
                    ' list option in the next section, which has six.
                    Call .SetSize(135, 60)
                    Panels(342) = .AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                    Panels(20) = .AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                    Panels(308) = .AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(1060101), 5, 3361, 2331, 0, 0, 0)
                    Panels(309) = .AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                    Panels(145) = .AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                    Panels(331) = .AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)

                    Panels(301) = .LabelMedium(StringTable.GetResourceString(846160))
                    ' Slot 13 is a TextBox2 built through BuildControl here and in 395, while 399
                    ' and cases 391 to 393 use CreateVariableBoxMultiLine.
                    Panels(13) = .BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                    ' AddPlainButtons gets 1822 here, 1851 in 395 and 2571 in 399, always with 150
                    ' and the Code1 section kind.
                    Call PanelBuilder.AddPlainButtons(1822, Panels, PASS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                    Call .AddPanel(170, 150, True)
                    Panels(290) = .ExactTestNotes()
                    Call .SetSize(135, 60)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                    Panels(310) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                    Panels(311) = .AddListOption(StringTable.GetResourceString(1060101), 5, 3361, 2332, 0, 0, 0)
                    Panels(312) = .AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)

                    Panels(339) = .AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                    Panels(340) = .AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    ' The left column of five combos uses SetSize(70, 140); after RestoreCursor,
                    ' SetPosition(300, 60, 140) places the right column.
                    Call .SaveCursor()
                    Call .SetSize(70, 140)

                    Panels(336) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                    Panels(337) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                    Panels(338) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                    Call .RestoreCursor()
                    Call .SetPosition(300, 60, 140)
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                    Panels(153) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
                    Panels(160) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
                    Call .EndUpdate()
                    ' Combo 151 is created between EndUpdate and BeginUpdate, and its second
                    ' caption is ID 921225 again, matching range button 2 and control 326.
                    Panels(151) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975184), StringTable.GetResourceString(921225))
                    Call .BeginUpdate()
                    Panels(152) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))

                ' Variant of case 394: other summary strings, a different list-box code and items,
                ' two standard-deviation buttons, other list-item captions, a different
                ' AddPlainButtons code, and combo 155 moved into the left column.
                Case 395
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 342
                    ReDim Panels(nPanels)
                    Call .AddPanel(160, 270, True)
                    ' There is no gp2_6 at this point; it is declared later, so the summary joins
                    ' gp4_6, gp5_6, gp1_6 and gp3_6, in that order, with ID 39637 between them.
                    Dim gp1_6 As String = StringTable.GetResourceString(1060138)
                    Dim gp3_6 As String = StringTable.GetResourceString(1060169)
                    Dim gp4_6 As String = StringTable.GetResourceString(1060212)
                    Dim gp5_6 As String = StringTable.GetResourceString(1060255)

                    Panels(1) = .BuildSummary(1, 2373, .FormatList(gp4_6 & StringTable.GetResourceString(39637) & gp5_6 & StringTable.GetResourceString(39637) & gp1_6 & StringTable.GetResourceString(39637) & gp3_6, ""), 230)

                    Panels(302) = .LabelMedium(StringTable.GetResourceString(977105))
                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 218, "", 110)
                    ' Heading slots differ from case 394 (291 and 295 instead of 303 and 304), and
                    ' the small label later uses slot 298 instead of 295.
                    Panels(291) = .LabelMedium(StringTable.GetResourceString(277655))

                    Panels(295) = .LabelMedium(StringTable.GetResourceString(247586))
                    Panels(292) = .LabelMedium(StringTable.GetResourceString(841678))
                    Panels(9) = .RangeButton(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                    Panels(8) = .RangeButton(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                    Panels(293) = .LabelMedium(StringTable.GetResourceString(301357))
                    gp1_6 = StringTable.GetResourceString(919854)
                    Dim gp2_6 As String = StringTable.GetResourceString(933600)
                    gp3_6 = StringTable.GetResourceString(933635)
                    gp4_6 = StringTable.GetResourceString(933672)

                    Panels(313) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & gp1_6 & StringTable.GetResourceString(39637) & gp2_6 & StringTable.GetResourceString(39637) & gp3_6 & StringTable.GetResourceString(39637) & gp4_6, 325)

                    Panels(6) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                    Panels(317) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                    Panels(117) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(118) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                    Panels(329) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                    Panels(330) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                    gp1_6 = StringTable.GetResourceString(920022)
                    gp2_6 = StringTable.GetResourceString(920061)
                    gp3_6 = StringTable.GetResourceString(920090)
                    gp4_6 = StringTable.GetResourceString(920119)
                    Dim gp5 As String = StringTable.GetResourceString(920148)

                    Panels(323) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & gp1_6 & StringTable.GetResourceString(39637) & gp2_6 & StringTable.GetResourceString(39637) & gp3_6 & StringTable.GetResourceString(39637) & gp4_6 & StringTable.GetResourceString(39637) & gp5, 325)
                    Panels(320) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                    Panels(321) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(322) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                    Panels(328) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                    Panels(294) = .LabelMedium(StringTable.GetResourceString(824698))

                    Panels(31) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2372, 610, StringTable.GetResourceString(1060294), 110)

                    Panels(298) = .LabelSmall(StringTable.GetResourceString(118263))
                    Panels(2) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(921225), StringTable.GetResourceString(21503), 1772, 2156)
                    Call .EndUpdate()
                    ' Control 326 passes 105 here, while cases 394 and 399 pass 110 for the
                    ' matching list control.
                    Panels(326) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(972774), StringTable.GetResourceString(921225), 105)
                    Call .BeginUpdate()

                    Panels(3) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(910529), StringTable.GetResourceString(2675), 1773, 2157)
                    Panels(297) = .LabelSmall(StringTable.GetResourceString(1060041))
                    Panels(5) = .RangeButton(_RangeType.Unbounded, StringTable.GetResourceString(920682), StringTable.GetResourceString(21503), 1793, 2155)
                    Call .EndUpdate()
                    Panels(325) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1060080), StringTable.GetResourceString(920682), 110)
                    Call .BeginUpdate()
                    Panels(305) = .LabelSmall(StringTable.GetResourceString(909433))
                    Panels(123) = .BuildToolButton(_ToolButton.StdDev)
                    ' Two StdDevRange buttons, slots 4 and 112 with codes 3278 and 3279. Combos
                    ' 153 and 154 further down take second captions 910580 and 910610, the IDs of
                    ' these buttons' captions.
                    Panels(4) = .RangeButton(_RangeType.StdDevRange, StringTable.GetResourceString(910580), StringTable.GetResourceString(21503), 1773, 3278)
                    Panels(112) = .RangeButton(_RangeType.StdDevRange, StringTable.GetResourceString(910610), StringTable.GetResourceString(21503), 1773, 3279)
                    Call .AddPanel(185, 60)
                    Panels(296) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                    Panels(28) = .AddNumberedCheckBox(144)
                    Call .EndUpdate()
                    Panels(144) = .ExactTestLabels()
                    Call .BeginUpdate()
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(341) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(300) = .LabelNavigationError()

                    Call .SetSize(135, 60)
                    Panels(342) = .AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                    Panels(20) = .AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                    Panels(308) = .AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(1060101), 5, 3361, 2331, 0, 0, 0)
                    ' Items 309 and 331 use IDs 910272 and 920478 here, while case 394 uses 202501
                    ' and 846405; the matching option 312 also changes to 910272.
                    Panels(309) = .AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                    Panels(145) = .AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                    Panels(331) = .AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                    Panels(301) = .LabelMedium(StringTable.GetResourceString(846160))
                    Panels(13) = .BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                    ' 1851 is the only difference from the AddPlainButtons calls in cases 394 and
                    ' 399.
                    Call PanelBuilder.AddPlainButtons(1851, Panels, PASS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                    Call .AddPanel(170, 150, True)
                    Panels(290) = .ExactTestNotes()

                    Call .SetSize(135, 60)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                    Panels(310) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                    Panels(311) = .AddListOption(StringTable.GetResourceString(1060101), 5, 3361, 2332, 0, 0, 0)
                    Panels(312) = .AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                    Panels(339) = .AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                    Panels(340) = .AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    Call .SaveCursor()
                    Call .SetSize(70, 140)

                    Panels(336) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                    Panels(337) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                    Panels(338) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                    ' Combo 155 is created before RestoreCursor, so the left column has six combos
                    ' here against five in case 394, and the right column starts with 159.
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                    Call .RestoreCursor()
                    Call .SetPosition(300, 60, 140)
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                    Panels(153) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                    Panels(154) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))
                    Panels(160) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
                    Call .EndUpdate()
                    Panels(151) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(975184), StringTable.GetResourceString(921225))
                    Call .BeginUpdate()
                    Panels(152) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))

                ' Same frame as case 394 with an effect-size range button in place of the
                ' unbounded and standard-deviation group, and six list items and five options
                ' instead of seven and six.
                Case 399
                    procName = StringTable.GetResourceString(878039)
                    nPanels = 342
                    ReDim Panels(nPanels)

                    Call .AddPanel(155, 270, True)

                    Dim gp1_7 As String = StringTable.GetResourceString(1063430)
                    Dim gp2_7 As String = StringTable.GetResourceString(1063457)
                    Dim gp3_7 As String = StringTable.GetResourceString(1063492)
                    Dim gp4_7 As String = StringTable.GetResourceString(1063527)

                    ' Summary codes 1 and 2570 with value 120; the four strings are joined in the
                    ' order gp3_7, gp4_7, gp1_7, gp2_7, as in case 394.
                    Panels(1) = .BuildSummary(1, 2570, .FormatList(gp3_7 & StringTable.GetResourceString(39637) & gp4_7 & StringTable.GetResourceString(39637) & gp1_7 & StringTable.GetResourceString(39637) & gp2_7, ""), 120)

                    Panels(302) = .LabelMedium(StringTable.GetResourceString(977105))
                    Panels(7) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3670, "", 110)
                    Panels(303) = .LabelMedium(StringTable.GetResourceString(277655))
                    Panels(304) = .LabelMedium(StringTable.GetResourceString(247586))
                    Panels(292) = .LabelMedium(StringTable.GetResourceString(841678))
                    Panels(9) = .RangeButton(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                    Panels(8) = .RangeButton(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                    Panels(293) = .LabelMedium(StringTable.GetResourceString(301357))
                    gp1_7 = StringTable.GetResourceString(919854)
                    gp2_7 = StringTable.GetResourceString(933600)
                    gp3_7 = StringTable.GetResourceString(933635)
                    gp4_7 = StringTable.GetResourceString(933672)

                    ' Slot 313 is a CreateVariableBox here (942138, 1781, code 3261) whose items
                    ' start directly with gp1_7, without the ID 841932 lead string that case 394's
                    ' BuildControl adds.
                    Panels(313) = .CreateVariableBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, gp1_7 & StringTable.GetResourceString(39637) & gp2_7 & StringTable.GetResourceString(39637) & gp3_7 & StringTable.GetResourceString(39637) & gp4_7, 325)

                    Panels(6) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                    Panels(317) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)

                    Panels(117) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(118) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                    Panels(329) = .RangeButton(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                    Panels(330) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                    gp1_7 = StringTable.GetResourceString(920022)
                    gp2_7 = StringTable.GetResourceString(920061)
                    gp3_7 = StringTable.GetResourceString(920090)
                    gp4_7 = StringTable.GetResourceString(920119)
                    Dim gp5_7 As String = StringTable.GetResourceString(920148)

                    Panels(323) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & gp1_7 & StringTable.GetResourceString(39637) & gp2_7 & StringTable.GetResourceString(39637) & gp3_7 & StringTable.GetResourceString(39637) & gp4_7 & StringTable.GetResourceString(39637) & gp5_7, 325)
                    Panels(320) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                    Panels(321) = .RangeButton(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                    Panels(322) = .RangeButton(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                    Panels(328) = .RangeButton(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                    Panels(294) = .LabelMedium(StringTable.GetResourceString(824698))
                    ' The CohenD range button (1793, code 3671) replaces the unbounded buttons.
                    ' Control 325, created between EndUpdate and BeginUpdate, uses the same
                    ' caption ID 1063558, and so does combo 160 at the end.
                    Panels(5) = .RangeButton(_RangeType.CohenD, StringTable.GetResourceString(1063558), StringTable.GetResourceString(317646), 1793, 3671)
                    Call .EndUpdate()

                    Panels(325) = .BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1063563), StringTable.GetResourceString(1063558), 110)
                    Call .BeginUpdate()

                    Panels(32) = .AddLabel(StringTable.GetResourceString(1063584))
                    Call .AddPanel(185, 60)
                    Panels(296) = .LabelMedium(StringTable.GetResourceString(845779))
                    Panels(11) = .AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                    Panels(28) = .AddNumberedCheckBox(144)
                    Call .EndUpdate()
                    Panels(144) = .ExactTestLabels()
                    Call .BeginUpdate()
                    Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Panels, PASS)

                    Panels(161) = .AddFirstCheckBox()
                    Panels(90) = .AddThirdCheckBox()
                    Panels(341) = .CreateConclusionandExportGroup()
                    Panels(47) = .AddSecondCheckBox()
                    Panels(300) = .LabelNavigationError()

                    ' SetSize(120, 60) replaces the 135 width of cases 394 and 395 for both the
                    ' six list items and the five options.
                    Call .SetSize(120, 60)
                    Panels(342) = .AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                    Panels(20) = .AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                    Panels(308) = .AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                    Panels(22) = .AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                    Panels(145) = .AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                    Panels(331) = .AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)

                    Panels(301) = .LabelMedium(StringTable.GetResourceString(846160))
                    Panels(13) = .CreateVariableBoxMultiLine(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                    ' 2571 is the AddPlainButtons code for this branch.
                    Call PanelBuilder.AddPlainButtons(2571, Panels, PASS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                    Call .AddPanel(170, 150, True)
                    Panels(290) = .ExactTestNotes()

                    Call .SetSize(120, 60)
                    Panels(21) = .AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                    Panels(310) = .AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                    Panels(311) = .AddListOption(StringTable.GetResourceString(903597), 5, 3361, 2332, 0, 0, 0)
                    Panels(339) = .AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                    Panels(340) = .AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                    Panels(19) = .LabelMedium(StringTable.GetResourceString(846438))

                    ' Left column of five combos with SetSize(70, 140); the right column after
                    ' SetPosition(300, 60, 140) has three, ending with combo 160, whose second
                    ' caption matches the CohenD button.
                    Call .SaveCursor()
                    Call .SetSize(70, 140)

                    Panels(336) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))

                    Panels(157) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                    Panels(158) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                    Panels(337) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                    Panels(338) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                    Call .RestoreCursor()
                    Call .SetPosition(300, 60, 140)
                    Panels(155) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                    Panels(159) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                    Panels(160) = .BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1063629), StringTable.GetResourceString(1063558))

            End Select
        End With
    End Sub

End Module
