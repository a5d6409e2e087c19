' Builds the control layout for two screens, chosen by an integer id, by calling builder methods
' on one shared PanelBuilder.PanelContext in a fixed order and storing each returned string into a
' chosen slot of a string array. The caller passes the id and gets back, through ByRef parameters,
' the screen title, the highest slot number and a freshly sized array. Later calls read
' panel.BaseTop and panel.OffsetBase from the same context, and AddRow, ParseFieldValues and
' AddSmallButtons receive slot numbers or the array itself, so both the call order and the slot
' numbers are part of the result. In the shown code each EndUpdate is followed by a BeginUpdate,
' which brackets single controls or short runs. Only ids 289 and 288 do anything; any other id
' leaves every output untouched.
Imports Pass2023
Imports Pass2023.Enums

Module LayoutBuilder4
    ''' <summary>
    ''' screenId is only read. title, lastIndex and items are written only inside a matching Case,
    ''' and panel is passed ByRef so every builder call acts on the caller's context. There is no
    ''' Case Else, so an unknown id returns with nothing changed.
    ''' </summary>
    Public Sub FillScreen(ByRef screenId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        Select Case screenId
            Case 289
                title = StringTable.GetResourceString(900830)
                ' lastIndex equals the highest slot this case writes directly (322, a title label
                ' in the second column). ReDim therefore makes 323 slots, 0 through 322, and any
                ' new slot above 322 needs this number raised first or the assignment throws
                ' IndexOutOfRangeException.
                lastIndex = 322
                ' ReDim without Preserve replaces the caller's array, so earlier contents are
                ' dropped. Slots not assigned below stay Nothing unless ParseFieldValues or
                ' AddSmallButtons, which both receive the array, fill them.
                ReDim items(lastIndex)
                ' The control calls that follow run against the context as this AddPanel leaves
                ' it, until the next AddPanel call.
                panel.AddPanel(135, 270, True)

                ' The text argument comes from FormatList over one resource string with an empty
                ' second argument; the same FormatList(…, "") shape recurs wherever list text is
                ' joined into a control's help text.
                items(1) = panel.BuildSummary(1, 890, panel.FormatList(StringTable.GetResourceString(900945), ""), 150)
                items(307) = panel.AddSectionTitle(StringTable.GetResourceString(841401))
                items(10) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(922815), StringTable.GetResourceString(922834), 170)
                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(922873), StringTable.GetResourceString(841615), 110)
                ' Screen 288 fills slot 39 with an identical call: same resource ids and the same
                ' 3347, 2371 and 110. Keeping the two screens alike means changing both.
                items(39) = panel.BuildIconControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 110)
                items(38) = panel.AddSectionTitle(StringTable.GetResourceString(247586))
                items(292) = panel.AddSectionTitle(StringTable.GetResourceString(841678))
                items(9) = panel.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionTitle(StringTable.GetResourceString(301357))
                items(6) = panel.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(316747), 309, 2015)
                items(294) = panel.AddSectionTitle(StringTable.GetResourceString(824698))
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(922898), StringTable.GetResourceString(922947))
                items(305) = panel.AddGroupTitle(StringTable.GetResourceString(842793))
                ' SaveCursor here and RestoreCursor after slot 3 bracket a SetSize, two title
                ' labels and the range controls in slots 161 and 3. SetPosition(3, 346, 60) is
                ' issued only after the restore.
                panel.SaveCursor()
                panel.SetSize(95, 200)
                items(306) = panel.AddTitleLabel(StringTable.GetResourceString(842840))
                ' This EndUpdate and the BeginUpdate after slot 321 enclose only that label. The
                ' same bracket is used below for each second-column label and range control, so a
                ' control inserted between such a pair falls inside it.
                panel.EndUpdate()
                items(321) = panel.AddTitleLabel(StringTable.GetResourceString(842861), 128)
                panel.BeginUpdate()
                ' Slots 161 and 3 both pass 308 as the fourth argument and differ only in the
                ' fifth (233, 234) and in their resource strings.
                items(161) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(922984), StringTable.GetResourceString(2675), 308, 233)
                items(3) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(923045), StringTable.GetResourceString(21503), 308, 234)
                panel.RestoreCursor()

                panel.SetPosition(3, 346, 60)

                ' 415, the second argument of slot 322's label below, reappears as the last
                ' argument of the range controls in slots 162, 164, 165 and 166.
                items(311) = panel.AddTitleLabel(StringTable.GetResourceString(842840), 343)
                panel.EndUpdate()
                items(322) = panel.AddTitleLabel(StringTable.GetResourceString(842861), 415)
                panel.BeginUpdate()
                ' Four pairs follow (168/162, 169/164, 170/165, 171/166). In each, the list box is
                ' built before EndUpdate and the range control alone before the next BeginUpdate,
                ' with "", 200, 3, 415 as trailing arguments. Their fourth argument alternates
                ' 307, 308, 307, 308.
                items(168) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(923106), StringTable.GetResourceString(843105))
                panel.EndUpdate()
                items(162) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 236, "", 200, 3, 415)
                panel.BeginUpdate()
                items(169) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(923127), StringTable.GetResourceString(843230))
                panel.EndUpdate()
                items(164) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 236, "", 200, 3, 415)
                panel.BeginUpdate()
                items(170) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(923146), StringTable.GetResourceString(843355))
                panel.EndUpdate()
                items(165) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 236, "", 200, 3, 415)
                panel.BeginUpdate()
                items(171) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(923165), StringTable.GetResourceString(886318))
                panel.EndUpdate()
                items(166) = panel.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 308, 236, "", 200, 3, 415)
                panel.BeginUpdate()
                ' The slot list follows the build order above exactly: 161 and 3 from the
                ' saved-cursor block, then the four list-box/range pairs. Adding or removing a
                ' control there means editing this array as well. The title labels 306, 321, 311
                ' and 322 are not in it.
                panel.AddRow(New Integer() {161, 3, 168, 162, 169, 164, 170, 165, 171, 166})

                panel.AddPanel(125, 60, True)

                items(296) = panel.AddSectionTitle(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(173) = panel.AddCheckBox(StringTable.GetResourceString(916378), 1, 1032, StringTable.GetResourceString(845964))
                ' panel.BaseTop is read when this argument is evaluated, so the offset of 20 is
                ' relative to whatever value earlier calls left. Slot 7's BaseTop + 40 below works
                ' the same way.
                items(178) = panel.AddCheckBox(StringTable.GetResourceString(923184), 1, 237, StringTable.GetResourceString(923277), panel.BaseTop + 20)
                ' The spacer value here is negative (-5). The only other spacer, in screen 288,
                ' uses 30.
                items(40) = panel.BuildVertSpacer(-5)
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(923290), StringTable.GetResourceString(923311), 100, panel.BaseTop + 40, 80)
                ' The 112 passed here is the slot that AddLinkedCheckBox fills two lines later.
                ' Keep the two numbers equal if either one moves.
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddLinkedCheckBox()
                panel.BeginUpdate()
                ' ParseFieldValues gets the array and context at this point, after every slot
                ' assigned above and before slots 179, 90, 320 and 47. Anything it reads from
                ' items is limited to what has been assigned so far.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
                items(179) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(320) = panel.AddExtraCheckBox()

                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddListHeader()
                items(20) = panel.AddListItem(StringTable.GetResourceString(877397), 4, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(923334), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddSectionTitle(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' writer is declared without New. Only its two caption fields are set (56 and 57)
                ' before AddSmallButtons receives it together with the array, the context, 891 and
                ' 150.
                Dim writer As PanelBuilder.PassSectionWriter
                writer.CaptionId29 = 56
                writer.CaptionId30 = 57
                PanelBuilder.AddSmallButtons(891, writer, items, panel, 150)
                panel.AddPanel(170, 150)
                items(16) = panel.AddSectionTitle(StringTable.GetResourceString(903657))
                items(174) = panel.AddCheckBox(StringTable.GetResourceString(903692), 1, 1032)
                ' The check box in slot 55 is built alone between EndUpdate and BeginUpdate, right
                ' after this plot button.
                items(54) = panel.BuildPlotButton()
                panel.EndUpdate()
                items(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.AddPanel(170, 150)
                items(18) = panel.AddOptionHeader()
                ' Sizes are set twice in this last panel: 90 by 60 before the list option in slot
                ' 21, then 115 by 140 after SaveCursor for the three combo boxes that end the
                ' case.
                panel.SetSize(90, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddSectionTitle(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(115, 140)
                ' The help texts of these three combos reuse resource ids that serve as labels
                ' earlier in this case: 202540 (slot 6), 841731 (slot 8) and 841709 (slot 9).
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            Case 288
                title = StringTable.GetResourceString(923369)
                ' The highest slot written here is 393, the tool button built right after the
                ' first section title, so the array holds 394 slots, 0 through 393.
                lastIndex = 393
                ' shift is subtracted from col1 and col2 to get width1 and width2: 65 - 42 = 23
                ' and 135 - 42 = 93.
                Dim shift As Integer = 42
                ReDim items(lastIndex)
                panel.AddPanel(155, 240, True)
                items(218) = panel.AddSectionTitle(StringTable.GetResourceString(923515))
                items(393) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(1) = panel.BuildVarSelectCombo(Enums._RangeType.NGroup, StringTable.GetResourceString(923586), StringTable.GetResourceString(923613))
                panel.EndUpdate()
                ' The check box in slot 2 is built alone between EndUpdate and BeginUpdate, with
                ' fixed numbers 1680 and 470.
                items(2) = panel.AddCheckBox(StringTable.GetResourceString(923660), 1, 1680, 470)
                panel.BeginUpdate()
                items(3) = panel.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 369, 1112)
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(923671), StringTable.GetResourceString(841615), 110)
                items(39) = panel.BuildIconControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 110)
                items(123) = panel.AddSectionTitle(StringTable.GetResourceString(824698))
                items(157) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' s starts as two resource strings joined end to end, and FormatList turns that
                ' joined text into the tail of slot 56's help text. From here on s is scratch text
                ' that is reassigned before each use.
                Dim s As String = StringTable.GetResourceString(923696)
                s &= StringTable.GetResourceString(923960)
                items(56) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(924041), StringTable.GetResourceString(924058) & panel.FormatList(s, ""), 0, 140)
                Dim col1 As Integer = 65
                Dim col2 As Integer = 135
                Dim rowTop As Integer = 265
                Dim rowBottom As Integer = 405
                ' width1 and width2 are computed once, from the original col1 and col2.
                ' Overwriting col1 later with panel.BaseTop + 80 does not touch them, so they stay
                ' 23 and 93 in all four blocks.
                Dim width1 As Integer = col1 - shift
                Dim width2 As Integer = col2 - shift
                Dim comboLeft As Integer = 140
                Dim gap As Integer = 3
                Dim typeWidth As Integer = 60
                Dim listWidth As Integer = 120
                Dim comboWidth As Integer = 120
                Dim catWidth As Integer = 333
                ' Group title 155 heads two blocks of four controls and group title 156 heads two
                ' more. Each block fills its base slot (300, 306, 312, 318) plus offsets 1, 3 and
                ' 4; offsets 2 and 5 are not assigned here.
                items(155) = panel.AddGroupTitle(StringTable.GetResourceString(924105))
                ' Here col1 (65) and col2 (135) are the second argument of the title labels, the
                ' same numbers width1 and width2 were derived from.
                items(391) = panel.AddTitleLabel(StringTable.GetResourceString(924204), col1)
                panel.EndUpdate()
                ' Slots 325 and 323 get identical labels from the same resource id and col2.
                items(325) = panel.AddTitleLabel(StringTable.GetResourceString(924219), col2)
                items(323) = panel.AddTitleLabel(StringTable.GetResourceString(924219), col2)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(924252), "")
                ' The trailing arguments typeWidth, 0, width1 come to 60, 0, 23. The list box that
                ' follows uses listWidth, 0, width2, which is 120, 0, 93.
                items(300) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924430), StringTable.GetResourceString(924451) & s, typeWidth, 0, width1)
                panel.EndUpdate()
                s = panel.FormatList(StringTable.GetResourceString(924516), "")
                items(301) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(924603), StringTable.GetResourceString(924618) & s, listWidth, 0, width2)
                ' These two controls share rowTop (265) and differ in their last argument:
                ' comboLeft (140) for the combo, gap (3) for the variable-selection combo. Both
                ' are built after EndUpdate together with the list box, before the next
                ' BeginUpdate.
                items(303) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(924718), comboWidth, rowTop, comboLeft)
                items(304) = panel.BuildControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(924854), StringTable.GetResourceString(924877), catWidth, rowTop, gap)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(924952), "")
                ' Block based at 306 repeats the first block's calls and numbers. Only the
                ' help-text resource ids change; label ids 924603 and 924699 are shared.
                items(306) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(925130), StringTable.GetResourceString(925149) & s, typeWidth, 0, width1)
                panel.EndUpdate()
                s = panel.FormatList(StringTable.GetResourceString(925214), "")
                items(307) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(924603), StringTable.GetResourceString(925301) & s, listWidth, 0, width2)
                items(309) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(925382), comboWidth, rowTop, comboLeft)
                items(310) = panel.BuildControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(925518), StringTable.GetResourceString(925535), catWidth, rowTop, gap)
                panel.BeginUpdate()
                ' The third and fourth blocks, based at 312 and 318, repeat the same pattern under
                ' this group title, with their own pair of title labels.
                items(156) = panel.AddGroupTitle(StringTable.GetResourceString(925610))
                items(392) = panel.AddTitleLabel(StringTable.GetResourceString(924204), col1)
                panel.EndUpdate()
                items(324) = panel.AddTitleLabel(StringTable.GetResourceString(924219), col2)
                items(298) = panel.AddTitleLabel(StringTable.GetResourceString(924219), col2)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(925719), "")
                items(312) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924430), StringTable.GetResourceString(925897) & s, typeWidth, 0, width1)
                panel.EndUpdate()
                s = panel.FormatList(StringTable.GetResourceString(925960), "")
                items(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(924603), StringTable.GetResourceString(926047) & s, listWidth, 0, width2)
                items(315) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(926126), comboWidth, rowTop, comboLeft)
                items(316) = panel.BuildControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(924854), StringTable.GetResourceString(926260), catWidth, rowTop, gap)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(926333), "")
                items(318) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(925130), StringTable.GetResourceString(926511) & s, typeWidth, 0, width1)
                panel.EndUpdate()
                s = panel.FormatList(StringTable.GetResourceString(926574), "")
                items(319) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(924603), StringTable.GetResourceString(926661) & s, listWidth, 0, width2)
                items(321) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(926740), comboWidth, rowTop, comboLeft)
                items(322) = panel.BuildControl(_ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(925518), StringTable.GetResourceString(926874), catWidth, rowTop, gap)
                panel.BeginUpdate()
                ' Six group titles from the same resource id fill slots 327 through 332. Only the
                ' first is built before EndUpdate; the other five sit between EndUpdate and the
                ' following BeginUpdate.
                items(327) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                panel.EndUpdate()
                items(328) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                items(329) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                items(330) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                items(331) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                items(332) = panel.AddGroupTitle(StringTable.GetResourceString(926947))
                panel.BeginUpdate()
                s = ""

                ' col1 is reused from here on. panel.BaseTop + 80 is read once at this point, so
                ' every combo in the pairs below gets that same fixed number even if BaseTop
                ' changes while they are built.
                col1 = panel.BaseTop + 80
                s = panel.FormatList(StringTable.GetResourceString(926972), "")
                ' Eleven pairs follow, each a check box at slot k and a combo at slot k + 3
                ' (341/344 through 387/390). The check box is built before EndUpdate and its combo
                ' alone before the next BeginUpdate. Every check box passes 193 as the third
                ' argument, and 0 as the second except slot 347, which passes 1.
                items(341) = panel.AddCheckBox(StringTable.GetResourceString(927031), 0, 193, s)
                panel.EndUpdate()
                ' Every combo in these pairs uses label 924699 with comboWidth, col1 and
                ' comboLeft, so only its help-text resource id differs from pair to pair.
                items(344) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(927076), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(927208), "")
                items(347) = panel.AddCheckBox(StringTable.GetResourceString(927267), 1, 193, s)
                panel.EndUpdate()
                items(350) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(927312), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(927444), "")
                items(352) = panel.AddCheckBox(StringTable.GetResourceString(927503), 0, 193, s)
                panel.EndUpdate()
                items(355) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(927548), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(927680), "")
                items(357) = panel.AddCheckBox(StringTable.GetResourceString(927739), 0, 193, s)
                panel.EndUpdate()
                items(360) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(927784), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(927916), "")
                items(362) = panel.AddCheckBox(StringTable.GetResourceString(927975), 0, 193, s)
                panel.EndUpdate()
                items(365) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(928020), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(928152), "")
                items(367) = panel.AddCheckBox(StringTable.GetResourceString(928211), 0, 193, s)
                panel.EndUpdate()
                items(370) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(928256), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(928388), "")
                items(371) = panel.AddCheckBox(StringTable.GetResourceString(928415), 0, 193, s)
                panel.EndUpdate()
                items(374) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(928464), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(928598), "")
                items(375) = panel.AddCheckBox(StringTable.GetResourceString(928625), 0, 193, s)
                panel.EndUpdate()
                items(378) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(928674), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(928808), "")
                items(379) = panel.AddCheckBox(StringTable.GetResourceString(928835), 0, 193, s)
                panel.EndUpdate()
                items(382) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(928884), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(929018), "")
                items(383) = panel.AddCheckBox(StringTable.GetResourceString(929045), 0, 193, s)
                panel.EndUpdate()
                items(386) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(929094), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                s = panel.FormatList(StringTable.GetResourceString(929228), "")
                items(387) = panel.AddCheckBox(StringTable.GetResourceString(929239), 0, 193, s)
                panel.EndUpdate()
                items(390) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(924699), StringTable.GetResourceString(929292), comboWidth, col1, comboLeft)
                panel.BeginUpdate()
                ' SetWidth(110) is issued right before the combo in slot 7 and is the only
                ' SetWidth call here.
                items(40) = panel.AddGroupTitle(StringTable.GetResourceString(929428))
                panel.SetWidth(110)
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(929455), StringTable.GetResourceString(929474), 150)
                items(38) = panel.AddGroupTitle(StringTable.GetResourceString(929503))
                ' SetSize(203, 240) is issued before the multi-line text box in slot 118. The
                ' spacer and label that follow come after it with no size reset.
                panel.SetSize(203, 240)
                items(118) = panel.BuildControl(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(929542), StringTable.GetResourceString(929551))
                items(41) = panel.BuildVertSpacer(30)
                ' This label's top is panel.BaseTop + 7, read at call time like the other BaseTop
                ' offsets.
                items(217) = panel.AddLabel(StringTable.GetResourceString(929610), panel.BaseTop + 7)
                panel.AddPanel(117, 190, True)
                items(164) = panel.AddSectionTitle(StringTable.GetResourceString(929808))
                items(178) = panel.AddLabel(StringTable.GetResourceString(929825))
                items(166) = panel.AddSectionTitle(StringTable.GetResourceString(930003))
                items(245) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(930028), StringTable.GetResourceString(930045), 100)
                items(209) = panel.AddSectionTitle(StringTable.GetResourceString(930078))
                s = panel.FormatList(StringTable.GetResourceString(930143), "")
                items(159) = panel.AddCheckBox(StringTable.GetResourceString(930172), 1, 194, s)
                items(9) = panel.AddGroupTitle(StringTable.GetResourceString(930191))
                ' The StdDev tool button takes an extra 573 and is followed by an InputSpreadsheet
                ' button. Slots 169 and 168 repeat the same pair below.
                items(216) = panel.BuildToolButton(Enums._ToolButton.StdDev, 573)
                items(10) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(161) = panel.BuildControl(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(930260), StringTable.GetResourceString(930285))
                items(128) = panel.AddSectionTitle(StringTable.GetResourceString(930316))
                s = panel.FormatList(StringTable.GetResourceString(930371), "")
                items(222) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(930579), StringTable.GetResourceString(930596) & s, 210)
                items(290) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(930631), StringTable.GetResourceString(877458))
                items(160) = panel.AddGroupTitle(StringTable.GetResourceString(930666))
                items(169) = panel.BuildToolButton(Enums._ToolButton.StdDev, 573)
                items(168) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                s = panel.FormatList(StringTable.GetResourceString(930735), "")
                items(223) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(930774), StringTable.GetResourceString(930791) & s, 290)
                ' Here panel.BaseTop + 10 and panel.OffsetBase - 10 are the fourth and fifth
                ' arguments. In slot 292 the same two expressions come fifth and sixth, after a
                ' 120. Argument positions vary between BuildControl calls, so copy a call whose
                ' shape matches.
                items(224) = panel.BuildControl(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(930810), StringTable.GetResourceString(930831), panel.BaseTop + 10, panel.OffsetBase - 10)
                panel.EndUpdate()
                ' Slot 246 uses fixed numbers 190, 385, 32 and is built alone between EndUpdate
                ' and BeginUpdate.
                items(246) = panel.BuildControl(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(930850), StringTable.GetResourceString(171664), 190, 385, 32)
                panel.BeginUpdate()
                items(295) = panel.BuildControl(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(930871), StringTable.GetResourceString(930892), panel.BaseTop + 10, panel.OffsetBase - 10)
                items(211) = panel.AddGroupTitle(StringTable.GetResourceString(930909))
                s = panel.FormatList(StringTable.GetResourceString(931000), "")
                items(291) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931039), StringTable.GetResourceString(930791) & s)
                items(292) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(931056), StringTable.GetResourceString(883124), 120, panel.BaseTop + 10, panel.OffsetBase - 10)
                panel.EndUpdate()
                ' Slots 294 and 293 are built in that order between EndUpdate and BeginUpdate,
                ' with fixed numbers 65, 290, 66 and 90, 439, 65.
                items(294) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(931079), StringTable.GetResourceString(931102), 65, 290, 66)
                items(293) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(931121), StringTable.GetResourceString(931140), 90, 439, 65)
                panel.BeginUpdate()
                items(296) = panel.BuildControl(_ButtonType.Combo_VarSel_1_82, StringTable.GetResourceString(931157), StringTable.GetResourceString(931196), panel.BaseTop + 10, panel.OffsetBase - 10)
                items(212) = panel.AddGroupTitle(StringTable.GetResourceString(931211))
                items(215) = panel.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(297) = panel.BuildControl(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(931244), StringTable.GetResourceString(14878))
                panel.AddPanel(115, 270, True)
                items(184) = panel.AddSectionTitle(StringTable.GetResourceString(931253))
                items(20) = panel.AddGroupTitle(StringTable.GetResourceString(931288))
                s = panel.FormatList(StringTable.GetResourceString(931345), "")
                items(185) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931364), StringTable.GetResourceString(931381) & s)
                panel.EndUpdate()
                ' Slots 186 and 208 come from identical calls, with the same resource ids and 100,
                ' 450, 60. Each is built alone between EndUpdate and BeginUpdate after the list
                ' box it follows.
                items(186) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931410), StringTable.GetResourceString(931427), 100, 450, 60)
                panel.BeginUpdate()
                items(213) = panel.AddGroupTitle(StringTable.GetResourceString(931444))
                items(207) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931489), StringTable.GetResourceString(931512))
                panel.EndUpdate()
                items(208) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931410), StringTable.GetResourceString(931427), 100, 450, 60)
                panel.BeginUpdate()
                items(225) = panel.AddCheckBox(StringTable.GetResourceString(931539), 0, 2682)
                items(158) = panel.AddSectionTitle(StringTable.GetResourceString(931592))
                ' SetPrimaryBase(200) is issued before the two list boxes in slots 5 and 6 and is
                ' not called again.
                panel.SetPrimaryBase(200)
                items(5) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931625), StringTable.GetResourceString(931648))
                s = panel.FormatList(StringTable.GetResourceString(931681), "")
                items(6) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(931897), StringTable.GetResourceString(931916) & s)
                items(112) = panel.AddGroupTitle(StringTable.GetResourceString(931951))
                ' The same SetSize(160, 100) is issued again before the second combo group (slots
                ' 146 to 148). That group does not rely on what the first group's calls leave
                ' behind.
                panel.SetSize(160, 100)
                items(142) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932030), StringTable.GetResourceString(932049))
                items(144) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932094), StringTable.GetResourceString(932117))
                items(143) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932132), StringTable.GetResourceString(932153))
                items(145) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932198), StringTable.GetResourceString(932227))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932272), StringTable.GetResourceString(932299))
                ' Slots 153 and 152 share label id 932332 and differ only in their help text.
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932332), StringTable.GetResourceString(932357))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932332), StringTable.GetResourceString(932392))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932421), StringTable.GetResourceString(932442))
                items(117) = panel.AddGroupTitle(StringTable.GetResourceString(932467))
                panel.SetSize(160, 100)
                items(146) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932528), StringTable.GetResourceString(932553))
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932584), StringTable.GetResourceString(932605))
                items(149) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932628), StringTable.GetResourceString(932649))
                items(147) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932684), StringTable.GetResourceString(932709))
                items(148) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(932738), StringTable.GetResourceString(932767))
                panel.AddPanel(120, 60)
                items(67) = panel.AddSectionTitle(StringTable.GetResourceString(845779))
                items(68) = panel.AddLabel(StringTable.GetResourceString(932808))
                items(69) = panel.AddSectionTitle(StringTable.GetResourceString(159569))
                items(22) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(923290), StringTable.GetResourceString(932964), 100)
                items(8) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(932999), StringTable.GetResourceString(933016), 100)
                items(26) = panel.AddCheckBox(StringTable.GetResourceString(933037), 1, 1553)
                items(70) = panel.AddListHeader()
                ' The three list items pass identical numbers (5, 3361, 2331, 0, 0, 0). Screen
                ' 289's items pass 4 for the first and 5 for the second.
                items(45) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                items(66) = panel.AddListItem(StringTable.GetResourceString(933058), 5, 3361, 2331, 0, 0, 0)
                ' This last AddPanel uses 145 by 140. The size drops to 60 by 60 for the list
                ' option in slot 165 and is then set back to 145 by 140 before the closing
                ' section.
                panel.AddPanel(145, 140)
                items(18) = panel.AddSectionTitle(StringTable.GetResourceString(87639))
                items(31) = panel.AddLabel(StringTable.GetResourceString(933079))
                ' The plot button's top is BaseTop + 10. The EndUpdate and BeginUpdate right after
                ' it enclose no call.
                items(17) = panel.BuildPlotButton(panel.BaseTop + 10)
                panel.EndUpdate()
                panel.BeginUpdate()
                items(30) = panel.AddOptionHeader()
                panel.SetSize(60, 60)
                items(165) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                panel.SetSize(145, 140)
                items(19) = panel.AddSectionTitle(StringTable.GetResourceString(846438))
                ' Seven combos in slots 170 to 176 close the case. Slots 173 and 174 use help ids
                ' 841731 and 841709, the same ones screen 289 uses for its closing combos.
                items(170) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933231), StringTable.GetResourceString(933258))
                items(171) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933269), StringTable.GetResourceString(933310))
                items(172) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933335), StringTable.GetResourceString(900310))
                items(173) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933356), StringTable.GetResourceString(841731))
                items(174) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933385), StringTable.GetResourceString(841709))
                items(175) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933414), StringTable.GetResourceString(933433))
                items(176) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(933444), StringTable.GetResourceString(933471))
        End Select
    End Sub
End Module
