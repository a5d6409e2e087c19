' Builds the controls of one test page on a shared panel, picking the layout with a single Select
' Case on testId. Each case sets the function-list text and a field bound, reallocates fields to
' that bound, then calls the panel in a fixed order and stores what each control call returns at a
' chosen index of fields. Cases 820 to 824 place controls one by one, framing some calls with
' EndUpdate and BeginUpdate or with SaveCursor, RestoreCursor, PushState and PopState. Cases 825
' to 829 leave most of the work to LayoutBuilder5 helpers called in a fixed order. Cases 820 and
' 821, and cases 823 and 824, share almost every line.
Option Strict On

Imports Pass2023.Enums

''' <summary>
''' A module's members are shared and need no instance, and Friend limits callers to the same
''' assembly.
''' </summary>
Friend Module PageBuilder2
    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees each assignment. api_function_list and
    ''' fieldCount are overwritten, fields is replaced by a new array, and panel receives every
    ''' layout call. testId is only read. If testId matches none of 820 to 829, no branch runs and
    ''' all the caller's variables come back as they went in, including the old fields array.
    ''' </summary>
    Public Sub BuildPage( _
        ByRef testId As Integer, _
        ByRef api_function_list As String, _
        ByRef fieldCount As Integer, _
        ByRef fields() As String, _
        ByRef panel As PanelBuilder.PanelContext)

        ' Each Case is complete on its own. VB Select Case never falls through, so a new test id
        ' needs its own full sequence, including its own ReDim.
        Select Case testId
            ' This two-group layout differs from case 821 in only four places: the first panel
            ' height (210 against 190), the Parameter 1 title, the Parameter 1 combo box, and the
            ' last argument of the first BuildPanelRows call (0.5 against 0.4).
            Case 820
                'Set Header Field
                api_function_list = StringTable.GetResourceString(1171897)
                ' fieldCount is an upper bound, not a count. ReDim fields(350) gives indexes 0 to
                ' 350, which is 351 slots. The highest index this case assigns directly is 346, so
                ' storing a new control above 350 would raise an IndexOutOfRangeException.
                fieldCount = 350
                ' ReDim without Preserve throws away the caller's array. Every slot starts as
                ' Nothing, and slots this case never assigns, such as 0, stay Nothing.
                ReDim fields(fieldCount)
                ' Panels are opened in call order, so every control added before the next AddPanel
                ' goes with this one. The True third argument appears only on the first panel and
                ' on the validation panel.
                panel.AddPanel(210, 270, True)

                Dim testName As String = StringTable.GetResourceString(1172057)
                Dim prefix As String = StringTable.GetResourceString(1172072)
                ' The title is prefix, then separator resource 39637, then testName. It then
                ' passes through FormatList before BuildSummary stores the result at index 1.
                Dim title As String = prefix & StringTable.GetResourceString(39637) & testName
                fields(1) = panel.BuildSummary(0, 3927, panel.FormatList(title, ""), 120)
                ' The four labels pair up by their third argument: -3 for the first two and 17 for
                ' the last two. The second arguments are 410 and 465, then 360 and 465. Case 821
                ' repeats these values exactly.
                fields(86) = panel.AddLabel(StringTable.GetResourceString(9798), 410, -3, 0, 1)
                fields(87) = panel.AddLabel(StringTable.GetResourceString(1172093), 465, -3, 0, 1)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(1185481), 360, 17, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(1185516), 465, 17, 0, 1)
                fields(182) = panel.AddTag(StringTable.GetResourceString(1172169))

                ' This list box receives a FormatList result and three trailing numbers. The list
                ' box at 143 passes an empty string in that position and stops after 290, so it
                ' relies on the shorter overload.
                fields(342) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1172244), 0, 3966, 5165, panel.FormatList(StringTable.GetResourceString(1172283), ""), 440, 0, 130)
                fields(302) = panel.AddTag(StringTable.GetResourceString(177716))
                fields(143) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 3962, 5174, "", 290)
                fields(38) = panel.AddTag(StringTable.GetResourceString(247586))
                fields(292) = panel.AddTag(StringTable.GetResourceString(1172334))

                ' Power and alpha go to indexes 9 and 8 here. Case 822 stores its matching fields
                ' at 2 and 3, so what an index holds is local to each case.
                fields(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(1172373), StringTable.GetResourceString(867734), 1286, 5187)
                fields(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                fields(293) = panel.AddTag(StringTable.GetResourceString(301357))

                Dim part1 As String = StringTable.GetResourceString(919854)
                Dim part2 As String = StringTable.GetResourceString(933600)
                Dim part3 As String = StringTable.GetResourceString(933635)
                Dim part4 As String = StringTable.GetResourceString(933672)
                ' Four parts are joined with three separators: part1, 39637, part2, 39637, part3,
                ' 39637, part4. BuildControl then receives resource 841932 with this title
                ' appended directly.
                title = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                fields(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & title, 325)
                ' In this block, the NGroup fields share 1794 and resource 2701, Ratio_Alloc uses
                ' 1795, and Percent uses 1877. The second list at 323 repeats the pattern at 320,
                ' 321, 322 and 328. It reuses 1064 and 3284, uses 3285 and 3287 where this block
                ' has 3283 and 3289, and adds no N_GE3 field.
                fields(6) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
                fields(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' Only part1, part3 and part4 are reassigned here, and part5 is new. part2 still
                ' holds resource 933600 but is left out of the next join, so that title has four
                ' parts (part1, part3, part4, part5) and three separators.
                part1 = StringTable.GetResourceString(920022)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                Dim part5 As String = StringTable.GetResourceString(920148)
                title = part1 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' The label resource here is 842243, but the 841932 prefix and the width 325 match
                ' the control at 313.
                fields(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & title, 325)
                fields(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
                fields(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(294) = panel.AddTag(StringTable.GetResourceString(824698))
                ' The two tool buttons differ only in their _ToolButton value and in the second
                ' argument, 610 against 580.
                fields(44) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, 610)
                fields(180) = panel.BuildToolButton(_ToolButton.OddsRatio, 580)

                'Parameter 1
                Dim listWidth As Integer = 120
                fields(181) = panel.AddTitle(StringTable.GetResourceString(1185549), 535)
                ' listWidth (120) is passed as the sixth argument and is used nowhere else, so
                ' changing it affects only this combo box.
                fields(2) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1185634), StringTable.GetResourceString(1006393), 4040, 5471, listWidth)
                fields(146) = panel.AddTitle(StringTable.GetResourceString(1185697))

                ' These three locals are reused by both BuildPanelRows calls. The first call gets
                ' 5474 and 200, and the values are then reassigned to 5475 and 250 before the
                ' second call.
                Dim intArg1 As Integer
                Dim intArg2 As Integer
                Dim textArg As String
                ' Each row set has its own BAPSubType variable, declared without New, and each
                ' calls BuildPanelRows once.
                Dim firstRows As PriorModule.BAPSubType
                Dim secondRows As PriorModule.BAPSubType
                intArg1 = 5474
                intArg2 = 200
                textArg = StringTable.GetResourceString(246572)
                ' This call sits between the title at 146 and the text box at 345, so whatever it
                ' adds to panel falls between them in call order. Both calls share the trailing 0,
                ' 1 and 4007; in case 821 the last argument of the first call is 0.4 instead of
                ' 0.5.
                firstRows.BuildPanelRows(intArg1, intArg2, textArg, fields, panel, 0, 1, 4007, 0.5)

                ' The text boxes at 345, 346 and 344 share TextBoxSingleVar_5, code 2668, an empty
                ' text, and 120, 0, 0. They differ only in their resources and second code (5477,
                ' 5478, 5479).
                fields(345) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1185824), StringTable.GetResourceString(322374), 2668, 5477, "", 120, 0, 0)
                fields(138) = panel.AddTitle(StringTable.GetResourceString(1175084))

                'Parameter 2
                intArg2 = 5475
                ' The roles swap here: 5475 goes into intArg2 and 250 into intArg1. The call
                ' passes intArg2 first, so BuildPanelRows still receives 5475 then 250, the same
                ' order as 5474 then 200 in the first call.
                intArg1 = 250
                textArg = StringTable.GetResourceString(126217)
                ' secondRows is a separate variable from firstRows, although both calls pass the
                ' same fields and panel.
                secondRows.BuildPanelRows(intArg2, intArg1, textArg, fields, panel, 0, 1, 4007, 0.5)
                fields(346) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1175183), StringTable.GetResourceString(1086561), 2668, 5478, "", 120, 0, 0)

                'Display of the whole parameters
                fields(123) = panel.AddTitle(StringTable.GetResourceString(1172670))
                ' This text box is placed after the title at 123, which starts the block below the
                ' two parameter groups.
                fields(344) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1174216), StringTable.GetResourceString(1172849), 2668, 5479, "", 120, 0, 0)

                ' A second panel (350, 120) opens after everything above. The tag and the two
                ' combo boxes that follow are added after it in call order.
                panel.AddPanel(350, 120)
                fields(39) = panel.AddTag(StringTable.GetResourceString(1172854))
                ' This AddInputControl call stops after its codes, while the next one passes 120
                ' as an extra sixth argument.
                fields(40) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1172885), StringTable.GetResourceString(2696), 3935, 5186)
                fields(99) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173000), StringTable.GetResourceString(277627), 1155, 5185, 120)

                panel.AddPanel(360, 120)
                fields(30) = panel.AddTag(StringTable.GetResourceString(1173067))

                'Effect Size
                fields(36) = panel.AddTitle(StringTable.GetResourceString(159569))
                ' The two checkboxes in this section pass 1 as their second argument, and the ones
                ' at 43 and 92 pass 0.
                fields(42) = panel.AddCheckBox(StringTable.GetResourceString(1173094), 1, 5131)

                fields(31) = panel.AddTitle(StringTable.GetResourceString(1185867))
                fields(32) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1185956), 0, 4041, 5482, panel.FormatList(StringTable.GetResourceString(1173279), ""), 200, 0, 175)
                ' EndUpdate before and BeginUpdate after wrap only the text box at 33. The panel
                ' therefore leaves the state BeginUpdate sets for that one call and re-enters it
                ' before the next list box. Keep each EndUpdate paired with a following
                ' BeginUpdate, or every later Add call runs in the other state.
                panel.EndUpdate()
                fields(33) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1186007), "", 120, 425, 3)
                panel.BeginUpdate()

                ' This repeats the 32/33 pattern with codes 4042 and 5483, and it has its own
                ' EndUpdate and BeginUpdate pair around the text box at 35.
                fields(34) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1175371), 0, 4042, 5483, panel.FormatList(StringTable.GetResourceString(1173346), ""), 200, 0, 175)
                panel.EndUpdate()
                fields(35) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1186018), "", 120, 425, 3)
                panel.BeginUpdate()

                panel.AddPanel(190, 60)
                fields(296) = panel.AddTag(StringTable.GetResourceString(845779))
                ' Checkbox 11 and its codes 1 and 1032 appear in every hand-built case, right
                ' after the 845779 tag.
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 144 matches the index where AddResult is stored a few lines below.
                ' Case 822 passes 46 and stores at 46, and cases 823 and 824 pass 112 and store at
                ' 112. Change the number and the index together.
                fields(28) = panel.AddNumberedCheckBox(144)

                'Result Display
                panel.EndUpdate()
                ' AddResult, like the text boxes at 33 and 35, runs between EndUpdate and
                ' BeginUpdate.
                fields(144) = panel.AddResult()
                panel.BeginUpdate()

                ' This runs after the result control is stored and before the five checkbox and
                ' info calls. Cases 820 to 822 pass TwoGroupN, and cases 823 and 824 pass
                ' OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)

                ' All hand-built cases make these five calls in this order, but store them at
                ' different indexes: 170, 90, 341, 47 and 300 here; 10, 90, 342, 47 and 38 in case
                ' 822; and 161, 94, 170, 47 and 44 in cases 823 and 824.
                fields(170) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddGraphicColumn()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddInfoField()

                ' This case calls SaveCursor four times and RestoreCursor once, after the fourth.
                ' Adding or removing a SaveCursor can therefore change the point that the later
                ' RestoreCursor returns to.
                panel.SaveCursor()

                ' SetSize(130, 60) comes before the six list items. Each item passes the same tail
                ' (5, 3361, 2331, 0, 0, 0), so only the label and the storage index vary.
                panel.SetSize(130, 60)
                ' The help options further down reuse some of these labels but are stored at other
                ' indexes: 20 and 21, 308 and 310, 145 and 339. The options pass 2332 where the
                ' items pass 2331.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1173366), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                fields(309) = panel.AddListItem(StringTable.GetResourceString(1098686), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                fields(301) = panel.AddTag(StringTable.GetResourceString(846160))

                ' The trailing 510, 0 and 80 also appear at index 13 in cases 823 and 824. Case
                ' 822 builds index 13 with AddEditField instead.
                fields(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                'Result annexe text
                PanelBuilder.AddPlainButtons(3932, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 195)
                'Res Valid
                fields(171) = panel.AddTag(StringTable.GetResourceString(1173435))
                ' The point is saved right after the Res Valid tag and before the checkbox and
                ' plot button.
                panel.SaveCursor()
                fields(43) = panel.AddCheckBox(StringTable.GetResourceString(1173532), 0, 5188)
                'Set
                fields(91) = panel.BuildPlotButton()
                panel.EndUpdate()
                ' The checkbox at 92 is the only one with a fourth argument (166), and the only
                ' one in this case wrapped by EndUpdate and BeginUpdate.
                fields(92) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()

                'Page
                panel.AddPanel(170, 150, True)
                ' AddValidation is stored at index 18 in every hand-built case, each time after an
                ' AddPanel call.
                fields(18) = panel.AddValidation()

                panel.SaveCursor()

                'Page Help result
                panel.SetSize(125, 60)
                ' Each of the four help options passes 2332 in the position where the list items
                ' pass 2331. They repeat the list items' labels for 1173366, 841731 and 846370,
                ' and add 846405.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1173366), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                'Tag position
                fields(19) = panel.AddTag(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                'set of tests that point on the same parameters
                panel.SetSize(50, 160)
                ' These four BuildControl combo boxes pass only two resources. The AddInputControl
                ' combo boxes after RestoreCursor each also pass a code and 1132.
                fields(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1176257), StringTable.GetResourceString(920955))
                fields(336) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                fields(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                fields(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                ' PushState(True) comes before RestoreCursor and SetPosition move the point, and
                ' PopState(True) follows the fourth combo box. The title at 172 is therefore added
                ' after PopState rather than straight from the repositioned column.
                panel.PushState(True)
                panel.RestoreCursor()
                ' SetPosition(300, 80, 160) places the second combo column. Every SetPosition or
                ' SetSecondaryBase call in cases 820 to 824 starts with 300, except the 280 in
                ' case 822's help list.
                panel.SetPosition(300, 80, 160)
                fields(337) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                fields(155) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1172373), StringTable.GetResourceString(159629), 3934, 1132)
                panel.PopState(True)

                fields(172) = panel.AddTitle(StringTable.GetResourceString(1173613))
                ' The last three combo boxes pass an explicit empty text and 270, 0, 140. The four
                ' above use the shorter overload.
                fields(173) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173644), StringTable.GetResourceString(159629), 3934, 1132, "", 270, 0, 140)
                fields(174) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173683), StringTable.GetResourceString(277655), 3877, 1132, "", 270, 0, 140)
                fields(175) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173714), StringTable.GetResourceString(1173755), 3941, 1132, "", 270, 0, 140)

            ' The call order matches case 820, so the ordering notes there apply. The only
            ' differences are the first panel height (190), the Parameter 1 title and combo box,
            ' and 0.4 as the last BuildPanelRows argument of the first row set.
            Case 821
                'Set Header Field
                api_function_list = StringTable.GetResourceString(1171897)
                fieldCount = 350
                ' The array has the same 351 slots as in case 820, and the highest index assigned
                ' directly is again 346.
                ReDim fields(fieldCount)
                panel.AddPanel(190, 270, True)

                Dim testName As String = StringTable.GetResourceString(1172057)
                Dim prefix As String = StringTable.GetResourceString(1172072)
                Dim title As String = prefix & StringTable.GetResourceString(39637) & testName
                fields(1) = panel.BuildSummary(0, 3927, panel.FormatList(title, ""), 120)
                fields(86) = panel.AddLabel(StringTable.GetResourceString(9798), 410, -3, 0, 1)
                fields(87) = panel.AddLabel(StringTable.GetResourceString(1172093), 465, -3, 0, 1)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(1185481), 360, 17, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(1185516), 465, 17, 0, 1)
                fields(182) = panel.AddTag(StringTable.GetResourceString(1172169))

                ' Indexes 342, 302 and 143 hold the same kinds of control as in case 820. Code
                ' that reads fields after this method can treat these two cases alike.
                fields(342) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1172244), 0, 3966, 5165, panel.FormatList(StringTable.GetResourceString(1172283), ""), 440, 0, 130)
                fields(302) = panel.AddTag(StringTable.GetResourceString(177716))
                fields(143) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 3962, 5174, "", 290)

                fields(38) = panel.AddTag(StringTable.GetResourceString(247586))
                fields(292) = panel.AddTag(StringTable.GetResourceString(1172334))
                fields(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(1172373), StringTable.GetResourceString(867734), 1286, 5187)
                fields(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                fields(293) = panel.AddTag(StringTable.GetResourceString(301357))

                Dim part1 As String = StringTable.GetResourceString(919854)
                Dim part2 As String = StringTable.GetResourceString(933600)
                Dim part3 As String = StringTable.GetResourceString(933635)
                Dim part4 As String = StringTable.GetResourceString(933672)
                title = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                fields(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & title, 325)
                fields(6) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(118) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3283)
                fields(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                part1 = StringTable.GetResourceString(920022)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                Dim part5 As String = StringTable.GetResourceString(920148)
                title = part1 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                fields(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & title, 325)
                fields(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 3285)
                fields(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                fields(294) = panel.AddTag(StringTable.GetResourceString(824698))
                fields(44) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, 610)
                fields(180) = panel.BuildToolButton(_ToolButton.OddsRatio, 580)

                'Parameter 1
                Dim listWidth As Integer = 120
                fields(181) = panel.AddTitle(StringTable.GetResourceString(1186029), 535)
                ' The code 5484 replaces case 820's 5471, and the resources 1186106 and 89529
                ' replace 1185634 and 1006393. listWidth is still 120.
                fields(2) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1186106), StringTable.GetResourceString(89529), 4040, 5484, listWidth)

                fields(146) = panel.AddTitle(StringTable.GetResourceString(1185697))

                Dim intArg1 As Integer
                Dim intArg2 As Integer
                Dim textArg As String
                Dim firstRows As PriorModule.BAPSubType
                Dim secondRows As PriorModule.BAPSubType
                ' Here 5474 goes into intArg2 and 200 into intArg1, but the call passes intArg2
                ' first. BuildPanelRows therefore receives 5474 then 200, as in case 820.
                intArg2 = 5474
                intArg1 = 200
                textArg = StringTable.GetResourceString(246572)
                ' 0.4 is the only value that differs from case 820's first row set, and the second
                ' call below keeps 0.5.
                firstRows.BuildPanelRows(intArg2, intArg1, textArg, fields, panel, 0, 1, 4007, 0.4)

                fields(345) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1185824), StringTable.GetResourceString(322374), 2668, 5477, "", 120, 0, 0)
                fields(138) = panel.AddTitle(StringTable.GetResourceString(1175084))

                'Parameter 2
                intArg2 = 5475
                intArg1 = 250
                textArg = StringTable.GetResourceString(126217)
                ' The second row set gets 5475 then 250 with 0.5, the same as in case 820.
                secondRows.BuildPanelRows(intArg2, intArg1, textArg, fields, panel, 0, 1, 4007, 0.5)

                fields(346) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1175183), StringTable.GetResourceString(1086561), 2668, 5478, "", 120, 0, 0)

                'Display of the whole parameters
                fields(123) = panel.AddTitle(StringTable.GetResourceString(1172670))
                fields(344) = panel.AddInputControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1174216), StringTable.GetResourceString(1172849), 2668, 5479, "", 120, 0, 0)

                panel.AddPanel(350, 120)
                fields(39) = panel.AddTag(StringTable.GetResourceString(1172854))
                fields(40) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1172885), StringTable.GetResourceString(2696), 3935, 5186)
                fields(99) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173000), StringTable.GetResourceString(277627), 1155, 5185, 120)

                panel.AddPanel(360, 120)
                fields(30) = panel.AddTag(StringTable.GetResourceString(1173067))
                'Effect Size
                fields(36) = panel.AddTitle(StringTable.GetResourceString(159569))
                fields(42) = panel.AddCheckBox(StringTable.GetResourceString(1173094), 1, 5131)

                fields(31) = panel.AddTitle(StringTable.GetResourceString(1185867))
                fields(32) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1185956), 0, 4041, 5482, panel.FormatList(StringTable.GetResourceString(1173279), ""), 200, 0, 175)
                ' The same EndUpdate and BeginUpdate framing as case 820 is used here, and again
                ' for the text box at 35 and for AddResult. Keep every pair intact.
                panel.EndUpdate()
                fields(33) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1186007), "", 120, 425, 3)
                panel.BeginUpdate()

                fields(34) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1175371), 0, 4042, 5483, panel.FormatList(StringTable.GetResourceString(1173346), ""), 200, 0, 175)
                panel.EndUpdate()
                fields(35) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1186018), "", 120, 425, 3)
                panel.BeginUpdate()

                panel.AddPanel(190, 60)
                fields(296) = panel.AddTag(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 144 again matches the index AddResult is stored at.
                fields(28) = panel.AddNumberedCheckBox(144)
                'Result Display
                panel.EndUpdate()
                fields(144) = panel.AddResult()
                panel.BeginUpdate()

                ' This is the same ParseFieldValues call as case 820, made after AddResult.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, panel)

                fields(170) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(341) = panel.AddGraphicColumn()
                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddInfoField()

                panel.SaveCursor()

                panel.SetSize(130, 60)
                ' The six list items and their tail values match case 820 exactly.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(1173366), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                fields(309) = panel.AddListItem(StringTable.GetResourceString(1098686), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddTag(StringTable.GetResourceString(846160))
                fields(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                'Result annexe text
                PanelBuilder.AddPlainButtons(3932, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 195)
                'Res Valid
                fields(171) = panel.AddTag(StringTable.GetResourceString(1173435))
                ' As in case 820, the point is saved right after the Res Valid tag.
                panel.SaveCursor()
                fields(43) = panel.AddCheckBox(StringTable.GetResourceString(1173532), 0, 5188)
                'Set
                fields(91) = panel.BuildPlotButton()
                panel.EndUpdate()
                ' Only this checkbox is wrapped by EndUpdate and BeginUpdate.
                fields(92) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()

                'Page
                panel.AddPanel(170, 150, True)
                fields(18) = panel.AddValidation()

                ' Each SaveCursor in this case comes at the same point in the call order as in
                ' case 820, so RestoreCursor returns to the same place.
                panel.SaveCursor()

                'Page Help result
                panel.SetSize(125, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(1173366), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                'Tag position
                fields(19) = panel.AddTag(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                'set of tests that point on the same parameters
                panel.SetSize(50, 160)
                ' These are the same four resource-only combo boxes as in case 820.
                fields(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1176257), StringTable.GetResourceString(920955))
                fields(336) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                fields(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                fields(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))

                ' This is the same PushState, RestoreCursor, SetPosition and PopState frame as
                ' case 820, with the same 300, 80, 160.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(300, 80, 160)

                fields(337) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                fields(155) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(159) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1172373), StringTable.GetResourceString(159629), 3934, 1132)
                panel.PopState(True)

                fields(172) = panel.AddTitle(StringTable.GetResourceString(1173613))
                ' This is the same three-combo tail as case 820, with 270, 0, 140.
                fields(173) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173644), StringTable.GetResourceString(159629), 3934, 1132, "", 270, 0, 140)
                fields(174) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173683), StringTable.GetResourceString(277655), 3877, 1132, "", 270, 0, 140)
                fields(175) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1173714), StringTable.GetResourceString(1173755), 3941, 1132, "", 270, 0, 140)

            ' This two-group layout has a different index map. Power is at 2, alpha at 3, and the
            ' first NGroup at 106, and the function list uses resource 878039, which cases 823 to
            ' 829 also use.
            Case 822
                api_function_list = StringTable.GetResourceString(878039)
                ' ReDim fields(347) gives indexes 0 to 347, and this case writes index 347 itself
                ' at the empty tag below. The bound cannot shrink unless that field moves.
                fieldCount = 347
                ReDim fields(fieldCount)
                panel.AddPanel(205, 270, True)

                Dim part1 As String = StringTable.GetResourceString(1072606)
                Dim part2 As String = StringTable.GetResourceString(1072623)
                ' The title has two parts and one separator: part1, 39637, part2.
                Dim title As String = part1 & StringTable.GetResourceString(39637) & part2
                ' The first argument to BuildSummary is 1 here and in cases 823 and 824, but 0 in
                ' cases 820 and 821.
                fields(1) = panel.BuildSummary(1, 2424, panel.FormatList(title, ""), 120)
                fields(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                fields(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                fields(34) = panel.AddTag(StringTable.GetResourceString(177716))
                fields(7) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 4028, 5433, "", 220)
                fields(48) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2423, 3718, "", 220)
                fields(31) = panel.AddTag(StringTable.GetResourceString(247586))
                fields(32) = panel.AddTag(StringTable.GetResourceString(841678))
                fields(2) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(3) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                fields(33) = panel.AddTag(StringTable.GetResourceString(301357))
                ' Range type GT0 is used here and again at 5 and 8, while cases 820 and 821 never
                ' use it.
                fields(4) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(919903)
                Dim part3 As String = StringTable.GetResourceString(919942)
                Dim part4 As String = StringTable.GetResourceString(919983)
                ' The title has four parts and three separators. part1 (919854) matches case 820's
                ' first part, while part2 to part4 come from 919903, 919942 and 919983.
                title = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4

                fields(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & title, 325)
                ' The first NGroup field is stored at 106, not 6, because index 6 later holds the
                ' Ratio_GT0 field. The rest of the block keeps case 820's indexes 317, 117, 118,
                ' 329 and 330.
                fields(106) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                fields(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Ratio_Alloc passes 842028 and 89550 here, where cases 820 and 821 pass 1098295
                ' and 21503. The same change is made at 322.
                fields(118) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                fields(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                fields(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                Dim part5 As String = StringTable.GetResourceString(920148)
                ' All five parts are joined with four separators, including part2 (920061), which
                ' case 820's matching title leaves out.
                title = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' The label resource 920177 differs from the 842243 used at 323 in cases 820 and
                ' 821.
                fields(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & title, 325)
                fields(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                fields(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                fields(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                fields(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                fields(50) = panel.AddTag(StringTable.GetResourceString(824698))
                ' The Ratio_GT0, Ratio_NE1 and Phi range types are used only in this case.
                fields(6) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(1186161), StringTable.GetResourceString(871349), 1455, 5487)
                fields(5) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                fields(26) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                ' Only fields 8 and 9 add an empty text and 270, 50, 190 after the usual range
                ' arguments.
                fields(8) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(21503), 1441, 3723, "", 270, 50, 190)
                fields(9) = panel.AddRangeField(_RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(21503), 1456, 3724, "", 270, 50, 190)
                fields(345) = panel.AddTitle(StringTable.GetResourceString(1072882))
                fields(14) = panel.AddRangeField(_RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3725)
                ' The spacer's return value is still stored, at 40. The empty tag that follows
                ' fills 347, the last slot of the array.
                fields(40) = panel.BuildVertSpacer(-10)
                fields(347) = panel.AddTag("")
                fields(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                fields(35) = panel.AddTag(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' 46 matches the index AddResult is stored at a few lines below.
                fields(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()
                fields(46) = panel.AddResult()
                panel.BeginUpdate()

                ' Only FifthCode is set, to 110, and the value is then passed to the
                ' ParseFieldValues overload that takes it. All other cases call the overload
                ' without this argument.
                Dim indexes As PanelBuilder.PassFieldIndexes
                indexes.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, indexes, fields, panel)

                fields(10) = panel.AddFirstCheckBox()
                fields(90) = panel.AddThirdCheckBox()
                fields(342) = panel.AddGraphicColumn()
                fields(47) = panel.AddSecondCheckBox()
                fields(38) = panel.AddInfoField()

                ' The point is saved before the first four list items, so RestoreCursor below can
                ' place the second four from the same spot.
                panel.SaveCursor()
                panel.SetSize(130, 60)
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                fields(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                ' For the second column, the state is pushed, the point goes back to the saved
                ' one, and SetPosition(300, 125, 60) moves it. PopState(True) then restores the
                ' pushed state before the tag at 39.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(300, 125, 60)
                fields(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                fields(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                fields(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                fields(39) = panel.AddTag(StringTable.GetResourceString(846160))
                ' AddEditField passes a single resource (846192), an empty text and 1034 before
                ' the 510, 0, 80 tail. The other hand-built cases build index 13 with BuildControl
                ' and two resources.
                fields(13) = panel.AddEditField(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                'Result annexe text
                Dim sections As PanelBuilder.PassSectionWriter
                ' Six caption ids are set: CaptionId15 to 59, CaptionId16 to 65, and CaptionId27
                ' to CaptionId30 to 66 through 69. The writer is then passed with code 4043.
                sections.CaptionId15 = 59
                sections.CaptionId16 = 65
                sections.CaptionId27 = 66
                sections.CaptionId28 = 67
                sections.CaptionId29 = 68
                sections.CaptionId30 = 69
                PanelBuilder.AddPlainButtons(4043, sections, fields, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' This final panel is opened with True, like the first.
                panel.AddPanel(170, 150, True)
                fields(18) = panel.AddValidation()

                ' The point is saved before the first four help options, so they and the second
                ' four start from the same place.
                panel.SaveCursor()

                'Page Help result
                panel.SetSize(130, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                fields(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                ' The split into two columns matches the list items, but SetPosition starts at 280
                ' instead of 300. Options pair with items by label, for example 841709 at 20 and
                ' 21, and 942543 at 44 and 343.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(280, 125, 60)

                fields(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                fields(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                fields(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                fields(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                fields(19) = panel.AddTag(StringTable.GetResourceString(846438))

                ' The fusion list has two columns: seven combo boxes from this saved point, then
                ' RestoreCursor and SetPosition(300, 50, 140) for six more. Unlike the help lists,
                ' this part makes no PushState or PopState call.
                panel.SaveCursor()
                panel.SetSize(70, 140)
                'Fusion list
                fields(58) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(56) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                fields(336) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                fields(41) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                fields(42) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                fields(337) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                fields(338) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                panel.RestoreCursor()
                ' Every combo box in both columns passes 1132 as its last argument.
                panel.SetPosition(300, 50, 140)

                fields(54) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                fields(55) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                fields(51) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                fields(57) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                fields(53) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(942575), StringTable.GetResourceString(942582), 4044, 1132)
                fields(52) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(941688), StringTable.GetResourceString(941697), 2307, 1132)

            ' This one-sample layout has 171 slots (0 to 170). It differs from case 824 in the
            ' second panel height (80 against 65), the last list box argument at 169 (205 against
            ' 215), and how the help options and the last combo group reach a second column.
            Case 823 ' Regression by One Sample
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 170
                ReDim fields(fieldCount)
                panel.AddPanel(195, 270, True)

                ' The FormatList result is held in ltest and passed with width 150, where cases
                ' 820 and 821 pass 120.
                Dim ltest As String = panel.FormatList(StringTable.GetResourceString(1186212), "")
                fields(10) = panel.BuildSummary(1, 4049, ltest, 150)

                ' SaveCursor and RestoreCursor wrap only the label at 16 and the list box at 14.
                ' The tags that follow start from the point saved before those two.
                panel.SaveCursor()
                fields(16) = panel.AddLabel(StringTable.GetResourceString(1186249), 270, 7, 0, 220)
                fields(14) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186268), 2, 4050, 5488, "", 110, 343, 1, 0, 6, 0)
                panel.RestoreCursor()
                fields(38) = panel.AddTag(StringTable.GetResourceString(247586))
                fields(40) = panel.AddTag(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                fields(41) = panel.AddTag(StringTable.GetResourceString(301357))
                fields(7) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(9751), 309, 5491)
                fields(29) = panel.AddTag(StringTable.GetResourceString(824698))
                fields(22) = panel.AddTitle(StringTable.GetResourceString(1053611))
                fields(3) = panel.AddRangeField(_RangeType.Intercept, StringTable.GetResourceString(1186299), StringTable.GetResourceString(937544), 311, 5489)
                fields(2) = panel.AddRangeField(_RangeType.Slope, StringTable.GetResourceString(1026698), StringTable.GetResourceString(1186328), 311, 5490)
                fields(35) = panel.AddTitle(StringTable.GetResourceString(1186337))
                ' Both MaxMin fields use resource-based labels and differ in their codes (111 and
                ' 370) and final codes (5492, 5493).
                fields(1) = panel.AddRangeField(_RangeType.MaxMin, StringTable.GetResourceString(1186376), StringTable.GetResourceString(9734), 111, 5492)
                fields(4) = panel.AddRangeField(_RangeType.MaxMin, StringTable.GetResourceString(1186397), StringTable.GetResourceString(9740), 370, 5493)
                fields(36) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186418), 0, 4051, 5496, StringTable.GetResourceString(1186461), 200, 0, 0)
                fields(5) = panel.AddRangeField(_RangeType.CVdr, StringTable.GetResourceString(1186474), StringTable.GetResourceString(1048265), 111, 5494)
                fields(6) = panel.AddRangeField(_RangeType.SDdr, StringTable.GetResourceString(901839), StringTable.GetResourceString(1186535), 111, 5495)

                ' Second panel: 80 high here, 65 in case 824.
                panel.AddPanel(80, 60)
                fields(43) = panel.AddTag(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' 112 matches the index AddResult is stored at after EndUpdate.
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()

                fields(112) = panel.AddResult()
                panel.BeginUpdate()

                ' OneGroupN is passed here and in case 824, after the result control exists at
                ' 112.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fields, panel)

                fields(161) = panel.AddFirstCheckBox()
                fields(94) = panel.AddThirdCheckBox()
                fields(170) = panel.AddGraphicColumn()
                fields(47) = panel.AddSecondCheckBox()
                fields(44) = panel.AddInfoField()

                ' The eight list items come straight after the info field, with no SaveCursor or
                ' SetSize first, so they form a single run.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(92) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(90) = panel.AddListItem(StringTable.GetResourceString(1186544), 5, 3361, 2331, 0, 0, 0)
                fields(30) = panel.AddListItem(StringTable.GetResourceString(1186565), 5, 3361, 2331, 0, 0, 0)
                fields(31) = panel.AddListItem(StringTable.GetResourceString(1186578), 5, 3361, 2331, 0, 0, 0)
                fields(33) = panel.AddListItem(StringTable.GetResourceString(202608), 5, 3361, 2331, 0, 0, 0)
                fields(32) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                fields(34) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                fields(45) = panel.AddTag(StringTable.GetResourceString(846160))

                fields(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                'Result annexe text
                PanelBuilder.AddSmallButtons(4061, fields, panel, 150)
                'Result
                panel.AddPanel(170, 150)
                ' This tag and the list box at 169 go onto the panel opened just above, before
                ' AddValidation.
                fields(168) = panel.AddTag(StringTable.GetResourceString(1186597))
                ' 205 is the only value that differs from case 824's call, which passes 215.
                fields(169) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186640), 1, 4063, 5497, "", 110, 0, 205)
                'Page Valid
                fields(18) = panel.AddValidation()

                ' This saved point is set before the help options, but this case never returns to
                ' it.
                panel.SaveCursor()

                'Page Help result
                panel.SetSize(80, 60)
                ' All eight help options go in one run after SetSize(80, 60). Case 824 breaks
                ' after the fourth into a second column.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(93) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(97) = panel.AddListOption(StringTable.GetResourceString(1186544), 5, 3361, 2332, 0, 0, 0)
                fields(98) = panel.AddListOption(StringTable.GetResourceString(1186565), 5, 3361, 2332, 0, 0, 0)

                fields(95) = panel.AddListOption(StringTable.GetResourceString(1186578), 5, 3361, 2332, 0, 0, 0)
                fields(96) = panel.AddListOption(StringTable.GetResourceString(202608), 5, 3361, 2332, 0, 0, 0)
                fields(99) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                fields(91) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                fields(19) = panel.AddTag(StringTable.GetResourceString(846438))

                ' The point is saved again before the combo group, and the RestoreCursor below
                ' returns to it.
                panel.SaveCursor()

                'set of tests that point on the same parameters
                panel.SetSize(80, 140)
                fields(150) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1186705), 4052, 1132)
                fields(152) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 4053, 1132)
                fields(155) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(158) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(153) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1186544), StringTable.GetResourceString(3505), 4054, 1132)
                fields(154) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1186565), StringTable.GetResourceString(3485), 4055, 1132)
                ' PushState(True) follows the first six combo boxes. RestoreCursor and
                ' SetPosition(300, 55, 0) then start the last five from the point saved before the
                ' first six.
                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(300, 55, 0)
                fields(151) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(43777), StringTable.GetResourceString(1186726), 4056, 1132)
                fields(160) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(43797), StringTable.GetResourceString(1186733), 4057, 1132)
                fields(157) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(202608), StringTable.GetResourceString(100302), 4058, 1132)
                fields(156) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4059, 1132)
                fields(159) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 4060, 1132)

            ' The call order matches case 823 up to the help list, so the notes there apply. The
            ' differences are the panel height (65), the list box width 215 at 169, and
            ' SetSecondaryBase columns.
            Case 824 ' Regression One Sample
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 170
                ReDim fields(fieldCount)
                panel.AddPanel(195, 270, True)

                Dim ltest As String = panel.FormatList(StringTable.GetResourceString(1186212), "")
                fields(10) = panel.BuildSummary(1, 4049, ltest, 150)

                panel.SaveCursor()

                fields(16) = panel.AddLabel(StringTable.GetResourceString(1186249), 270, 7, 0, 220)
                fields(14) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186268), 2, 4050, 5488, "", 110, 343, 1, 0, 6, 0)
                panel.RestoreCursor()
                fields(38) = panel.AddTag(StringTable.GetResourceString(247586))
                fields(40) = panel.AddTag(StringTable.GetResourceString(841678))
                fields(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                fields(41) = panel.AddTag(StringTable.GetResourceString(301357))
                fields(7) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(9751), 309, 5491)
                fields(29) = panel.AddTag(StringTable.GetResourceString(824698))
                fields(22) = panel.AddTitle(StringTable.GetResourceString(1053611))
                fields(3) = panel.AddRangeField(_RangeType.Intercept, StringTable.GetResourceString(1186299), StringTable.GetResourceString(937544), 311, 5489)
                fields(2) = panel.AddRangeField(_RangeType.Slope, StringTable.GetResourceString(1026698), StringTable.GetResourceString(1186328), 311, 5490)
                fields(35) = panel.AddTitle(StringTable.GetResourceString(1186337))
                fields(1) = panel.AddRangeField(_RangeType.MaxMin, StringTable.GetResourceString(1186376), StringTable.GetResourceString(9734), 111, 5492)
                fields(4) = panel.AddRangeField(_RangeType.MaxMin, StringTable.GetResourceString(1186397), StringTable.GetResourceString(9740), 370, 5493)
                fields(36) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186418), 0, 4051, 5496, StringTable.GetResourceString(1186461), 200, 0, 0)
                fields(5) = panel.AddRangeField(_RangeType.CVdr, StringTable.GetResourceString(1186474), StringTable.GetResourceString(1048265), 111, 5494)
                fields(6) = panel.AddRangeField(_RangeType.SDdr, StringTable.GetResourceString(901839), StringTable.GetResourceString(1186535), 111, 5495)

                ' The only other change from case 823 in this block is this height, 65 against 80.
                panel.AddPanel(65, 60)
                fields(43) = panel.AddTag(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                fields(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()

                fields(112) = panel.AddResult()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fields, panel)

                fields(161) = panel.AddFirstCheckBox()
                fields(94) = panel.AddThirdCheckBox()
                fields(170) = panel.AddGraphicColumn()
                fields(47) = panel.AddSecondCheckBox()
                fields(44) = panel.AddInfoField()

                fields(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                fields(92) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                fields(90) = panel.AddListItem(StringTable.GetResourceString(1186544), 5, 3361, 2331, 0, 0, 0)
                fields(30) = panel.AddListItem(StringTable.GetResourceString(1186565), 5, 3361, 2331, 0, 0, 0)
                fields(31) = panel.AddListItem(StringTable.GetResourceString(1186578), 5, 3361, 2331, 0, 0, 0)
                fields(33) = panel.AddListItem(StringTable.GetResourceString(202608), 5, 3361, 2331, 0, 0, 0)
                fields(32) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                fields(34) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                fields(45) = panel.AddTag(StringTable.GetResourceString(846160))

                fields(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                'Result annexe text
                PanelBuilder.AddSmallButtons(4061, fields, panel, 150)

                'Result
                panel.AddPanel(170, 150)
                'Result Valid Page
                fields(168) = panel.AddTag(StringTable.GetResourceString(1186597))
                ' 215 here against 205 in case 823.
                fields(169) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1186640), 1, 4063, 5497, "", 110, 0, 215)
                fields(18) = panel.AddValidation()

                panel.SaveCursor()

                'Page Help result
                panel.SetSize(80, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                fields(93) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                fields(97) = panel.AddListOption(StringTable.GetResourceString(1186544), 5, 3361, 2332, 0, 0, 0)
                fields(98) = panel.AddListOption(StringTable.GetResourceString(1186565), 5, 3361, 2332, 0, 0, 0)

                ' The help options split after four. PushState(True), RestoreCursor and
                ' SetSecondaryBase(300) then start the next four from the point saved before the
                ' first four, whereas case 823 keeps all eight in one run.
                panel.PushState(True)
                panel.RestoreCursor()
                ' SetSecondaryBase takes only 300. Case 823's second combo group uses
                ' SetPosition(300, 55, 0) at the matching step.
                panel.SetSecondaryBase(300)
                fields(95) = panel.AddListOption(StringTable.GetResourceString(1186578), 5, 3361, 2332, 0, 0, 0)
                fields(96) = panel.AddListOption(StringTable.GetResourceString(202608), 5, 3361, 2332, 0, 0, 0)
                fields(99) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                fields(91) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)

                fields(19) = panel.AddTag(StringTable.GetResourceString(846438))
                ' A new saved point is set for the combo group, which the RestoreCursor before its
                ' second half returns to.
                panel.SaveCursor()

                'set of tests that point on the same parameters
                panel.SetSize(80, 140)
                fields(150) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1186705), 4052, 1132)
                fields(152) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 4053, 1132)
                fields(155) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(158) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(153) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1186544), StringTable.GetResourceString(3505), 4054, 1132)
                fields(154) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1186565), StringTable.GetResourceString(3485), 4055, 1132)
                ' The second combo half is placed the same way as the second help column:
                ' PushState, RestoreCursor, SetSecondaryBase(300).
                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetSecondaryBase(300)
                fields(151) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(43777), StringTable.GetResourceString(1186726), 4056, 1132)
                fields(160) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(43797), StringTable.GetResourceString(1186733), 4057, 1132)
                fields(157) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(202608), StringTable.GetResourceString(100302), 4058, 1132)
                fields(156) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 4059, 1132)
                fields(159) = panel.AddInputControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 4060, 1132)

            ' Cases 825 to 829 share one template. Per case they change FillThresholdRows (2,
            ' none, 2, 3, 3), FillEntriesByCode (11 to 15), BuildRangeLabels (1, 0, 2, 3, 4),
            ' ConfigureControls' second argument (7, 9, 7, 8, 8), the AddSmallButtons code (4071,
            ' 2638, 4071, 4074, 4074), BuildLayout (0, 18, 0, 1, 1) and BuildButtonLayout2's
            ' second argument (1, 0, 1, 2, 2). Case 826 also passes 1 to BuildButtonPanel.
            Case 825
                api_function_list = StringTable.GetResourceString(878039)
                ' 250 gives indexes 0 to 250. Only index 1 is assigned here; the helpers that
                ' receive fields fill the rest.
                fieldCount = 250
                ReDim fields(fieldCount)
                ' panelHeight is kept in a local so that the same 153 reaches AddPanel,
                ' BuildButtonPanel and PopulateVariantButtons. Change it here rather than in the
                ' calls, so all three stay in agreement.
                Dim panelHeight As Integer = 153
                panel.AddPanel(panelHeight, 270, True)
                Dim header As String
                header = StringTable.GetResourceString(1186740)
                ' Every LayoutBuilder5 case uses this five-argument BuildSummary overload (1, 944,
                ' 3690, header, 155). The hand-built cases use the four-argument one.
                fields(1) = panel.BuildSummary(1, 944, 3690, header, 155)
                ' The helpers run in a fixed order after the summary, and each receives fields and
                ' panel. Reordering them changes the order in which they work on the panel.
                LayoutBuilder5.FillThresholdRows(2, fields, panel)
                LayoutBuilder5.FillEntriesByCode(11, fields, panel)
                LayoutBuilder5.BuildButtonPanel(0, panelHeight, fields, panel)
                LayoutBuilder5.PopulateVariantButtons(0, panelHeight, fields, panel)
                LayoutBuilder5.BuildRangeLabels(1, fields, panel)

                ' eqlist1 and eqlistC1 are parallel arrays with indexes 0 to 2, and code
                ' eqlist1(i) pairs with text eqlistC1(i). 3692 and 5506 are the same in all five
                ' cases, and only the third code varies (5507, 5507, 5511, 5507, 5516).
                Dim eqlist1(2) As Integer
                eqlist1(0) = 3692
                eqlist1(1) = 5506
                eqlist1(2) = 5507
                Dim eqlistC1(2) As String
                eqlistC1(0) = StringTable.GetResourceString(879719)
                eqlistC1(1) = StringTable.GetResourceString(869406)
                ' In this case index 2 uses the same resource as index 0, 879719.
                eqlistC1(2) = StringTable.GetResourceString(879719)

                ' BuildTables gets 1 and both arrays in every LayoutBuilder5 case. It runs after
                ' the range labels and before the main screen.
                LayoutBuilder5.BuildTables(1, eqlist1, eqlistC1, fields, panel)
                'Column result
                LayoutBuilder5.BuildMainScreen(0, fields, panel)
                'Number decimal
                LayoutBuilder5.ConfigureControls(0, 7, fields, panel)
                ' The writer is declared without New and passed to SetKeyCodes before
                ' AddSmallButtons, so whatever SetKeyCodes prepares is in place when the buttons
                ' are built. Swapping the two calls would change that.
                Dim sections As PanelBuilder.PassSectionWriter
                LayoutBuilder5.SetKeyCodes(0, sections)
                PanelBuilder.AddSmallButtons(4071, sections, fields, panel, 150)
                ' BuildLayout and BuildButtonLayout2 come last, after the result buttons.
                LayoutBuilder5.BuildLayout(0, fields, panel)
                'Page Position
                LayoutBuilder5.BuildButtonLayout2(0, 1, fields, panel)

            ' This is the only LayoutBuilder5 case that skips FillThresholdRows and passes 1 as
            ' BuildButtonPanel's first argument. It also passes 0 to BuildRangeLabels.
            Case 826
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 250
                ReDim fields(fieldCount)
                Dim panelHeight As Integer = 153
                panel.AddPanel(panelHeight, 270, True)
                Dim header As String
                header = StringTable.GetResourceString(1186740)
                fields(1) = panel.BuildSummary(1, 944, 3690, header, 155)
                LayoutBuilder5.FillEntriesByCode(12, fields, panel)
                LayoutBuilder5.BuildButtonPanel(1, panelHeight, fields, panel)
                LayoutBuilder5.PopulateVariantButtons(0, panelHeight, fields, panel)
                LayoutBuilder5.BuildRangeLabels(0, fields, panel)

                Dim eqlist1(2) As Integer
                eqlist1(0) = 3692
                eqlist1(1) = 5506
                eqlist1(2) = 5507
                Dim eqlistC1(2) As String
                ' All three labels are different resources here, unlike case 825, which repeats
                ' its first.
                eqlistC1(0) = StringTable.GetResourceString(89529)
                eqlistC1(1) = StringTable.GetResourceString(957853)
                eqlistC1(2) = StringTable.GetResourceString(937544)

                LayoutBuilder5.BuildTables(1, eqlist1, eqlistC1, fields, panel)
                'Column result
                LayoutBuilder5.BuildMainScreen(0, fields, panel)
                'Number decimal
                LayoutBuilder5.ConfigureControls(0, 9, fields, panel)

                Dim sections As PanelBuilder.PassSectionWriter
                LayoutBuilder5.SetKeyCodes(0, sections)
                ' 2638 is the only AddSmallButtons code among these five cases that no other case
                ' shares.
                PanelBuilder.AddSmallButtons(2638, sections, fields, panel, 150)

                ' BuildLayout(18) is used only here, and BuildButtonLayout2's second argument 0 is
                ' also unique to this case.
                LayoutBuilder5.BuildLayout(18, fields, panel)
                'Page Position
                LayoutBuilder5.BuildButtonLayout2(0, 0, fields, panel)

            ' This matches case 825 except for FillEntriesByCode(13), BuildRangeLabels(2), the
            ' third equation code 5511 and its two labels.
            Case 827
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 250
                ReDim fields(fieldCount)
                Dim panelHeight As Integer = 153
                panel.AddPanel(panelHeight, 270, True)
                Dim header As String
                header = StringTable.GetResourceString(1186740)
                fields(1) = panel.BuildSummary(1, 944, 3690, header, 155)
                LayoutBuilder5.FillThresholdRows(2, fields, panel)
                LayoutBuilder5.FillEntriesByCode(13, fields, panel)
                LayoutBuilder5.BuildButtonPanel(0, panelHeight, fields, panel)
                LayoutBuilder5.PopulateVariantButtons(0, panelHeight, fields, panel)
                LayoutBuilder5.BuildRangeLabels(2, fields, panel)

                Dim eqlist1(2) As Integer
                eqlist1(0) = 3692
                eqlist1(1) = 5506
                ' 5511 appears only in this case.
                eqlist1(2) = 5511
                Dim eqlistC1(2) As String
                eqlistC1(0) = StringTable.GetResourceString(879719)
                eqlistC1(1) = StringTable.GetResourceString(871115)
                eqlistC1(2) = StringTable.GetResourceString(892473)

                LayoutBuilder5.BuildTables(1, eqlist1, eqlistC1, fields, panel)
                'Column result
                LayoutBuilder5.BuildMainScreen(0, fields, panel)
                'Number decimal
                LayoutBuilder5.ConfigureControls(0, 7, fields, panel)

                Dim sections As PanelBuilder.PassSectionWriter
                LayoutBuilder5.SetKeyCodes(0, sections)
                PanelBuilder.AddSmallButtons(4071, sections, fields, panel, 150)

                LayoutBuilder5.BuildLayout(0, fields, panel)
                'Page Position
                LayoutBuilder5.BuildButtonLayout2(0, 1, fields, panel)

            ' This shares FillThresholdRows(3), ConfigureControls 8, code 4074, BuildLayout(1) and
            ' BuildButtonLayout2 second argument 2 with case 829.
            Case 828 'proportion
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 250
                ReDim fields(fieldCount)
                Dim panelHeight As Integer = 153
                panel.AddPanel(panelHeight, 270, True)
                Dim header As String
                header = StringTable.GetResourceString(1186740)
                fields(1) = panel.BuildSummary(1, 944, 3690, header, 155)
                LayoutBuilder5.FillThresholdRows(3, fields, panel)
                LayoutBuilder5.FillEntriesByCode(14, fields, panel)
                LayoutBuilder5.BuildButtonPanel(0, panelHeight, fields, panel)
                LayoutBuilder5.PopulateVariantButtons(0, panelHeight, fields, panel)
                LayoutBuilder5.BuildRangeLabels(3, fields, panel)

                Dim eqlist1(2) As Integer
                eqlist1(0) = 3692
                eqlist1(1) = 5506
                eqlist1(2) = 5507
                Dim eqlistC1(2) As String
                eqlistC1(0) = StringTable.GetResourceString(879719)
                eqlistC1(1) = StringTable.GetResourceString(1156679)
                ' 1186763 labels the third equation code, 5507, the same code cases 825 and 826
                ' use there.
                eqlistC1(2) = StringTable.GetResourceString(1186763)
                LayoutBuilder5.BuildTables(1, eqlist1, eqlistC1, fields, panel)
                'Column result
                LayoutBuilder5.BuildMainScreen(0, fields, panel)
                'Number decimal
                LayoutBuilder5.ConfigureControls(0, 8, fields, panel)
                Dim sections As PanelBuilder.PassSectionWriter
                LayoutBuilder5.SetKeyCodes(0, sections)
                PanelBuilder.AddSmallButtons(4074, sections, fields, panel, 150)

                LayoutBuilder5.BuildLayout(1, fields, panel)
                'Page Position
                LayoutBuilder5.BuildButtonLayout2(0, 2, fields, panel)

            ' This is the same as case 828 except for FillEntriesByCode(15), BuildRangeLabels(4),
            ' the third equation code 5516 and all three labels.
            Case 829
                api_function_list = StringTable.GetResourceString(878039)
                fieldCount = 250
                ReDim fields(fieldCount)
                Dim panelHeight As Integer = 153
                panel.AddPanel(panelHeight, 270, True)
                Dim header As String
                header = StringTable.GetResourceString(1186740)
                fields(1) = panel.BuildSummary(1, 944, 3690, header, 155)
                LayoutBuilder5.FillThresholdRows(3, fields, panel)
                LayoutBuilder5.FillEntriesByCode(15, fields, panel)
                LayoutBuilder5.BuildButtonPanel(0, panelHeight, fields, panel)
                LayoutBuilder5.PopulateVariantButtons(0, panelHeight, fields, panel)
                LayoutBuilder5.BuildRangeLabels(4, fields, panel)

                Dim eqlist1(2) As Integer
                eqlist1(0) = 3692
                eqlist1(1) = 5506
                ' 5516 appears only in this case.
                eqlist1(2) = 5516
                Dim eqlistC1(2) As String
                eqlistC1(0) = StringTable.GetResourceString(89543)
                eqlistC1(1) = StringTable.GetResourceString(867734)
                eqlistC1(2) = StringTable.GetResourceString(990384)

                LayoutBuilder5.BuildTables(1, eqlist1, eqlistC1, fields, panel)
                'Column result
                LayoutBuilder5.BuildMainScreen(0, fields, panel)
                'Number decimal
                LayoutBuilder5.ConfigureControls(0, 8, fields, panel)
                Dim sections As PanelBuilder.PassSectionWriter
                LayoutBuilder5.SetKeyCodes(0, sections)
                PanelBuilder.AddSmallButtons(4074, sections, fields, panel, 150)
                ' These are the same closing calls and arguments as case 828.
                LayoutBuilder5.BuildLayout(1, fields, panel)
                'Page Position
                LayoutBuilder5.BuildButtonLayout2(0, 2, fields, panel)

        End Select

    End Sub

End Module
