' Fills in one page description chosen by the integer code a, which selects one of four fixed
' layouts (codes 18 through 21). Each layout sets the caller's title string b from StringTable,
' sets d to the top index of the slot array and reallocates e with that bound. It then makes a
' long, ordered run of builder calls on the shared context f, storing each returned string in a
' numbered slot of e. Every call goes to the same f in sequence, so the order of the lines is the
' order in which f receives them, including the SaveCursor/RestoreCursor and EndUpdate/BeginUpdate
' pairs. The module keeps no state of its own; everything it touches is in f or in the caller's
' variables.
Imports Pass2023.Enums

Module PageLayoutBuilder

    ''' <summary>
    ''' a is only read, while b, d and e are replaced for any handled code, and the caller sees the
    ''' new values because they are ByRef. For a code outside 18 to 21 no branch runs, so b, d, e
    ''' and f come back exactly as passed in, and callers must not assume e was resized. f is ByRef
    ''' as well, so the builder calls act on the caller's own variable.
    ''' </summary>
    Public Sub BuildPage(ByRef a As Integer, ByRef b As String, ByRef d As Integer, ByRef e() As String, ByRef f As PanelBuilder.PanelContext)

        ' Slot numbers do not keep one meaning across cases. e(307) holds a Prop01 range control
        ' in 18 and 21, a GT0 range control in 19 and the extra option in 20. e(304) is a header
        ' in 19 and 20 but a sub-header in 18 and 21, so any reader of e has to know which code
        ' built it.
        Select Case a
            Case 18
                ' All four cases set the same title resource; they differ only in d and in what
                ' they send to f and store in e.
                b = StringTable.GetResourceString(878039)
                d = 313
                ' ReDim without Preserve throws away whatever e held and makes d+1 empty slots,
                ' indices 0 through d. With d = 313 that is 314 slots, and the highest index
                ' written below, e(313), is exactly d. Slots that no line assigns, including e(0),
                ' stay Nothing.
                ReDim e(d)
                ' The first panel is opened before any slot is filled. Its first argument is the
                ' only one that differs among the four codes (273, 275, 185, 303); 270 and True
                ' are the same in each.
                f.AddPanel(273, 270, True)
                ' The summary receives a list built by f.FormatList from a resource string and an
                ' empty second argument. The trailing number differs per case: 250 here, 290 in 19
                ' and 21, and 150 in 20.
                e(1) = f.BuildSummary(2, 1542, f.FormatList(StringTable.GetResourceString(1023150), ""), 250)
                e(302) = f.AddHeader(StringTable.GetResourceString(1017482))
                e(312) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1023216), 120)
                e(292) = f.AddHeader(StringTable.GetResourceString(1017618))
                e(3) = f.BuildRangeControl(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2952)
                e(307) = f.BuildRangeControl(_RangeType.Prop01, StringTable.GetResourceString(1017726), StringTable.GetResourceString(867427), 518, 2941)
                e(293) = f.AddHeader(StringTable.GetResourceString(301357))
                e(5) = f.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                e(294) = f.AddHeader(StringTable.GetResourceString(967014))
                e(2) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1021578), StringTable.GetResourceString(21503), 519, 2949)
                ' EndUpdate and BeginUpdate here wrap exactly one builder call, the second
                ' StdDevRange control in e(313). The same bracket appears around the linked check
                ' box below, so moving a line into or out of such a pair changes which calls fall
                ' between them.
                f.EndUpdate()
                e(313) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1021655), StringTable.GetResourceString(21503), 519, 2950)
                f.BeginUpdate()
                e(305) = f.AddHeader(StringTable.GetResourceString(819895))
                e(8) = f.BuildToolButton(_ToolButton.StdDev)
                e(306) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1017834), StringTable.GetResourceString(1017857))
                ' SaveCursor opens a pair that RestoreCursor closes three lines later. The
                ' sub-header e(311) and range control e(310) sit between them, and the next
                ' sub-header e(304) is built after the restore. Keep the pair balanced when
                ' editing.
                f.SaveCursor()
                e(311) = f.AddSubHeader(StringTable.GetResourceString(1017956))
                e(310) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1018015), StringTable.GetResourceString(21503), 519, 2914)
                f.RestoreCursor()
                e(304) = f.AddSubHeader(StringTable.GetResourceString(1018062))
                e(6) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1018141), StringTable.GetResourceString(21503), 519, 2916)
                e(308) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018222), StringTable.GetResourceString(1018247), 130)
                ' A second AddPanel, with no third argument, starts the next group. From here to
                ' AddSmallButtons the sequence matches the other cases apart from sizes and
                ' labels.
                f.AddPanel(185, 60)
                e(296) = f.AddHeader(StringTable.GetResourceString(845779))
                e(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                e(28) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                e(112) = f.AddLinkedCheckBox()
                f.BeginUpdate()
                ' All four cases pass the same procedure type, together with e as filled so far
                ' and f. The call comes after e(112) and before e(162), so any calls it makes on f
                ' fall between those two.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                e(303) = f.AddExtraOption()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddCountOption()
                ' SetSize sits between AddCountOption and the first list item in cases 18, 20 and
                ' 21, with widths of 275, 125 and 225; case 19 has no call here.
                f.SetSize(275, 60)
                ' e(20) and e(22) use identical trailing arguments (5, 3361, 2331, 0, 0, 0) and
                ' differ only in label. The later e(21) on the report panel passes 2332 in that
                ' position instead.
                e(20) = f.AddListItem(StringTable.GetResourceString(1018310), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1021732), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddHeader(StringTable.GetResourceString(846160))
                e(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons gets its own number (1543 here; 1545, 1538 and 1552 in the other
                ' cases), the array and f, plus 180. The AddPanel right after uses the same 180 as
                ' its second argument, and every case keeps these two values equal (150 in the
                ' others).
                PanelBuilder.AddSmallButtons(1543, e, f, 180)
                f.AddPanel(170, 180)
                e(18) = f.AddReportOptions()
                f.SetSize(220, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1018310), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddHeader(StringTable.GetResourceString(846438))
                ' The second SaveCursor/RestoreCursor pair encloses SetSize(115, 140) and the
                ' first column of combo boxes. After the restore, SetPosition comes before the
                ' remaining combo boxes.
                f.SaveCursor()
                f.SetSize(115, 140)
                e(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021819), StringTable.GetResourceString(1012729))
                e(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                e(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                f.RestoreCursor()
                ' Only SetPosition's first two arguments vary between cases: 315,150 here, then
                ' 305,165, then 325,115 and 325,140. The last is 140 in every case, the same value
                ' given as SetSize's second argument before the restore.
                f.SetPosition(315, 150, 140)
                e(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1021862), StringTable.GetResourceString(1018571))
                e(154) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018608), StringTable.GetResourceString(1018015))
                e(309) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018631), StringTable.GetResourceString(1017726))
            ' Code 19 follows the layout of 18 but with 307 as the top slot index, no saved-cursor
            ' sub-header block in the first panel, GT0 ranges for e(2) and e(307), and no e(308)
            ' or e(309).
            Case 19
                b = StringTable.GetResourceString(878039)
                ' d = 307 gives 308 slots. e(307) on the EndUpdate-bracketed line is the top index
                ' used, so lowering d would make that assignment throw IndexOutOfRangeException.
                d = 307
                ReDim e(d)
                f.AddPanel(275, 270, True)
                e(1) = f.BuildSummary(2, 1544, f.FormatList(StringTable.GetResourceString(1021514), ""), 290)
                e(304) = f.AddHeader(StringTable.GetResourceString(1017482))
                e(306) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1022912), 120)
                e(292) = f.AddHeader(StringTable.GetResourceString(1012526))
                e(3) = f.BuildRangeControl(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2942)
                e(293) = f.AddHeader(StringTable.GetResourceString(301357))
                e(5) = f.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                e(294) = f.AddHeader(StringTable.GetResourceString(967014))
                e(2) = f.BuildRangeControl(_RangeType.GT0, StringTable.GetResourceString(1021578), StringTable.GetResourceString(21503), 519, 2953)
                f.EndUpdate()
                e(307) = f.BuildRangeControl(_RangeType.GT0, StringTable.GetResourceString(1023267), StringTable.GetResourceString(21503), 519, 2954)
                f.BeginUpdate()
                e(305) = f.AddHeader(StringTable.GetResourceString(1023356))
                e(8) = f.BuildToolButton(_ToolButton.StdDev)
                e(6) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1023373), StringTable.GetResourceString(21503), 519, 2955)
                f.AddPanel(210, 60)
                e(296) = f.AddHeader(StringTable.GetResourceString(845779))
                e(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                e(28) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                e(112) = f.AddLinkedCheckBox()
                f.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                e(303) = f.AddExtraOption()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddCountOption()
                e(20) = f.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1023392), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddHeader(StringTable.GetResourceString(846160))
                e(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(1545, e, f, 150)
                f.AddPanel(170, 150)
                e(18) = f.AddReportOptions()
                f.SetSize(120, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddHeader(StringTable.GetResourceString(846438))
                f.SaveCursor()
                f.SetSize(115, 140)
                e(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023459), StringTable.GetResourceString(1012729))
                e(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                e(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                f.RestoreCursor()
                f.SetPosition(305, 165, 140)
                e(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023514), StringTable.GetResourceString(1021903))
                e(154) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023555), StringTable.GetResourceString(1023373))
            ' Code 20 is the smallest layout: one range block each for CL, count and RE, no StdDev
            ' tool button, and only four combo boxes at the end.
            Case 20
                b = StringTable.GetResourceString(878039)
                d = 307
                ReDim e(d)
                f.AddPanel(185, 270, True)
                e(1) = f.BuildSummary(2, 1537, f.FormatList(StringTable.GetResourceString(1021958), ""), 150)
                e(304) = f.AddHeader(StringTable.GetResourceString(1017482))
                e(306) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1021993), StringTable.GetResourceString(1017568), 120)
                e(292) = f.AddHeader(StringTable.GetResourceString(1012526))
                ' Here CL is stored in e(2) and the RE range in e(3), the reverse of the other
                ' cases, where e(3) holds CL.
                e(2) = f.BuildRangeControl(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2957)
                e(293) = f.AddHeader(StringTable.GetResourceString(301357))
                e(5) = f.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(1022016), 309, 1027)
                e(294) = f.AddHeader(StringTable.GetResourceString(967014))
                ' The RE range passes 1541 where the other range controls in this method pass 518,
                ' 519 or 309.
                e(3) = f.BuildRangeControl(_RangeType.RE, StringTable.GetResourceString(1022043), StringTable.GetResourceString(89529), 1541, 2958)
                f.AddPanel(185, 60)
                e(296) = f.AddHeader(StringTable.GetResourceString(845779))
                e(11) = f.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                e(28) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                e(112) = f.AddLinkedCheckBox()
                f.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                ' The extra option goes to e(307), the top slot for d = 307, whereas cases 18, 19
                ' and 21 put it in e(303).
                e(307) = f.AddExtraOption()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddCountOption()
                f.SetSize(125, 60)
                e(20) = f.AddListItem(StringTable.GetResourceString(1022074), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddHeader(StringTable.GetResourceString(846160))
                e(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(1538, e, f, 150)
                f.AddPanel(170, 150)
                e(18) = f.AddReportOptions()
                f.SetSize(105, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1022074), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddHeader(StringTable.GetResourceString(846438))
                f.SaveCursor()
                f.SetSize(115, 140)
                e(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023592), StringTable.GetResourceString(1012729))
                e(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                f.RestoreCursor()
                f.SetPosition(325, 115, 140)
                e(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1022150), StringTable.GetResourceString(1022043))
                e(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
            ' Code 21 follows 18 almost slot for slot and also sizes e to 313. It differs in using
            ' GT0 ranges for e(2) and e(313) instead of StdDevRange, and in building no e(11)
            ' check box.
            Case 21
                b = StringTable.GetResourceString(878039)
                d = 313
                ReDim e(d)
                f.AddPanel(303, 270, True)
                e(1) = f.BuildSummary(2, 1550, f.FormatList(StringTable.GetResourceString(1023150), ""), 290)
                e(302) = f.AddHeader(StringTable.GetResourceString(1017482))
                e(312) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1023193), StringTable.GetResourceString(1023216), 120)
                e(292) = f.AddHeader(StringTable.GetResourceString(1017618))
                e(3) = f.BuildRangeControl(_RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2942)
                e(307) = f.BuildRangeControl(_RangeType.Prop01, StringTable.GetResourceString(1017726), StringTable.GetResourceString(867427), 518, 2959)
                e(293) = f.AddHeader(StringTable.GetResourceString(301357))
                e(5) = f.BuildRangeControl(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                e(294) = f.AddHeader(StringTable.GetResourceString(967014))
                e(2) = f.BuildRangeControl(_RangeType.GT0, StringTable.GetResourceString(1021578), StringTable.GetResourceString(21503), 519, 2953)
                f.EndUpdate()
                e(313) = f.BuildRangeControl(_RangeType.GT0, StringTable.GetResourceString(1023267), StringTable.GetResourceString(21503), 519, 2954)
                f.BeginUpdate()
                e(305) = f.AddHeader(StringTable.GetResourceString(1023356))
                e(8) = f.BuildToolButton(_ToolButton.StdDev)
                e(306) = f.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(1023647), StringTable.GetResourceString(1023670))
                f.SaveCursor()
                e(311) = f.AddSubHeader(StringTable.GetResourceString(1023749))
                e(310) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1023788), StringTable.GetResourceString(21503), 519, 2961)
                f.RestoreCursor()
                e(304) = f.AddSubHeader(StringTable.GetResourceString(1023815))
                e(6) = f.BuildRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1023878), StringTable.GetResourceString(21503), 519, 2962)
                e(308) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023971), StringTable.GetResourceString(1018247), 110)
                f.AddPanel(185, 60)
                e(296) = f.AddHeader(StringTable.GetResourceString(845779))
                ' Unlike the other three cases, no AddCheckBox call comes before this, so e(11)
                ' stays Nothing for code 21.
                e(28) = f.AddNumberedCheckBox(112)
                f.EndUpdate()
                e(112) = f.AddLinkedCheckBox()
                f.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, e, f)
                e(162) = f.AddFirstCheckBox()
                e(90) = f.AddThirdCheckBox()
                e(303) = f.AddExtraOption()
                e(47) = f.AddSecondCheckBox()
                e(300) = f.AddCountOption()
                f.SetSize(225, 60)
                e(20) = f.AddListItem(StringTable.GetResourceString(1018310), 5, 3361, 2331, 0, 0, 0)
                e(22) = f.AddListItem(StringTable.GetResourceString(1023392), 5, 3361, 2331, 0, 0, 0)
                e(301) = f.AddHeader(StringTable.GetResourceString(846160))
                e(13) = f.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' As in the other cases, the number given here matches the second AddPanel
                ' argument on the next line (150).
                PanelBuilder.AddSmallButtons(1552, e, f, 150)
                f.AddPanel(170, 150)
                e(18) = f.AddReportOptions()
                f.SetSize(225, 60)
                e(21) = f.AddListOption(StringTable.GetResourceString(1018310), 5, 3361, 2332, 0, 0, 0)
                e(19) = f.AddHeader(StringTable.GetResourceString(846438))
                f.SaveCursor()
                f.SetSize(115, 140)
                e(150) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023459), StringTable.GetResourceString(1012729))
                e(153) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                e(152) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                f.RestoreCursor()
                f.SetPosition(325, 140, 140)
                e(151) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023514), StringTable.GetResourceString(1018571))
                e(154) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1023555), StringTable.GetResourceString(1023373))
                ' e(309) is the last slot filled and is assigned only in codes 18 and 21. For 19
                ' and 20, index 309 lies beyond d = 307 and does not exist in e.
                e(309) = f.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1018631), StringTable.GetResourceString(1017726))
        End Select
    End Sub

End Module
