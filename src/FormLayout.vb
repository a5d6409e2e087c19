' Fills a data-entry form for one of the procedure numbers 12 to 16 by running a fixed script of
' PanelBuilder calls and storing each returned control in a numbered slot of the caller's layout
' array. The caller passes every argument ByRef and reads back the model string, the slot count
' and the resized array. Within a case the call order matters. Panels open with AddPanel, and some
' single calls sit between EndUpdate and BeginUpdate. ParseFieldValues sees only the slots filled
' before it, and SaveCursor and RestoreCursor split the last combo boxes into two runs. Slot
' indexes are fixed keys, not the order of assignment, and the same index can hold a different
' kind of control in different cases.
Imports Pass2023.Enums
Module FormLayout
    ''' <summary>
    ''' Each case sets model, sizes layout with ReDim, then builds controls top to bottom. ReDim
    ''' without Preserve discards whatever layout held before, so every slot a case does not assign
    ''' is Nothing afterwards. Callers must check for Nothing rather than assume that indexes 0 to
    ''' num_layouts are all filled. Index 0 is not assigned in any case.
    ''' </summary>
    Public Sub BuildControls(ByRef procedureNumber As Integer, ByRef model As String, ByRef num_layouts As Integer, ByRef layout() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Scratch strings used only by cases 14 and 15 to join several looked-up strings into one
        ' list text. Txt3 only ever holds a joined result and is overwritten each time it is
        ' rebuilt.
        Dim Txt1, Txt2, Txt3, Txt4, Txt5, Txt6 As String
        ' Only the values 12 to 16 have a branch and there is no Case Else. Any other number
        ' returns with model, num_layouts and layout exactly as the caller passed them, and no
        ' panel calls are made.
        Select Case procedureNumber
        Case 12
            ' All five cases set model from the same string-table entry.
            model = StringTable.GetResourceString(878039)
            ' 12 + 295 gives 307, so ReDim creates indexes 0 through 307. Slot 307 is the highest
            ' one this case writes, so a smaller sum would make that assignment throw
            ' IndexOutOfRangeException.
            num_layouts = 12 + 295
            ReDim layout(num_layouts)
            ' In each case only the first AddPanel call passes True as a third argument; the later
            ' AddPanel calls leave it out.
            panel.AddPanel(247, 270, True)
            ' Slot 1 holds the summary in every case. Its text comes from FormatList applied to a
            ' looked-up string, with an empty second argument.
            layout(1) = panel.BuildSummary(2, 1533, panel.FormatList(StringTable.GetResourceString(1021514), ""), 250)
            layout(304) = panel.AddHeading(StringTable.GetResourceString(1017482))
            ' This case fills slot 306 through BuildListButton, while cases 13 and 16 fill the
            ' same slot through BuildControl with _ButtonType.List_42.
            layout(306) = panel.BuildListButton(_ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 1532, 2948, StringTable.GetResourceString(1021557), 120)
            layout(292) = panel.AddHeading(StringTable.GetResourceString(1012526))
            ' Here the CL range goes to slot 3 and the GT0 range to slot 2. Case 13 stores its CL
            ' range in slot 2 instead, so code that reads a slot must know which procedure built
            ' the array.
            layout(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2952)
            layout(293) = panel.AddHeading(StringTable.GetResourceString(301357))
            layout(5) = panel.AddRangeInput(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
            layout(294) = panel.AddHeading(StringTable.GetResourceString(967014))
            layout(2) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1021578), StringTable.GetResourceString(21503), 519, 2949)
            ' EndUpdate here and BeginUpdate just after it wrap only the AddRangeInput for slot
            ' 307. Moving another control between them, or dropping either call, changes which
            ' controls are built in that state.
            panel.EndUpdate()
            layout(307) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1021655), StringTable.GetResourceString(21503), 519, 2950)
            panel.BeginUpdate()
            layout(305) = panel.AddHeading(StringTable.GetResourceString(819895))
            ' The StdDev tool button is stored in slot 8 and built just before the StdDevRange
            ' input it precedes, which goes to slot 6.
            layout(8) = panel.BuildToolButton(_ToolButton.StdDev)
            layout(6) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1018015), StringTable.GetResourceString(21503), 519, 2951)
            panel.AddPanel(185, 60)
            layout(296) = panel.AddHeading(StringTable.GetResourceString(845779))
            layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' The argument 112 is the same index that AddOptionControl fills just below. If the
            ' option control moves to another slot, this number must change with it. Cases 14 to
            ' 16 use 144 for both.
            layout(28) = panel.AddNumberedCheckBox(112)
            panel.EndUpdate()
            layout(112) = panel.AddOptionControl()
            panel.BeginUpdate()
            ' ParseFieldValues receives the array after the controls above are stored but before
            ' the check boxes and list items below exist, so it can only see earlier slots. Cases
            ' 12, 13 and 16 pass OneGroupNAlt; cases 14 and 15 pass TwoGroupNAlt.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, layout, panel)
            ' The check boxes are created in the order First, Third, Extra, Second, Last, which
            ' differs from their names. Only the Extra one changes slot between cases: 303 here
            ' and in case 16, 307 in case 13, 341 in case 14 and 342 in case 15.
            layout(162) = panel.AddFirstCheckBox()
            layout(90) = panel.AddThirdCheckBox()
            layout(303) = panel.AddExtraCheckBox()
            layout(47) = panel.AddSecondCheckBox()
            layout(300) = panel.AddLastCheckBox()
            panel.SetSize(275, 60)
            ' Every AddListItem call in this module passes the same trailing arguments 5, 3361,
            ' 2331, 0, 0, 0. Every AddListOption call passes the same values except 2332 in place
            ' of 2331, so the label string is the only part that varies.
            layout(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
            layout(22) = panel.AddListItem(StringTable.GetResourceString(1021732), 5, 3361, 2331, 0, 0, 0)
            layout(301) = panel.AddHeading(StringTable.GetResourceString(846160))
            layout(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' AddSmallButtons is handed the layout array and the panel. It runs after the text box
            ' in slot 13 and before the next AddPanel. Cases 14 and 15 call AddPlainButtons with
            ' PassSectionKind.Code1 at this same point.
            PanelBuilder.AddSmallButtons(1536, layout, panel, 170)
            panel.AddPanel(170, 180)
            layout(18) = panel.AddDivider()
            panel.SetSize(120, 60)
            layout(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
            layout(19) = panel.AddHeading(StringTable.GetResourceString(846438))
            ' SaveCursor and RestoreCursor bracket the first three combo boxes (slots 150, 153,
            ' 152). The other two are built only after RestoreCursor and SetPosition. Which group
            ' a new combo box joins therefore depends on which side of RestoreCursor it is added.
            panel.SaveCursor()
            panel.SetSize(115, 140)
            layout(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021819), StringTable.GetResourceString(1012729))
            layout(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
            layout(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
            panel.RestoreCursor()
            panel.SetPosition(305, 165, 140)
            layout(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021862), StringTable.GetResourceString(1021903))
            layout(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018608), StringTable.GetResourceString(1018015))
        ' This case follows the case 12 script with fewer controls. It has no StdDev heading, tool
        ' button or StdDevRange input, a single RE range sits in slot 3, and there are four combo
        ' boxes instead of five.
        Case 13
            model = StringTable.GetResourceString(878039)
            ' Same sum as case 12, so indexes run 0 to 307. Here slot 307 receives the Extra check
            ' box, because this case builds no range input at 307.
            num_layouts = 12 + 295
            ReDim layout(num_layouts)
            panel.AddPanel(185, 270, True)
            layout(1) = panel.BuildSummary(2, 1537, panel.FormatList(StringTable.GetResourceString(1021958), ""), 150)
            layout(304) = panel.AddHeading(StringTable.GetResourceString(1017482))
            layout(306) = panel.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1021993), StringTable.GetResourceString(1017568), 120)
            layout(292) = panel.AddHeading(StringTable.GetResourceString(1012526))
            ' The CL range lands in slot 2 here, not slot 3 as in case 12.
            layout(2) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2936)
            layout(293) = panel.AddHeading(StringTable.GetResourceString(301357))
            layout(5) = panel.AddRangeInput(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(1022016), 309, 1027)
            layout(294) = panel.AddHeading(StringTable.GetResourceString(967014))
            layout(3) = panel.AddRangeInput(_RangeType.RE, StringTable.GetResourceString(1022043), StringTable.GetResourceString(89529), 1541, 2938)
            panel.AddPanel(185, 60)
            layout(296) = panel.AddHeading(StringTable.GetResourceString(845779))
            layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' As in case 12, 112 matches the slot that AddOptionControl fills next.
            layout(28) = panel.AddNumberedCheckBox(112)
            panel.EndUpdate()
            layout(112) = panel.AddOptionControl()
            panel.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, layout, panel)
            layout(162) = panel.AddFirstCheckBox()
            layout(90) = panel.AddThirdCheckBox()
            layout(307) = panel.AddExtraCheckBox()
            layout(47) = panel.AddSecondCheckBox()
            layout(300) = panel.AddLastCheckBox()
            panel.SetSize(125, 60)
            layout(20) = panel.AddListItem(StringTable.GetResourceString(1022074), 5, 3361, 2331, 0, 0, 0)
            layout(22) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
            layout(301) = panel.AddHeading(StringTable.GetResourceString(846160))
            layout(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' The button helper gets a different first number and width than in case 12 but is
            ' called at the same point in the sequence.
            PanelBuilder.AddSmallButtons(1538, layout, panel, 150)
            panel.AddPanel(170, 150)
            layout(18) = panel.AddDivider()
            panel.SetSize(110, 60)
            layout(21) = panel.AddListOption(StringTable.GetResourceString(1022074), 5, 3361, 2332, 0, 0, 0)
            layout(19) = panel.AddHeading(StringTable.GetResourceString(846438))
            ' Only slots 150 and 153 are built inside the saved-cursor run here. Slots 152 and 151
            ' follow SetPosition.
            panel.SaveCursor()
            panel.SetSize(115, 140)
            layout(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022107), StringTable.GetResourceString(1012729))
            layout(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
            panel.RestoreCursor()
            panel.SetPosition(325, 115, 140)
            layout(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022150), StringTable.GetResourceString(1022043))
            layout(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
        ' Cases 14 and 15 build two ListBox2 blocks, each followed by NGroup, Ratio_Alloc and
        ' Percent range inputs. They use slot 144 for the option control because slot 112 holds an
        ' SD_V1 range here.
        Case 14
            model = StringTable.GetResourceString(878039)
            ' 342 is given directly. ReDim yields indexes 0 to 342, and slot 342 is the last list
            ' item filled below, so this is the smallest size that fits.
            num_layouts = 342
            ReDim layout(num_layouts)

            panel.AddPanel(255, 270, True)
            Txt1 = StringTable.GetResourceString(1020974)
            Txt2 = StringTable.GetResourceString(240032)
            ' Joins two table strings with the entry-39637 string between them. Pieces A and B
            ' give A + that string + B, and the result becomes the first argument to FormatList
            ' for the summary.
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2
            layout(1) = panel.BuildSummary(1, 2085, panel.FormatList(Txt3, ""), 270)
            layout(302) = panel.AddHeading(StringTable.GetResourceString(1017482))
            layout(7) = panel.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1022179), StringTable.GetResourceString(1022202), 140)
            layout(292) = panel.AddHeading(StringTable.GetResourceString(1012526))
            layout(8) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2964)
            layout(293) = panel.AddHeading(StringTable.GetResourceString(301357))
            Txt1 = StringTable.GetResourceString(919854)
            Txt2 = StringTable.GetResourceString(933600)
            Txt4 = StringTable.GetResourceString(933635)
            Txt5 = StringTable.GetResourceString(933672)
            ' Four pieces joined the same way: A, B, C, D become A s B s C s D, where s is the
            ' entry-39637 string, used three times.
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2 + StringTable.GetResourceString(39637) + Txt4 + StringTable.GetResourceString(39637) + Txt5
            ' The help text is the entry-841932 string followed directly by Txt3, with nothing
            ' inserted between them.
            layout(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + Txt3, 325)
            ' Slots 317 and 117 here are called with exactly the same arguments as slots 320 and
            ' 321 in the second block. Slot 118 differs from 322 only in its last argument (3283
            ' versus 3285), and 330 from 328 only in 3289 versus 3287.
            layout(6) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
            layout(317) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            layout(117) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            layout(118) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
            ' The N_GE3 input exists only in this first block. The second block has no
            ' counterpart.
            layout(329) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
            layout(330) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
            Txt1 = StringTable.GetResourceString(920022)
            Txt2 = StringTable.GetResourceString(920061)
            Txt4 = StringTable.GetResourceString(920090)
            Txt5 = StringTable.GetResourceString(920119)
            Txt6 = StringTable.GetResourceString(920148)
            ' Five pieces joined with four copies of the entry-39637 string. Txt3 is overwritten,
            ' so the first block's list text is no longer available.
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2 + StringTable.GetResourceString(39637) + Txt4 + StringTable.GetResourceString(39637) + Txt5 + StringTable.GetResourceString(39637) + Txt6
            layout(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + Txt3, 325)
            layout(320) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            layout(321) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            layout(322) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
            layout(328) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
            layout(294) = panel.AddHeading(StringTable.GetResourceString(967014))
            layout(9) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1021578), StringTable.GetResourceString(21503), 519, 2965)
            ' As in case 12, only the slot 307 range input is built between EndUpdate and
            ' BeginUpdate.
            panel.EndUpdate()
            layout(307) = panel.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(1022253), StringTable.GetResourceString(21503), 519, 2966)
            panel.BeginUpdate()
            layout(305) = panel.AddHeading(StringTable.GetResourceString(1022336))
            layout(4) = panel.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1022409), StringTable.GetResourceString(21503), 308, 2967)
            ' This SD_V1 range occupies slot 112, which is why the numbered check box and option
            ' control below use 144 instead. Reusing 112 would overwrite this input.
            layout(112) = panel.AddRangeInput(_RangeType.SD_V1, StringTable.GetResourceString(1022454), StringTable.GetResourceString(317425), 1558, 2968)
            panel.AddPanel(185, 60)
            layout(296) = panel.AddHeading(StringTable.GetResourceString(845779))
            layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' 144 matches the slot AddOptionControl fills below. Both must change together.
            layout(28) = panel.AddNumberedCheckBox(144)
            panel.EndUpdate()
            layout(144) = panel.AddOptionControl()
            panel.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, layout, panel)
            layout(161) = panel.AddFirstCheckBox()
            layout(90) = panel.AddThirdCheckBox()
            ' The Extra check box goes to slot 341 here. Case 15 uses 342 for it instead.
            layout(341) = panel.AddExtraCheckBox()
            layout(47) = panel.AddSecondCheckBox()
            layout(300) = panel.AddLastCheckBox()
            ' Six list items follow in this case, against two in cases 12, 13 and 16 and four in
            ' case 15.
            panel.SetSize(185, 60)
            layout(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
            layout(22) = panel.AddListItem(StringTable.GetResourceString(1022499), 5, 3361, 2331, 0, 0, 0)
            layout(145) = panel.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
            layout(46) = panel.AddListItem(StringTable.GetResourceString(1022542), 5, 3361, 2331, 0, 0, 0)
            layout(342) = panel.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
            layout(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            layout(301) = panel.AddHeading(StringTable.GetResourceString(846160))
            layout(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' AddPlainButtons replaces AddSmallButtons for the two-group cases and also receives
            ' PassSectionKind.Code1.
            PanelBuilder.AddPlainButtons(1554, layout, panel, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
            ' Unlike cases 12, 13 and 16, no SetSize follows this AddPanel before the divider and
            ' list options are added.
            panel.AddPanel(130, 60)
            layout(18) = panel.AddDivider()
            layout(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
            layout(310) = panel.AddListOption(StringTable.GetResourceString(933058), 5, 3361, 2332, 0, 0, 0)
            layout(311) = panel.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
            layout(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            layout(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            layout(19) = panel.AddHeading(StringTable.GetResourceString(846438))
            ' Five combo boxes are built inside the saved-cursor run at SetSize(70, 140). The last
            ' four follow SetPosition.
            panel.SaveCursor()
            panel.SetSize(70, 140)
            layout(336) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            layout(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
            layout(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
            layout(337) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            layout(338) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
            panel.RestoreCursor()
            panel.SetPosition(290, 170, 140)
            layout(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022603), StringTable.GetResourceString(1022628))
            layout(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022661), StringTable.GetResourceString(1022686))
            layout(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
            layout(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022719), StringTable.GetResourceString(1021903))
        ' Case 15 repeats the case 14 blocks. It puts the CL range in slot 9 and an RE range in
        ' slot 8, the reverse of case 14's CL in 8 and GT0 in 9. It has no GT0, StdDevRange or
        ' SD_V1 inputs, so slots 4, 112, 305 and 307 stay Nothing.
        Case 15
            model = StringTable.GetResourceString(878039)
            ' The highest slot written is 342, the Extra check box, so ReDim to 342 is the
            ' smallest size that fits.
            num_layouts = 342
            ReDim layout(num_layouts)

            panel.AddPanel(190, 270, True)
            Txt1 = StringTable.GetResourceString(954997)
            Txt2 = StringTable.GetResourceString(240032)
            Txt4 = StringTable.GetResourceString(1022760)
            ' Three pieces joined with two copies of the entry-39637 string.
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2 + StringTable.GetResourceString(39637) + Txt4
            layout(1) = panel.BuildSummary(1, 2086, panel.FormatList(Txt3, ""), 150)
            layout(302) = panel.AddHeading(StringTable.GetResourceString(1017482))
            layout(7) = panel.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1022179), StringTable.GetResourceString(1017568), 140)
            layout(292) = panel.AddHeading(StringTable.GetResourceString(1012526))
            layout(9) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2970)
            layout(293) = panel.AddHeading(StringTable.GetResourceString(301357))
            Txt1 = StringTable.GetResourceString(919854)
            Txt2 = StringTable.GetResourceString(933600)
            Txt4 = StringTable.GetResourceString(933635)
            Txt5 = StringTable.GetResourceString(933672)
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2 + StringTable.GetResourceString(39637) + Txt4 + StringTable.GetResourceString(39637) + Txt5
            layout(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + Txt3, 325)
            layout(6) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
            layout(317) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            layout(117) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            layout(118) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
            layout(329) = panel.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
            layout(330) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
            Txt1 = StringTable.GetResourceString(920022)
            Txt2 = StringTable.GetResourceString(920061)
            Txt4 = StringTable.GetResourceString(920090)
            Txt5 = StringTable.GetResourceString(920119)
            Txt6 = StringTable.GetResourceString(920148)
            Txt3 = Txt1 + StringTable.GetResourceString(39637) + Txt2 + StringTable.GetResourceString(39637) + Txt4 + StringTable.GetResourceString(39637) + Txt5 + StringTable.GetResourceString(39637) + Txt6
            layout(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + Txt3, 325)
            layout(320) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            layout(321) = panel.AddRangeInput(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            layout(322) = panel.AddRangeInput(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
            layout(328) = panel.AddRangeInput(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
            layout(294) = panel.AddHeading(StringTable.GetResourceString(967014))
            layout(8) = panel.AddRangeInput(_RangeType.RE, StringTable.GetResourceString(1022043), StringTable.GetResourceString(89529), 1541, 2969)
            panel.AddPanel(185, 60)
            layout(296) = panel.AddHeading(StringTable.GetResourceString(845779))
            layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' 144 is kept here even though slot 112 is unused in this case, so the numbered box
            ' and the option control still agree.
            layout(28) = panel.AddNumberedCheckBox(144)
            panel.EndUpdate()
            layout(144) = panel.AddOptionControl()
            panel.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, layout, panel)
            layout(161) = panel.AddFirstCheckBox()
            layout(90) = panel.AddThirdCheckBox()
            ' The Extra check box takes slot 342. Slot 341 is left Nothing in this case.
            layout(342) = panel.AddExtraCheckBox()
            layout(47) = panel.AddSecondCheckBox()
            layout(300) = panel.AddLastCheckBox()
            panel.SetSize(125, 60)
            layout(20) = panel.AddListItem(StringTable.GetResourceString(1022074), 5, 3361, 2331, 0, 0, 0)
            layout(145) = panel.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
            layout(46) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
            layout(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            layout(301) = panel.AddHeading(StringTable.GetResourceString(846160))
            layout(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' Same button helper and kind as case 14, with different first and width arguments.
            PanelBuilder.AddPlainButtons(1560, layout, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
            panel.AddPanel(130, 60)
            layout(18) = panel.AddDivider()
            layout(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
            layout(310) = panel.AddListOption(StringTable.GetResourceString(1022074), 5, 3361, 2332, 0, 0, 0)
            layout(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            layout(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            layout(19) = panel.AddHeading(StringTable.GetResourceString(846438))
            panel.SaveCursor()
            ' Four combo boxes go in the saved-cursor run. The last three, starting with slot 338,
            ' are placed after SetPosition.
            panel.SetSize(40, 140)
            layout(336) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            layout(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
            layout(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
            layout(337) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            panel.RestoreCursor()
            panel.SetPosition(270, 120, 140)
            layout(338) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
            layout(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022150), StringTable.GetResourceString(1022043))
            layout(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
        ' 12 + 295 + 2 is 309, two more than case 12, because this case also writes slots 308 and
        ' 309 for an extra heading and ListBox2 at the top. ReDim yields indexes 0 to 309.
        Case 16
            model = StringTable.GetResourceString(878039)
            num_layouts = 12 + 295 + 2
            ReDim layout(num_layouts)
            panel.AddPanel(248, 270, True)
            layout(1) = panel.BuildSummary(2, 1561, panel.FormatList(StringTable.GetResourceString(1021514), ""), 250)
            layout(308) = panel.AddHeading(StringTable.GetResourceString(1022779))
            layout(309) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(1022832), StringTable.GetResourceString(1022855))
            layout(304) = panel.AddHeading(StringTable.GetResourceString(1017482))
            layout(306) = panel.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1022179), StringTable.GetResourceString(1022912), 140)
            layout(292) = panel.AddHeading(StringTable.GetResourceString(1012526))
            layout(3) = panel.AddRangeInput(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2971)
            layout(293) = panel.AddHeading(StringTable.GetResourceString(301357))
            layout(5) = panel.AddRangeInput(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
            layout(294) = panel.AddHeading(StringTable.GetResourceString(967014))
            ' Slots 2 and 307 use Prop01 ranges here where case 12 had GT0. Slot 6 below holds a
            ' Prop_GE0_LE1 range where case 12 had StdDevRange.
            layout(2) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1021578), StringTable.GetResourceString(89529), 1562, 2972)
            ' The same single-call EndUpdate and BeginUpdate bracket around slot 307 as in cases
            ' 12 and 14.
            panel.EndUpdate()
            layout(307) = panel.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(1022963), StringTable.GetResourceString(841744), 1562, 2973)
            panel.BeginUpdate()
            layout(305) = panel.AddHeading(StringTable.GetResourceString(1012407))
            layout(6) = panel.AddRangeInput(_RangeType.Prop_GE0_LE1, StringTable.GetResourceString(900141), StringTable.GetResourceString(89543), 1563, 2974)
            panel.AddPanel(185, 60)
            layout(296) = panel.AddHeading(StringTable.GetResourceString(845779))
            layout(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' 144 is used although slot 112 is not assigned in this case. The number only has to
            ' match the option control's slot just below.
            layout(28) = panel.AddNumberedCheckBox(144)
            panel.EndUpdate()
            layout(144) = panel.AddOptionControl()
            panel.BeginUpdate()
            ' Passes OneGroupNAlt like cases 12 and 13, after the option control in slot 144
            ' exists.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, layout, panel)
            layout(162) = panel.AddFirstCheckBox()
            layout(90) = panel.AddThirdCheckBox()
            layout(303) = panel.AddExtraCheckBox()
            layout(47) = panel.AddSecondCheckBox()
            layout(300) = panel.AddLastCheckBox()
            panel.SetSize(220, 60)
            layout(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
            layout(22) = panel.AddListItem(StringTable.GetResourceString(1023038), 5, 3361, 2331, 0, 0, 0)
            layout(301) = panel.AddHeading(StringTable.GetResourceString(846160))
            layout(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' Called at the same point as in case 12, with this case's own first number.
            PanelBuilder.AddSmallButtons(1564, layout, panel, 170)
            panel.AddPanel(170, 170)
            layout(18) = panel.AddDivider()
            panel.SetSize(125, 60)
            layout(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
            layout(19) = panel.AddHeading(StringTable.GetResourceString(846438))
            ' As in case 12, slots 150, 153 and 152 form the saved-cursor run. Slots 151 and 154
            ' come after SetPosition.
            panel.SaveCursor()
            panel.SetSize(115, 145)
            layout(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012670), StringTable.GetResourceString(1012729))
            layout(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
            layout(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
            panel.RestoreCursor()
            panel.SetPosition(310, 165, 140)
            layout(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023109), StringTable.GetResourceString(1021903))
            ' Slot 154's combo box is labelled with the same entry 900141 string that labels the
            ' Prop_GE0_LE1 input in slot 6.
            layout(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012889), StringTable.GetResourceString(900141))

        End Select
    End Sub

End Module
