''' <summary>
''' Builds the field layout for a form panel, picked by a numeric procedure id. It fills the
''' caller's title, field count and field array through ByRef parameters and adds controls to a
''' shared PanelBuilder.PanelContext. Each branch sizes the array first, then makes a fixed run of
''' panel calls and stores each returned string in a fixed slot of fields. The order of calls
''' matters: EndUpdate and BeginUpdate bracket one call in each branch, and
''' PanelBuilder.ParseFieldValues reads fields while the build is still under way. Any id other than
''' 511 or 515 leaves every argument untouched.
''' </summary>
Friend Module LayoutBuilder8
    ''' <summary>
    ''' title, fieldCount and fields are outputs here. procedureId is passed ByRef but never
    ''' assigned. For an unmatched id, fields keeps whatever array the caller passed, which may be
    ''' Nothing.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef title As String, ByRef fieldCount As Integer, ByRef fields As String(), ByRef panel As PanelBuilder.PanelContext)
        Select Case procedureId
            Case 511
                title = StringTable.GetResourceString(878039)
                fieldCount = 170
                ' ReDim without Preserve throws away the caller's array and makes a new one with
                ' upper bound 170, so indices run 0 to 170 (171 elements). Slots that no call
                ' assigns stay Nothing, and fields(170) further down depends on this exact bound.
                ReDim fields(fieldCount)
                ' listItems exists only to carry the list content into AddListControl. Branch 515
                ' has no list control and no such local.
                Dim listItems As String
                ' panelHeight is a separate local that happens to equal the field count of 170.
                ' Branch 515 passes 215 in the same position.
                Dim panelHeight As Integer = 170
                ' Only this first AddPanel call in each branch passes True as a third argument;
                ' the later AddPanel calls give two arguments.
                panel.AddPanel(panelHeight, 270, True)
                ' The slot indices jump around while the calls run in a fixed order. Moving a line
                ' therefore changes the sequence of calls made on panel, but not which slot
                ' receives that call's result.
                fields(10) = panel.BuildSummary(1, 2920, panel.FormatList(StringTable.GetResourceString(1090843), ""))
                fields(88) = panel.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)
                fields(1) = panel.AddGroupHeader(StringTable.GetResourceString(942722))
                listItems = StringTable.GetResourceString(1090953)
                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 0, 3085, 4413, listItems, 350)
                fields(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                fields(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
                fields(40) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                ' The resource ids used for the Power and Alpha range boxes (841709 and 841731)
                ' come back as labels for the list items, list options and combo boxes further
                ' down.
                fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4414)
                fields(41) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
                fields(7) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)
                fields(5) = panel.AddGroupHeader(StringTable.GetResourceString(1091038))
                fields(3) = panel.AddGroupHeader(StringTable.GetResourceString(1091093))
                ' Both R2_GT0 range boxes take the same second resource string, 321235, and differ
                ' only in their first string and numeric arguments.
                fields(34) = panel.AddRangeBox(Pass2023.Enums._RangeType.R2_GT0, StringTable.GetResourceString(1091144), StringTable.GetResourceString(321235), 385, 4103)
                fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.R2_GT0, StringTable.GetResourceString(1091185), StringTable.GetResourceString(321235), 370, 4415)
                fields(120) = panel.AddGroupHeader(StringTable.GetResourceString(1091226))
                fields(128) = panel.AddGroupHeader(StringTable.GetResourceString(1091277))
                fields(121) = panel.AddLabel(StringTable.GetResourceString(1091328))
                fields(126) = panel.AddLabel(StringTable.GetResourceString(1091496))
                ' Slots 122 and 124 hold spacer results placed between the labels, so slots 121 to
                ' 128 mix labels, spacers and group headers rather than one kind of control.
                fields(122) = panel.BuildVertSpacer(-13)
                fields(123) = panel.AddLabel(StringTable.GetResourceString(1091664))
                fields(124) = panel.BuildVertSpacer(-13)
                fields(125) = panel.AddLabel(StringTable.GetResourceString(1091800))
                fields(127) = panel.AddLabel(StringTable.GetResourceString(1091946))
                panel.AddPanel(60, 60)
                fields(43) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                ' AddOptionsBlock is the only call between EndUpdate and BeginUpdate in this
                ' branch. Moving other calls into or out of this bracket changes the panel state
                ' they run under.
                panel.EndUpdate()
                fields(112) = panel.AddOptionsBlock()
                panel.BeginUpdate()
                ' ParseFieldValues gets fields as filled so far. Slots assigned after this line,
                ' such as 161, 94, 170, 47 and 44, are still Nothing when it runs, so moving an
                ' assignment across this call changes what it sees.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(94) = panel.AddThirdCheckBox()
                ' Index 170 is the last valid slot; lowering fieldCount below 170 would make this
                ' assignment fail with an index out of range.
                fields(170) = panel.AddExtraCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(44) = panel.AddOptionCheckBox()
                ' The three AddListItem calls share the numeric arguments 5, 3361, 2331, 0, 0, 0.
                ' The matching AddListOption calls below differ only in 2332 in place of 2331.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(90) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(32) = panel.AddListItem(StringTable.GetResourceString(1092092), 5, 3361, 2331, 0, 0, 0)
                fields(45) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons receives both fields and panel. Its first argument is 2921, one
                ' more than the 2920 given to BuildSummary above; branch 515 uses 2931 and 2930 in
                ' the same way.
                PanelBuilder.AddSmallButtons(2921, fields, panel, 150)
                panel.AddPanel(170, 150)
                fields(18) = panel.AddPlotSection()
                ' SetSize is called before each later group: 60 by 60 for the list options, then
                ' 120 by 140 for the combo boxes.
                panel.SetSize(60, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(95) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(98) = panel.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))
                panel.SetSize(120, 140)
                ' All six combo boxes use ComboBox2 with 1132 as the last argument and differ in
                ' their labels and their fourth argument.
                fields(158) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1003146), 439, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(155) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(156) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1092112), StringTable.GetResourceString(1053792), 3093, 1132)
            ' This branch follows the same skeleton as 511 but with different content. It uses
            ' panel height 215, labels in place of the list control, Rho2 range boxes with a note,
            ' slots 22 and 97 in place of 32 and 98, and combo slots 150 and 151 in place of 156
            ' and 158. Shared steps must be changed in both branches.
            Case 515
                title = StringTable.GetResourceString(878039)
                fieldCount = 170
                ReDim fields(fieldCount)
                panel.AddPanel(215, 270, True)
                fields(10) = panel.BuildSummary(1, 2930, panel.FormatList(StringTable.GetResourceString(1092119), ""))
                fields(120) = panel.AddGroupHeader(StringTable.GetResourceString(942722))
                fields(121) = panel.AddLabel(StringTable.GetResourceString(942757))
                ' Here the EndUpdate/BeginUpdate bracket wraps the AddLabel call that takes an
                ' extra argument of 248, in addition to the later bracket around AddOptionsBlock.
                panel.EndUpdate()
                fields(122) = panel.AddLabel(StringTable.GetResourceString(1092178), 248)
                panel.BeginUpdate()
                fields(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                fields(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
                fields(40) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Alpha range box passes 1029 as its last argument here, against 4414 in
                ' branch 511.
                fields(8) = panel.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                fields(41) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
                fields(7) = panel.AddRangeBox(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)
                fields(5) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                fields(6) = panel.AddNote(StringTable.GetResourceString(591936))
                ' Slot 2 holds a range box here but a list control in branch 511, so the same
                ' index can hold a different kind of control depending on the procedure.
                fields(2) = panel.AddRangeBox(Pass2023.Enums._RangeType.Rho2_GE0, StringTable.GetResourceString(1092249), StringTable.GetResourceString(89536), 385, 4108)
                fields(4) = panel.AddRangeBox(Pass2023.Enums._RangeType.Rho2_GT0, StringTable.GetResourceString(1092312), StringTable.GetResourceString(1092375), 370, 4109)
                panel.AddPanel(60, 60)
                fields(43) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                fields(112) = panel.AddOptionsBlock()
                panel.BeginUpdate()
                ' As in branch 511, ParseFieldValues sees only the slots filled before this line.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, fields, panel)
                fields(161) = panel.AddFirstCheckBox()
                fields(94) = panel.AddThirdCheckBox()
                fields(170) = panel.AddExtraCheckBox()
                fields(47) = panel.AddSecondCheckBox()
                fields(44) = panel.AddOptionCheckBox()
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(90) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1092112), 5, 3361, 2331, 0, 0, 0)
                fields(45) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(2931, fields, panel, 150)
                panel.AddPanel(170, 150)
                fields(18) = panel.AddPlotSection()
                panel.SetSize(60, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(95) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(97) = panel.AddListOption(StringTable.GetResourceString(1092112), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))
                ' The combo-box group is sized 125 wide here against 120 in branch 511.
                panel.SetSize(125, 140)
                ' Slots 150 and 151 are filled only in this branch. Branch 511 fills 156 and 158
                ' instead, so for each id some combo slots stay Nothing.
                fields(150) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1092400), 2926, 1132)
                fields(152) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 401, 1132)
                fields(153) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(155) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(154) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1092415), StringTable.GetResourceString(1092424), 2587, 1132)
                fields(151) = panel.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1092431), StringTable.GetResourceString(1092440), 2588, 1132)
        End Select
    End Sub
End Module
