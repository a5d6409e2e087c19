Imports Pass2023.Enums

''' <summary>
''' Screen and report layouts for a group of procedure codes. Each code builds its panels by calling
''' PS in a fixed sequence, and that sequence is itself part of the layout.
''' </summary>
Module ReportLayoutBuilder2

#Region "Program-Defined Procedures"

    ''' <summary>
    ''' Fills the layout for procedure code nProg. Every parameter is ByRef. sProg_Title and
    ''' nData_Sets are set. sData_Set_Names is replaced by a new array with upper bound nData_Sets,
    ''' each used slot holding the string a PS call returns for its control. PS receives the panels
    ''' in the order the calls run. Slot numbers mean different things in different cases.
    ''' </summary>
    Public Sub BuildPageLayout(ByRef nProg As Integer, ByRef sProg_Title As String, ByRef nData_Sets As Integer, ByRef sData_Set_Names() As String, ByRef PS As PanelBuilder.PanelContext)
        ' nWidth1 and nWidth2 are the widths passed to AddListItem and AddListOption in cases
        ' 690–696. Cases 697–699 pass literal zeros and never read them. As locals they start at 0
        ' on each call, so each case sets them before its report list. Report-list values by case:
        ' 690 and 691 use 65 and 40, 692 uses 65 and 50, 694 uses 65 and 40, 695 uses 65 and 45,
        ' and 696 uses 65 and 75.
        Dim nWidth1 As Integer
        Dim nWidth2 As Integer
        ' nHeight is set to 60 once in each OneGroupN case, just before the report title, and no
        ' later line changes it. Every AddListItem and AddListOption in 690–696 passes it as the
        ' fifth argument, so a case's report items and chart options share one height. Changing
        ' the 60 in one case affects both lists of that case and no other case.
        Dim nHeight As Integer
        ' nTop is assigned only in 692 (614) and in 694–696 (617). It feeds the two
        ' InputSpreadsheet tool buttons in slots 115 and 116, and in 694 also the button spec in
        ' slot 78 as nTop - 44. The cases that never assign nTop also never read it, so its
        ' starting value of 0 reaches no call.
        Dim nTop As Integer
        ' nListWidth is assigned only in 692 and 694, both times to 302. 692 reads it for the list
        ' boxes in slots 120 and 45, and 694 reads it for slots 45 and 130. Every other list box
        ' passes a literal width of 270, 300, 220, 305 or 325. Editing the 302 therefore changes
        ' two list boxes in each of those two cases and nothing in the rest.
        Dim nListWidth As Integer
        ' sList1 to sList6 each hold one list text, built shortly before the control that uses it.
        ' In 690–696, sList1 always feeds BuildSummary for slot 186. In 698 it holds the
        ' separator-joined part lists for list boxes 313 and 323, and in 699 it holds the
        ' FormatList text for the list box in slot 67. sList6 is set only in 696, for the list box
        ' in slot 92.
        Dim sList1 As String
        Dim sList2 As String
        Dim sList3 As String
        Dim sList4 As String
        Dim sList5 As String
        Dim sList6 As String
        ' sPart1 to sPart5 are pieces joined with & into summary or list text. 698 and 699
        ' overwrite them as they go: first sPart2 and sPart3 for the summary, then sPart1 to
        ' sPart4 for list box 313, then sPart1 to sPart5 for list box 323. Each join uses the
        ' values current at that line, so moving an assignment past a join changes the text.
        ' sPart5 is set only in 698 and 699.
        Dim sPart1 As String
        Dim sPart2 As String
        Dim sPart3 As String
        Dim sPart4 As String
        Dim sPart5 As String
        ' sTitle is set only in 697 and 699. In 697 it holds the two summary parts joined around
        ' resource 39637. In 699 it is assigned three times: once for the summary, then once each
        ' for list boxes 313 and 323.
        Dim sTitle As String
        ' fieldIndexes is used only in 697. There FifthCode is set to 110, and the value is passed
        ' to the ParseFieldValues overload that takes a PassFieldIndexes argument. No other case
        ' touches it.
        Dim fieldIndexes As PanelBuilder.PassFieldIndexes
        ' sectionWriter1 is used by 698 and sectionWriter2 by 699. Each gets CaptionId15 = 65 and
        ' CaptionId16 = 66 and is then passed to the AddPlainButtons overload that takes a writer.
        ' Only one Case block runs per call, so at most one of the two is set in any call.
        Dim sectionWriter1 As PanelBuilder.PassSectionWriter
        Dim sectionWriter2 As PanelBuilder.PassSectionWriter
        ' An nProg not listed here matches no Case. sProg_Title, nData_Sets and sData_Set_Names
        ' then keep whatever the caller passed in, and PS gets no panels.
        Select Case nProg
            ' Case 690 builds four panels in this order: the main input panel (220 by 270), a
            ' panel of 265 by 100 for slots 128–132, the report panel (150 by 285) and the chart
            ' panel (100 by 140). Cases 691 and 696 are the only others with the 265 by 100 panel.
            ' 692, 694 and 695 go straight from the main panel to the report panel. The three
            ' cases with that panel are also the three that use title resource 889648.
            Case 690
                ' The title, the count and the array all reach the caller because the parameters
                ' are ByRef. Resource 889648 is shared with 691 and 696, while 692, 694, 695 and
                ' 697–699 use 878039. nProg is read only by Select Case and never written, so the
                ' caller's variable comes back unchanged.
                sProg_Title = StringTable.GetResourceString(889648)
                ' 210 is the upper bound in every OneGroupN case (690–696), and 697–699 use 345.
                ' The same variable is returned to the caller and used by the ReDim just below, so
                ' the reported count and the array's upper bound always agree.
                nData_Sets = 210
                ' ReDim without Preserve gives the caller a new array with indexes 0 to
                ' nData_Sets, so 211 slots here, all Nothing. Nothing from a previous call
                ' survives. Slots this case never assigns stay Nothing; 0, 1 and 2 are examples
                ' here. Index 210, filled by AddExtraCheckBox below, is valid only because the
                ' upper bound is inclusive.
                ReDim sData_Set_Names(nData_Sets)
                ' Only the first AddPanel of each case passes True as the third argument. The one
                ' exception is 697's chart panel.
                PS.AddPanel(220, 270, True)
                ' The summary list comes from a single resource here, while 692–696 build it from
                ' two joined parts. In 690–696, BuildSummary always passes 1, 3596 and 130 around
                ' the list. 697 passes 0, 3545 and 120, and 698 and 699 pass 0, 3647 and 120.
                ' FormatList is itself a PS call, and it runs before BuildSummary.
                sList1 = PS.FormatList(StringTable.GetResourceString(1146075), "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                ' Headings 139 and 165 and the Power and Alpha range boxes after them are
                ' identical in all of 690–696: the same slots, the same resources, and the numbers
                ' 1286, 2747 and 311, 4430. In 697–699 the same two range boxes use other slots
                ' (10 and 9 in 697, 2 and 3 in 698 and 699), and Alpha's last number becomes 1130
                ' or 4600.
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                ' Headings 30 and 34 use resources 1146114 and 1146179 only in 690 and 691. Cases
                ' 692–696 put 1076713 and 1076778 in the same two slots.
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1146114))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1146179))
                ' Here and in 691, slot 38's input takes text resource 9737 and 4678 as its fifth
                ' argument. 692, 695 and 696 pass 9734 and 3964. This is the short AddInput form:
                ' six arguments ending in 100. The form used further down has nine arguments, with
                ' an empty string and then 270, 0, 0.
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9737), 350, 4678, 100)
                ' This NGroup_GT1 box passes 1897 and 4679. In 692–696, slot 40 remains an
                ' NGroup_GT1 box with 1897, but it has a different label and passes 4893.
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1146212), StringTable.GetResourceString(9737), 1897, 4679)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' sList2 is built before the group title and the tool button, but only the list
                ' box in slot 45 reads it. FormatList is a PS call, so keeping it in this position
                ' keeps the sequence PS receives unchanged.
                sList2 = PS.FormatList(StringTable.GetResourceString(1146267), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1146344))
                ' This InputSpreadsheet tool button passes only the button kind. The buttons in
                ' slots 115 and 116 of 692–696 also pass nTop and 3909, and slot 120 in 696 passes
                ' 0 and 3353.
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                ' This is the full AddListBox form: ListBox2, a label, 0, two numbers, the list
                ' text, a width of 270 and two trailing zeros. The list boxes in slots 39 and 56
                ' of 692–696 stop after the width, and so do all the TwoGroupN list boxes.
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1146417), 0, 3619, 4680, sList2, 270, 0, 0)
                ' Slots 46 and 5 both pass 2747 and differ in label, text resource and the number
                ' 4693 or 4694. Every AddInput that ends in 270, 0, 0 passes 2747 as its fourth
                ' argument, except slot 123 in 696, which passes 2812.
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1146452), StringTable.GetResourceString(1147713), 2747, 4693, "", 270, 0, 0)
                sData_Set_Names(5) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1146506), StringTable.GetResourceString(1147728), 2747, 4694, "", 270, 0, 0)
                ' This GEP5_LE2 range passes 736 and 4695. Slot 4 keeps this range type in
                ' 690–692, 695 and 696, always with 736. Its last number is 4695 in 690 and 691
                ' and 4675 in 692, 695 and 696.
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.GEP5_LE2, StringTable.GetResourceString(1146590), StringTable.GetResourceString(1146631), 736, 4695)
                ' Every MultiLineTextBox in this method passes resource 322374 as its second
                ' string, except slot 133 in 694, which passes 21503. The number after it (4696
                ' here) changes from case to case and from slot to slot.
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1146648), StringTable.GetResourceString(322374), 4696, 0, 0, 0)
                ' Slot 3 holds a StdDevRange box with 735 in 690–692 and 695. Its text resource is
                ' 9731 in 690 and 691 and 21503 in 692 and 695. Case 694 assigns nothing to slot
                ' 3, so there it stays Nothing.
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1146715), StringTable.GetResourceString(9731), 735, 4692)
                ' This second input group exists in this form only in 690: title in slot 119, list
                ' box in 120, inputs in 121 and 126, text box in 123 and ranges in 124 and 125. It
                ' has no tool button of its own. In 692 the same slot numbers hold a similar group
                ' in which slot 126 is a tool button rather than an input. In 696, slot 120 is a
                ' tool button and slot 121 a list box.
                sList3 = PS.FormatList(StringTable.GetResourceString(1146762), "")
                sData_Set_Names(119) = PS.AddGroupTitle(StringTable.GetResourceString(1147743))
                sData_Set_Names(120) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1147004), 0, 3618, 4697, sList3, 270, 0, 0)
                sData_Set_Names(121) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147039), StringTable.GetResourceString(1147864), 2747, 4701, "", 270, 0, 0)
                sData_Set_Names(123) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1147093), StringTable.GetResourceString(322374), 4702, 0, 0, 0)
                ' The calls run in slot order 124, 126, 125, so the array order is not the order
                ' of the controls. PS never receives the slot number in these calls; the index
                ' only decides where each returned string is stored. Here 124 is an SD0 range and
                ' 125 a GE0 range, while 692 uses SD0 and Ratio_GT0.
                sData_Set_Names(124) = PS.AddRangeBox(_RangeType.SD0, StringTable.GetResourceString(1147879), StringTable.GetResourceString(21503), 735, 4698)
                sData_Set_Names(126) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147237), StringTable.GetResourceString(1147713), 2747, 4699, "", 270, 0, 0)
                sData_Set_Names(125) = PS.AddRangeBox(_RangeType.GE0, StringTable.GetResourceString(1147304), StringTable.GetResourceString(21503), 736, 4700)
                ' In 690, 691 and 692, group 113 closes the main panel with the StdDev tool button
                ' in slot 7 and the StdDevRange box in slot 44. 695 and 696 use slot 93 as the
                ' title of a larger standard-deviation group, and 694 gives slot 113 a different
                ' title and a different group.
                sData_Set_Names(113) = PS.AddGroupTitle(StringTable.GetResourceString(1125677))
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                ' Slot 44 uses the longer range form, with an empty string and three zeros after
                ' 349 and 4653. 692 keeps 349 and 4653 but passes text resource 21503 instead of
                ' 9731. 695 and 696 pass 4726 with a different label.
                sData_Set_Names(44) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 349, 4653, "", 0, 0, 0)
                ' This 265 by 100 panel holds only headings and inputs, in slots 128–132. Its
                ' inputs use the short AddInput form, ending in 100 or 120.
                PS.AddPanel(265, 100)
                sData_Set_Names(128) = PS.AddHeading(StringTable.GetResourceString(890308))
                ' Slots 129 and 130 pass the same arguments apart from the label resource.
                sData_Set_Names(129) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147345), StringTable.GetResourceString(2696), 3616, 4649, 100)
                sData_Set_Names(130) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147424), StringTable.GetResourceString(2696), 3616, 4649, 100)
                ' This second heading of the panel is followed by one input with 3617, 4647 and
                ' 120, the only input in the method that ends in 120.
                sData_Set_Names(131) = PS.AddHeading(StringTable.GetResourceString(1147511))
                sData_Set_Names(132) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1142655), StringTable.GetResourceString(1147572), 3617, 4647, 120)
                ' The report panel (150 by 285) is built the same way in every case from 690 to
                ' 696. The order is heading 185, check box 182 (246747, 1, 226), check box 28, the
                ' slot 175 input, ParseFieldValues, then the four ordered check boxes. 697–699
                ' keep this order with other slots and use AddNumberedCheckBox and AddOptionsBox.
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                ' The FormatList call in the argument list runs before AddCheckBox, because Visual
                ' Basic evaluates arguments before it makes the call. PS therefore receives
                ' FormatList first and AddCheckBox second. Slot 28 passes 252569, 1 and 1483 in
                ' every OneGroupN case, while 697–699 put AddNumberedCheckBox(46) in slot 28
                ' instead.
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                ' The single input in slot 175 is added after EndUpdate and before BeginUpdate,
                ' apart from the controls on either side. Keep the three lines together and in
                ' this order. Every later PS call runs after BeginUpdate, like the calls above
                ' EndUpdate.
                PS.EndUpdate()
                ' This call is identical in every OneGroupN case: an empty label, text 21503, 371
                ' and 1121, an empty string, then 60, 205 and 1. It is the only AddInput in the
                ' method with an empty label.
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                ' ParseFieldValues receives the array as it stands at this point. Slots assigned
                ' above are already set; slots assigned below (180, 90, 210, 181, the report list
                ' and the chart options) are still Nothing. Moving an assignment across this call
                ' changes what it receives.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                ' Every case in this method calls these four in the order First, Third, Extra,
                ' Second. Each one writes its own slot, but they are PS calls that run in
                ' sequence, so their order is part of the layout.
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                ' Slot 90 is the only slot that gets the same check box in every case. The other
                ' three check boxes change slots with the layout group: 180, 210 and 181 in
                ' 690–696; 161, 341 and 47 in 697; 10, 343 and 47 in 698; and 10, 342 and 47 in
                ' 699.
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                ' The widths are set after the ordered check boxes and before the report title,
                ' and the report items are the first calls to read them. nWidth1 is passed to the
                ' items before PushState and nWidth2 to the items after RestoreCursor.
                nWidth1 = 65
                nWidth2 = 40
                nHeight = 60
                ' The report title is in slot 140 for 690–696, in slot 300 for 697 and in slot 38
                ' for 698 and 699.
                sData_Set_Names(140) = PS.AddReportTitle()
                ' SaveCursor stores the point that RestoreCursor returns to for the second column
                ' below. Adding a control between the two calls moves where the second column
                ' starts.
                PS.SaveCursor()
                ' Each report item passes 5, 3361 and 2331 before the height, 0 and the width, and
                ' only the label changes. The chart options further down pass 2332 instead of
                ' 2331. The slot 16 item in 692 and 694, the slot 9 item in 694 and the slot 345
                ' item in 698 pass 3 instead of 5. Here the first column has six items: 11, 13,
                ' 14, 22, 36 and 37.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(1147587), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(22) = PS.AddListItem(StringTable.GetResourceString(1147596), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(36) = PS.AddListItem(StringTable.GetResourceString(1147605), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(37) = PS.AddListItem(StringTable.GetResourceString(1147614), 5, 3361, 2331, nHeight, 0, nWidth1)
                ' This sequence lays out a second column. PushState keeps the current state.
                ' RestoreCursor goes back to the point stored by SaveCursor, and
                ' SetSecondaryBase(210) sets the base for the items that follow. PopState then
                ' undoes PushState. The two SetSecondaryBase(0) calls after it return the base to
                ' zero so the heading and text box below are not placed with base 210.
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                ' The second column has five items at nWidth2, which is 40 in this case. Their
                ' labels are used again by chart options below: 1047983 by slot 76, 1137229 by 77,
                ' 910419 by 85, 910387 by 86 and 903577 by 20.
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(33) = PS.AddListItem(StringTable.GetResourceString(1137229), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(6) = PS.AddListItem(StringTable.GetResourceString(910419), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(35) = PS.AddListItem(StringTable.GetResourceString(910387), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                ' Heading 147 (resource 846160) and the TextBox2 in slot 163 (846192, empty text,
                ' 1034, 510, 0, 80) are the same in every OneGroupN case. 697–699 build the
                ' matching text box with BuildControl into slot 13, using 846192 and 510, 0, 80
                ' again.
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' The first argument differs in each of cases 690–696: 3624, 3625, 3630, 3632,
                ' 3636, 3639. Copy the value for the case being edited, not a neighbour's.
                PanelBuilder.AddSmallButtons(3624, sData_Set_Names, PS, 170)
                ' The chart panel is 100 by 140 in every OneGroupN case. 697 opens a 170 by 150
                ' panel that passes True, and 698 and 699 open one of 117 by 60.
                PS.AddPanel(100, 140)
                ' The chart title is in slot 89 here. In 697–699 the chart title is in slot 18,
                ' and slot 89 holds a label built by AddLabel near the top of the case.
                sData_Set_Names(89) = PS.AddChartTitle()
                ' No RestoreCursor follows this SaveCursor before the second SaveCursor at the
                ' input heading, so the chart options are added as one run with no second column.
                PS.SaveCursor()
                ' The widths are set again before the chart options. nWidth1 was 65 already, and
                ' nWidth2 changes from 40 to 65. nHeight is not reset, so the chart options use
                ' the 60 set for the report list.
                nWidth1 = 65
                nWidth2 = 65
                ' Each chart option matches a report item by label. Slot 8 matches report slot 11
                ' (841709), 21 matches 13, 76 matches 10, 77 matches 33, 85 matches 6, 86 matches
                ' 35 and 20 matches 19. Report items 14, 22, 36 and 37 have no chart option in
                ' this case. Adding or relabelling an item in one list means editing the matching
                ' slot in the other.
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(85) = PS.AddListOption(StringTable.GetResourceString(910419), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(86) = PS.AddListOption(StringTable.GetResourceString(910387), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(77) = PS.AddListOption(StringTable.GetResourceString(1137229), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, nHeight, 0, nWidth1)
                ' The base is already zero here. This call keeps the chart options and the
                ' following heading at base zero.
                PS.SetSecondaryBase(0)
                ' Heading 109 (resource 1045667) opens the input section in every OneGroupN case.
                ' 697–699 use slot 19 with resource 846438 instead.
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                ' The first input column is 65 wide in 690–695 and 75 in 696. 697–699 call SetSize
                ' with 140 as its second value instead of SetWidth.
                PS.SetWidth(65)
                ' Every input in this section ends in 1132, in all nine cases. Slot 167 always
                ' carries label 933433, but its text resource and number change by case: 3622 here
                ' and in 691, 427 in 692 and 695, 3615 in 694 and 3771 in 696. 699 gives the same
                ' label to slot 302, with 3658.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1147623), 3622, 1132)
                ' In all of 690–696, the Power input (label 841709, text 277655, 397) is in slot
                ' 154 and the Alpha input (841731, 1045768, 395) is in slot 162. 697 puts them in
                ' slots 159 and 155, and 698 and 699 put them in slots 58 and 56.
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Only 690 and 691 give slot 153 label 1129808 with 3631. 692–696 put 14668, 74384
                ' and 3445 there, and 697 gives label 1129808 to slot 157 with 3443.
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3631, 1132)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147644), StringTable.GetResourceString(1147661), 3608, 1132)
                sData_Set_Names(151) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147676), StringTable.GetResourceString(1147693), 3600, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                ' The input columns use a base of 280, while the report columns use 210. The two
                ' bases are set separately, so changing one does not move the other.
                PS.SetSecondaryBase(280)
                PS.SetWidth(40)
                ' The second input column holds five inputs here: 170, 150, 156, 152 and 158. Slot
                ' 170 (1047983, 317154, 3610) is identical in every OneGroupN case. Slot 158
                ' (903577, 921204, 426) is identical in all of them except 694, which puts label
                ' 1145999 in that slot.
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1137229), StringTable.GetResourceString(1137332), 3613, 1132)
                sData_Set_Names(156) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(910419), StringTable.GetResourceString(921199), 3620, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(910387), StringTable.GetResourceString(1147708), 3621, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                PS.PopState(True)
                ' Zeroing the base after the last column leaves PS at base zero when this case
                ' ends.
                PS.SetSecondaryBase(0)

            ' Case 691 has the same structure as 690 with fewer parts. It has no second input
            ' group in slots 119–126. Its report and chart lists leave out slots 22, 37, 33, 35,
            ' 77 and 86. Its second input column leaves out slots 150, 151 and 152.
            Case 691
                ' Visual Basic's Select Case runs only the block that matches, so nothing from 690
                ' carries into 691. Every line of 691 up to and including slot 45's list box
                ' repeats 690 with the same arguments.
                sProg_Title = StringTable.GetResourceString(889648)
                nData_Sets = 210
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(220, 270, True)
                sList1 = PS.FormatList(StringTable.GetResourceString(1146075), "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1146114))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1146179))
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9737), 350, 4678, 100)
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1146212), StringTable.GetResourceString(9737), 1897, 4679)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                sList2 = PS.FormatList(StringTable.GetResourceString(1146267), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1146344))
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1146417), 0, 3619, 4680, sList2, 270, 0, 0)
                ' Cases 690 and 691 share labels for slots 46, 48 and 3, but pass different
                ' numbers. Slot 46 gets 4693 in 690 and 4703 here, slot 48 gets 4696 and 4705, and
                ' slot 3 gets 4692 and 4704. Check these numbers before copying a line between the
                ' two cases.
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1146452), StringTable.GetResourceString(1147713), 2747, 4703, "", 270, 0, 0)
                ' Slots 5 and 4 are unchanged from 690, unlike slots 46, 48 and 3 around them.
                sData_Set_Names(5) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1146506), StringTable.GetResourceString(1147728), 2747, 4694, "", 270, 0, 0)
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.GEP5_LE2, StringTable.GetResourceString(1146590), StringTable.GetResourceString(1146631), 736, 4695)
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1146648), StringTable.GetResourceString(322374), 4705, 0, 0, 0)
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1146715), StringTable.GetResourceString(9731), 735, 4704)
                ' Group 113 comes straight after slot 3, so slots 119–126 stay Nothing in this
                ' case.
                sData_Set_Names(113) = PS.AddGroupTitle(StringTable.GetResourceString(1125677))
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                ' The second panel in this case has the same slots and arguments as in 690.
                sData_Set_Names(44) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(9731), 349, 4653, "", 0, 0, 0)
                PS.AddPanel(265, 100)
                sData_Set_Names(128) = PS.AddHeading(StringTable.GetResourceString(890308))
                sData_Set_Names(129) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147345), StringTable.GetResourceString(2696), 3616, 4649, 100)
                sData_Set_Names(130) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147424), StringTable.GetResourceString(2696), 3616, 4649, 100)
                sData_Set_Names(131) = PS.AddHeading(StringTable.GetResourceString(1147511))
                sData_Set_Names(132) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1142655), StringTable.GetResourceString(1147572), 3617, 4647, 120)
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                PS.EndUpdate()
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                nWidth1 = 65
                nWidth2 = 40
                nHeight = 60
                sData_Set_Names(140) = PS.AddReportTitle()
                PS.SaveCursor()
                ' The first report column has four items here (11, 13, 14, 36) and the second has
                ' three (10, 6, 19). Slot 36 keeps 690's label 1147605.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(1147587), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(36) = PS.AddListItem(StringTable.GetResourceString(1147605), 5, 3361, 2331, nHeight, 0, nWidth1)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(6) = PS.AddListItem(StringTable.GetResourceString(910419), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3625, sData_Set_Names, PS, 170)
                PS.AddPanel(100, 140)
                sData_Set_Names(89) = PS.AddChartTitle()
                PS.SaveCursor()
                nWidth1 = 65
                nWidth2 = 65
                ' There are five chart options, each matched by label to a report item: 8 with 11,
                ' 21 with 13, 85 with 6, 76 with 10 and 20 with 19.
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(85) = PS.AddListOption(StringTable.GetResourceString(910419), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, nHeight, 0, nWidth1)
                PS.SetSecondaryBase(0)
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                PS.SetWidth(65)
                ' There are four inputs in the first column and four in the second. Slot 157, with
                ' label 1147644 and 3608, is in the second column here but in the first column in
                ' 690.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1147623), 3622, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3631, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(280)
                ' The width is set to 65 again for the second column here, so both columns are as
                ' wide. In 690 the second column is 40.
                PS.SetWidth(65)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1147644), StringTable.GetResourceString(1147661), 3608, 1132)
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                sData_Set_Names(156) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(910419), StringTable.GetResourceString(921199), 3620, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                PS.PopState(True)
                PS.SetSecondaryBase(0)

            ' Case 692 adds a second summary part, two tool buttons placed at nTop, two list-box
            ' groups (slots 39–49 and 56–58), and a wider input section. Most slot numbers match
            ' 690, but the controls in them differ.
            Case 692
                ' 692 is the first case with title 878039, a 225-wide main panel, two summary
                ' parts and the two nTop tool buttons. 694 and 695 repeat this opening exactly
                ' through slot 32.
                sProg_Title = StringTable.GetResourceString(878039)
                nData_Sets = 210
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(225, 270, True)
                sPart1 = StringTable.GetResourceString(1147926)
                sPart2 = StringTable.GetResourceString(1147955)
                ' The two parts are joined with no text between them. Cases 697–699 put resource
                ' 39637 between parts. Changing one style to the other changes the summary string.
                sList1 = PS.FormatList(sPart1 & sPart2, "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                ' nTop is assigned before the two headings, and slot 115 is the first call that
                ' reads it.
                nTop = 614
                ' Headings 30 and 34 take resources 1076713 and 1076778 in all of 692–696.
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1076713))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1076778))
                ' Slots 115 and 116 are built with identical arguments. Each gets its own return
                ' value.
                sData_Set_Names(115) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(116) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                ' nListWidth is set early, but in this case it is first read by the list boxes in
                ' slots 120 and 45. The list boxes in slots 39 and 56 just below pass 270
                ' directly, so changing nListWidth does not affect them.
                nListWidth = 302
                sList2 = PS.FormatList(StringTable.GetResourceString(1143934), "")
                ' This is the first list-box group of 692–696: list box 39, inputs 41 and 42,
                ' NGroup_GT1 ranges 40 and 49, and text box 43. Both range boxes pass 1897 and
                ' differ in their last number, 4893 and 4850. 694–696 use these slots and numbers
                ' but give slots 40, 49 and 43 the labels 1148126, 1148181 and 1148246.
                sData_Set_Names(39) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, sList2, 270)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1144139), StringTable.GetResourceString(9737), 1897, 4893)
                sData_Set_Names(49) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1144194), StringTable.GetResourceString(9737), 1897, 4850)
                sData_Set_Names(43) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144259), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                ' The second list-box group, with list box 56, input 57 and text box 58, is
                ' identical in 692–696. List box 56 reuses label 1076924 from slot 39, and input
                ' 57 reuses text 962629 from slot 42.
                sList3 = PS.FormatList(StringTable.GetResourceString(1144320), "")
                sData_Set_Names(56) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, sList3, 270)
                sData_Set_Names(57) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                sData_Set_Names(58) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' Group 119 here consists of sList4 from 1147976, tool button 126, list box 120 at
                ' nListWidth, input 121, text box 123 and ranges 125 and 124. Only 690 and 692 put
                ' a list box in slot 120.
                sList4 = PS.FormatList(StringTable.GetResourceString(1147976), "")
                sData_Set_Names(119) = PS.AddGroupTitle(StringTable.GetResourceString(1148097))
                sData_Set_Names(126) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(120) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1144683), 0, 3627, 4707, sList4, nListWidth, 0, 0)
                sData_Set_Names(121) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144712), StringTable.GetResourceString(1145036), 2747, 4708, "", 270, 0, 0)
                sData_Set_Names(123) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145413), StringTable.GetResourceString(322374), 4709, 0, 0, 0)
                ' This Ratio_GT0 range passes 736 and 4676, where 690 puts a GE0 range in this
                ' slot. It comes before the SD0 box in slot 124, the reverse of 690's order for
                ' these two slots.
                sData_Set_Names(125) = PS.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1144845), StringTable.GetResourceString(1144884), 736, 4676)
                sData_Set_Names(124) = PS.AddRangeBox(_RangeType.SD0, StringTable.GetResourceString(1144814), StringTable.GetResourceString(21503), 735, 4710)
                ' Group 112 is built after group 119 here, the reverse of 690. Its list box reads
                ' sList5 and nListWidth, and its slot 4 range is still GEP5_LE2 but with text
                ' 1144884 and 4675.
                sList5 = PS.FormatList(StringTable.GetResourceString(1144905), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1144966))
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3626, 4706, sList5, nListWidth, 0, 0)
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(321868), 2747, 4711, "", 270, 0, 0)
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.GEP5_LE2, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1144884), 736, 4675)
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1146648), StringTable.GetResourceString(322374), 4712, 0, 0, 0)
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1145151), StringTable.GetResourceString(21503), 735, 4713)
                sData_Set_Names(113) = PS.AddGroupTitle(StringTable.GetResourceString(1125677))
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                sData_Set_Names(44) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 349, 4653, "", 0, 0, 0)
                ' 692 has no 265 by 100 panel. The report panel opens straight after slot 44, and
                ' slots 128–132 stay Nothing.
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                PS.EndUpdate()
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                ' At 50, this case has the widest second report column among 690–695.
                nWidth1 = 65
                nWidth2 = 50
                nHeight = 60
                sData_Set_Names(140) = PS.AddReportTitle()
                PS.SaveCursor()
                ' The first column has six items (11, 13, 18, 16, 14, 22) and the second has five.
                ' Slot 14 takes label 921225 here and in 694–696, while 690 and 691 use 1147587.
                ' Slot 18 (883240) appears for the first time in this case.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                ' This item passes 3 where its neighbours pass 5. In 694 the same item also passes
                ' 3, but in 695 and 696 it passes 5.
                sData_Set_Names(18) = PS.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(16) = PS.AddListItem(StringTable.GetResourceString(1145182), 3, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(22) = PS.AddListItem(StringTable.GetResourceString(986319), 5, 3361, 2331, nHeight, 0, nWidth1)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                ' Slots 6 and 35 take labels 1145187 and 1145196 here. The chart options in slots
                ' 85 and 86 and the inputs in slots 156 and 152 use these two labels again.
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(33) = PS.AddListItem(StringTable.GetResourceString(1137229), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(6) = PS.AddListItem(StringTable.GetResourceString(1145187), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(35) = PS.AddListItem(StringTable.GetResourceString(1145196), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                ' The base is zeroed again after PopState, as in 690. The heading in slot 147 must
                ' not be placed with base 210.
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3630, sData_Set_Names, PS, 170)
                PS.AddPanel(100, 140)
                sData_Set_Names(89) = PS.AddChartTitle()
                PS.SaveCursor()
                nWidth1 = 65
                nWidth2 = 65
                ' The seven chart options run in the order 8, 21, 20, 85, 86, 76, 77, matching
                ' report items 11, 13, 19, 6, 35, 10 and 33 by label. Report items 18, 16, 14 and
                ' 22 have no chart option.
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(85) = PS.AddListOption(StringTable.GetResourceString(1145187), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(86) = PS.AddListOption(StringTable.GetResourceString(1145196), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(77) = PS.AddListOption(StringTable.GetResourceString(1137229), 5, 3361, 2332, nHeight, 0, nWidth1)
                PS.SetSecondaryBase(0)
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                PS.SetWidth(65)
                ' The first column has eight inputs. Slot 167 passes 1003146 and 427 here and in
                ' 695. Slots 155, 159, 161 and 172 are new compared with 690 and 691. Slot 155
                ' reuses 883240 and slot 172 reuses 1145182, the labels of report slots 18 and 16.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1003146), 427, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                sData_Set_Names(155) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3765, 1132)
                sData_Set_Names(159) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3443, 1132)
                sData_Set_Names(161) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3756, 1132)
                sData_Set_Names(172) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3766, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(280)
                ' The second input column in this case is 60 wide. Case 690 uses 40 and case 695
                ' uses 45.
                PS.SetWidth(60)
                ' The second column has seven inputs at width 60. Slots 157 and 151 carry labels
                ' 1145284 and 1145316 with 3608 and 3600. 690 passes the same two numbers for
                ' these slots with other labels.
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145284), StringTable.GetResourceString(1145299), 3608, 1132)
                sData_Set_Names(151) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145316), StringTable.GetResourceString(1145331), 3600, 1132)
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1137229), StringTable.GetResourceString(1137332), 3613, 1132)
                sData_Set_Names(156) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145187), StringTable.GetResourceString(1145348), 3628, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145196), StringTable.GetResourceString(1145355), 3629, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                PS.PopState(True)
                PS.SetSecondaryBase(0)

            ' Case 694 follows 692, but the group in slots 112–48 uses a Ratio_GT0 range box in
            ' slot 4. It also has a third group in slots 113–134, started by the button spec
            ' derived from nTop.
            Case 694
                sProg_Title = StringTable.GetResourceString(878039)
                nData_Sets = 210
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(225, 270, True)
                sPart1 = StringTable.GetResourceString(1147926)
                sPart2 = StringTable.GetResourceString(1147955)
                sList1 = PS.FormatList(sPart1 & sPart2, "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                ' Cases 694, 695 and 696 set nTop to 617, and 692 sets 614. The value positions
                ' the two tool buttons just below and, in this case, the button spec in slot 78.
                nTop = 617
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1076713))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1076778))
                sData_Set_Names(115) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(116) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                ' The last number here is 4671, where 692, 695 and 696 pass 3964 for the same
                ' slot.
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 4671, 100)
                ' The two list-box groups from here to slot 58 match 692, apart from the labels of
                ' slots 40, 49 and 43 noted above.
                sList2 = PS.FormatList(StringTable.GetResourceString(1143934), "")
                sData_Set_Names(39) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, sList2, 270)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148126), StringTable.GetResourceString(9737), 1897, 4893)
                sData_Set_Names(49) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148181), StringTable.GetResourceString(9737), 1897, 4850)
                sData_Set_Names(43) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1148246), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                sList3 = PS.FormatList(StringTable.GetResourceString(1144320), "")
                sData_Set_Names(56) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, sList3, 270)
                sData_Set_Names(57) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                sData_Set_Names(58) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' nListWidth is assigned after heading 160 here, later than in 692, but still
                ' before slot 45 first reads it.
                nListWidth = 302
                ' sList4 is built from 1145478, the same resource 696 uses for its own sList4. In
                ' this case the slot 45 list box passes 3606 and 4660.
                sList4 = PS.FormatList(StringTable.GetResourceString(1145478), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1144966))
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3606, 4660, sList4, nListWidth, 0, 0)
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(321868), 2747, 4719, "", 270, 0, 0)
                ' The Ratio_GT0 box takes text 1148277 and 4675, where 692's GEP5_LE2 box in this
                ' slot passes 1144884 and 4675.
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1148277), 736, 4675)
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145521), StringTable.GetResourceString(322374), 4720, 0, 0, 0)
                ' Slot 113 takes title 1145586 here, while 690–692 use 1125677. This case has no
                ' group 119, so slots 119–126 stay Nothing.
                sData_Set_Names(113) = PS.AddGroupTitle(StringTable.GetResourceString(1145586))
                ' The top passed here is derived from nTop, so it moves whenever nTop changes.
                ' Here nTop is 617, so the value passed is 617 - 44 = 573. Case 692 sets nTop to
                ' 614 but makes no such call.
                sData_Set_Names(78) = PS.BuildButtonSpec(_ToolButton.InputSpreadsheet, nTop - 44, 0, 0, 0)
                ' The StdDev tool button is in slot 7 in every OneGroupN case, but only here does
                ' it follow a button spec, the one in slot 78.
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                sList5 = PS.FormatList(StringTable.GetResourceString(1148300), "")
                ' This list box passes 1 as its third argument. Every other AddListBox in this
                ' method passes 0.
                sData_Set_Names(130) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1145742), 1, 3603, 4666, sList5, nListWidth, 0, 0)
                ' Input 131, range 135 and text box 133 complete the third group. Slot 131 is a
                ' heading in 690 and 691, and this is the only case that fills slots 133–135.
                sData_Set_Names(131) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145769), StringTable.GetResourceString(320462), 2747, 4862, "", 270, 0, 0)
                sData_Set_Names(135) = PS.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(1145830), StringTable.GetResourceString(315786), 736, 4677)
                sData_Set_Names(133) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145867), StringTable.GetResourceString(21503), 4668, 0, 0, 0)
                ' Slot 134 holds a StdDevRange box with 735 and 4670. 694 builds no range in slot
                ' 3 or slot 44, so this is its only StdDevRange box.
                sData_Set_Names(134) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1148407), StringTable.GetResourceString(21503), 735, 4670)
                ' The report panel opens straight after the third group. Like 692 and 695, this
                ' case has no 265 by 100 panel.
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                PS.EndUpdate()
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                nWidth1 = 65
                nWidth2 = 40
                nHeight = 60
                sData_Set_Names(140) = PS.AddReportTitle()
                PS.SaveCursor()
                ' The first column has five items and the second has four (19, 10, 36, 9). Slot 36
                ' is in the second column with label 1145999, which chart option 75 and input 158
                ' use again below.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(18) = PS.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(16) = PS.AddListItem(StringTable.GetResourceString(1145182), 3, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, nHeight, 0, nWidth1)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                ' In this case the second column starts with slot 19. The other cases list slot 19
                ' near the end of the second column.
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(36) = PS.AddListItem(StringTable.GetResourceString(1145999), 5, 3361, 2331, nHeight, 0, nWidth2)
                ' Slot 9 passes 3 here. The slot 9 item in 695 and 696 passes 5.
                sData_Set_Names(9) = PS.AddListItem(StringTable.GetResourceString(883233), 3, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3632, sData_Set_Names, PS, 170)
                PS.AddPanel(100, 140)
                sData_Set_Names(89) = PS.AddChartTitle()
                PS.SaveCursor()
                nWidth1 = 65
                nWidth2 = 65
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                ' Slot 20 takes label 1148476 here, not the 903577 of its report counterpart, slot
                ' 19. Input 152 uses 1148476 again. Only in this case is slot 75 a chart option.
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(1148476), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(75) = PS.AddListOption(StringTable.GetResourceString(1145999), 5, 3361, 2332, nHeight, 0, nWidth1)
                PS.SetSecondaryBase(0)
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                PS.SetWidth(65)
                ' The first column has seven inputs: 692's first-column slots minus slot 172,
                ' which is in the second column here. Slot 167 passes 1146021 and 3615.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1146021), 3615, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                sData_Set_Names(155) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3765, 1132)
                sData_Set_Names(159) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3443, 1132)
                sData_Set_Names(161) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3756, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(280)
                PS.SetWidth(40)
                ' The second column has six inputs at width 40. Here slot 150 carries label 903577
                ' with 1146055 and 3759, and slot 158 carries 1145999.
                sData_Set_Names(172) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3766, 1132)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(1145299), 3757, 1132)
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(1146055), 3759, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1148476), StringTable.GetResourceString(1148483), 3773, 1132)
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145999), StringTable.GetResourceString(1146070), 3614, 1132)
                PS.PopState(True)
                PS.SetSecondaryBase(0)

            ' Case 695 replaces 694's third group with a standard-deviation group in slots 93–96.
            ' That group has two StdDevRange boxes, an R2_GE0 range and one input.
            Case 695
                sProg_Title = StringTable.GetResourceString(878039)
                nData_Sets = 210
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(225, 270, True)
                sPart1 = StringTable.GetResourceString(1147926)
                sPart2 = StringTable.GetResourceString(1147955)
                sList1 = PS.FormatList(sPart1 & sPart2, "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                nTop = 617
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1076713))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1076778))
                sData_Set_Names(115) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(116) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                sList2 = PS.FormatList(StringTable.GetResourceString(1143934), "")
                sData_Set_Names(39) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, sList2, 270)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148126), StringTable.GetResourceString(9737), 1897, 4893)
                sData_Set_Names(49) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148181), StringTable.GetResourceString(9737), 1897, 4850)
                sData_Set_Names(43) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1148246), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                sList3 = PS.FormatList(StringTable.GetResourceString(1144320), "")
                sData_Set_Names(56) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, sList3, 270)
                sData_Set_Names(57) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                sData_Set_Names(58) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' Group 112 uses sList4 from 1148488 and title 1148567, which 696 also uses. Its
                ' list box passes 3597 and 4721.
                sList4 = PS.FormatList(StringTable.GetResourceString(1148488), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1148567))
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                ' The list width is the literal 300 here. Case 694 passes nListWidth, which is
                ' 302.
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3597, 4721, sList4, 300, 0, 0)
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(1145036), 2747, 4722, "", 270, 0, 0)
                ' Slot 4 is a GEP5_LE2 box again, with 1145051, 1144884, 736 and 4675, exactly as
                ' in 692.
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.GEP5_LE2, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1144884), 736, 4675)
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145521), StringTable.GetResourceString(322374), 4723, 0, 0, 0)
                ' Slot 3 is still a StdDevRange box, with label 1148614 and 4724. This is the last
                ' case in which slot 3 holds such a box.
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1148614), StringTable.GetResourceString(21503), 735, 4724)
                sData_Set_Names(93) = PS.AddGroupTitle(StringTable.GetResourceString(1148643))
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                sList5 = PS.FormatList(StringTable.GetResourceString(1148710), "")
                ' List box 92 uses sList5 from 1148710 with 3633, 4725 and width 300. 696 builds
                ' slot 92 with the same arguments, using its own sList6.
                sData_Set_Names(92) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3633, 4725, sList5, 300, 0, 0)
                ' Slots 44 and 96 are both StdDevRange boxes with 349. They differ in label and in
                ' their last number, 4726 and 4728.
                sData_Set_Names(44) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1148727), StringTable.GetResourceString(21503), 349, 4726, "", 0, 0, 0)
                sData_Set_Names(96) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1148766), StringTable.GetResourceString(21503), 349, 4728, "", 0, 0, 0)
                sData_Set_Names(95) = PS.AddRangeBox(_RangeType.R2_GE0, StringTable.GetResourceString(1148809), StringTable.GetResourceString(871047), 1437, 4727)
                ' The number 20 in this call is where other inputs pass a four-digit number. Keep
                ' it unless the panel it feeds is changed too.
                sData_Set_Names(94) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(986742), StringTable.GetResourceString(21503), 1436, 20, 100)
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                PS.EndUpdate()
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                ' 45 is used for nWidth2 only in this case, and the same value is the width of the
                ' second input column below.
                nWidth1 = 65
                nWidth2 = 45
                nHeight = 60
                sData_Set_Names(140) = PS.AddReportTitle()
                PS.SaveCursor()
                ' There are five items in each column. Slots 6, 35 and 9 take labels 998411,
                ' 1093194 and 1070041. The chart options in slots 85, 86 and 77 use the same
                ' labels, which matches each of them to its report item.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(18) = PS.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(16) = PS.AddListItem(StringTable.GetResourceString(1145182), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, nHeight, 0, nWidth1)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(6) = PS.AddListItem(StringTable.GetResourceString(998411), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(35) = PS.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(9) = PS.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3636, sData_Set_Names, PS, 170)
                PS.AddPanel(100, 140)
                sData_Set_Names(89) = PS.AddChartTitle()
                PS.SaveCursor()
                nWidth1 = 65
                nWidth2 = 65
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                ' Cases 692, 695 and 696 list slot 20 third among the chart options. Cases 690 and
                ' 691 list it last.
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(85) = PS.AddListOption(StringTable.GetResourceString(998411), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(86) = PS.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(77) = PS.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, nHeight, 0, nWidth1)
                PS.SetSecondaryBase(0)
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                PS.SetWidth(65)
                ' The first column has seven inputs. Slots 155 and 161 pass 3436 and 3444 here,
                ' while 692, 694 and 696 pass 3765 and 3756.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1003146), 427, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                sData_Set_Names(155) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3436, 1132)
                sData_Set_Names(159) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3443, 1132)
                sData_Set_Names(161) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3444, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(280)
                PS.SetWidth(45)
                ' The second column has seven inputs at width 45. Slot 172 passes 3169 here, and
                ' every other case that fills slot 172 passes 3766.
                sData_Set_Names(172) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3169, 1132)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(1145299), 3608, 1132)
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                ' Slot 150 gets label 1070041 and number 3634 here. In 692 the same slot gets
                ' 1137229 and 3613.
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 3634, 1132)
                ' Slots 156 and 152 use the labels of report slots 6 and 35 (998411 and 1093194)
                ' again, with 3442 and 3635.
                sData_Set_Names(156) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(998411), StringTable.GetResourceString(1148872), 3442, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3635, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                PS.PopState(True)
                PS.SetSecondaryBase(0)

            ' Case 696 keeps 695's standard-deviation group and adds a tool button and list box in
            ' slots 119–124. Its report list puts six items in the first column and five in the
            ' second.
            Case 696
                ' 696 returns to title 889648, shared with 690 and 691, although its layout
                ' follows 692–695. It is also the only case from 692 to 696 with the 265 by 100
                ' panel.
                sProg_Title = StringTable.GetResourceString(889648)
                nData_Sets = 210
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(225, 270, True)
                sPart1 = StringTable.GetResourceString(1147926)
                sPart2 = StringTable.GetResourceString(1147955)
                sList1 = PS.FormatList(sPart1 & sPart2, "")
                sData_Set_Names(186) = PS.BuildSummary(1, 3596, sList1, 130)
                sData_Set_Names(139) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(165) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(31) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(32) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)
                nTop = 617
                sData_Set_Names(30) = PS.AddHeading(StringTable.GetResourceString(1076713))
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(1076778))
                sData_Set_Names(115) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(116) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, nTop, 3909)
                sData_Set_Names(38) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)
                sList2 = PS.FormatList(StringTable.GetResourceString(1143934), "")
                sData_Set_Names(39) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3776, 4849, sList2, 270)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144047), StringTable.GetResourceString(315979), 2747, 4892, "", 270, 0, 0)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144094), StringTable.GetResourceString(962629), 2747, 4851, "", 270, 0, 0)
                sData_Set_Names(40) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148126), StringTable.GetResourceString(9737), 1897, 4893)
                sData_Set_Names(49) = PS.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1148181), StringTable.GetResourceString(9737), 1897, 4850)
                sData_Set_Names(43) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1148246), StringTable.GetResourceString(322374), 4894, 0, 0, 0)
                sList3 = PS.FormatList(StringTable.GetResourceString(1144320), "")
                sData_Set_Names(56) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3772, 4888, sList3, 270)
                sData_Set_Names(57) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144359), StringTable.GetResourceString(962629), 2747, 4895, "", 270, 0, 0)
                sData_Set_Names(58) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1144418), StringTable.GetResourceString(322374), 4896, 0, 0, 0)
                sData_Set_Names(160) = PS.AddHeading(StringTable.GetResourceString(824698))
                sList4 = PS.FormatList(StringTable.GetResourceString(1145478), "")
                sData_Set_Names(112) = PS.AddGroupTitle(StringTable.GetResourceString(1148567))
                sData_Set_Names(47) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                ' The slot 45 list box passes 3638, 4734 and width 300. It shares sList4's
                ' resource 1145478 with 694, but not these numbers.
                sData_Set_Names(45) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1080377), 0, 3638, 4734, sList4, 300, 0, 0)
                sData_Set_Names(46) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1144995), StringTable.GetResourceString(1148877), 2747, 4732, "", 270, 0, 0)
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.GEP5_LE2, StringTable.GetResourceString(1145051), StringTable.GetResourceString(1148888), 736, 4675)
                sData_Set_Names(48) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1145521), StringTable.GetResourceString(322374), 4733, 0, 0, 0)
                ' Group 119 here has tool button 120, list box 121 at width 220 (the narrowest
                ' list box in the method), input 123 and text box 124, and no range boxes. Input
                ' 123 passes 2812 and 3984; no other input in the method passes either number.
                sData_Set_Names(119) = PS.AddGroupTitle(StringTable.GetResourceString(1148899))
                ' Slot 120 holds a tool button here, placed with the explicit arguments 0 and
                ' 3353. In 690 and 692 the same slot holds a list box.
                sData_Set_Names(120) = PS.BuildToolButton(_ToolButton.InputSpreadsheet, 0, 3353)
                sList5 = PS.FormatList(StringTable.GetResourceString(1148942), "")
                sData_Set_Names(121) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1149029), 0, 3637, 4729, sList5, 220, 0, 0)
                sData_Set_Names(123) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(986936), StringTable.GetResourceString(1149096), 2812, 3984, "", 270, 0, 0)
                sData_Set_Names(124) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1149117), StringTable.GetResourceString(322374), 4731, 0, 0, 0)
                ' This standard-deviation group repeats 695's calls for slots 93, 7, 92, 44, 95
                ' and 94. Only the label of slot 96 differs (1149176), and the list text comes
                ' from sList6.
                sData_Set_Names(93) = PS.AddGroupTitle(StringTable.GetResourceString(1148643))
                sData_Set_Names(7) = PS.BuildToolButton(_ToolButton.StdDev)
                sList6 = PS.FormatList(StringTable.GetResourceString(1148710), "")
                sData_Set_Names(92) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3633, 4725, sList6, 300, 0, 0)
                sData_Set_Names(44) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1148727), StringTable.GetResourceString(21503), 349, 4726, "", 0, 0, 0)
                sData_Set_Names(96) = PS.AddRangeBox(_RangeType.StdDevRange, StringTable.GetResourceString(1149176), StringTable.GetResourceString(21503), 349, 4728, "", 0, 0, 0)
                sData_Set_Names(95) = PS.AddRangeBox(_RangeType.R2_GE0, StringTable.GetResourceString(1148809), StringTable.GetResourceString(871047), 1437, 4727)
                sData_Set_Names(94) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(986742), StringTable.GetResourceString(21503), 1436, 20, 100)
                ' This panel holds one heading and one input. Case 690 has two inputs and a second
                ' heading here.
                PS.AddPanel(265, 100)
                sData_Set_Names(128) = PS.AddHeading(StringTable.GetResourceString(890308))
                sData_Set_Names(129) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1142448), StringTable.GetResourceString(2731), 3616, 4648, 100)
                PS.AddPanel(150, 285)
                sData_Set_Names(185) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(182) = PS.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
                sData_Set_Names(28) = PS.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, PS.FormatList(StringTable.GetResourceString(1052032), ""))
                PS.EndUpdate()
                sData_Set_Names(175) = PS.AddInput(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
                PS.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, sData_Set_Names, PS)
                sData_Set_Names(180) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(210) = PS.AddExtraCheckBox()
                sData_Set_Names(181) = PS.AddSecondCheckBox()
                nWidth1 = 65
                ' The second report column is 75 wide in this case, wider than the first column's
                ' 65. All other cases use a second column of 40 to 50.
                nWidth2 = 75
                nHeight = 60
                sData_Set_Names(140) = PS.AddReportTitle()
                PS.SaveCursor()
                ' The first column has six items. It includes slot 10 (1047983), which every other
                ' OneGroupN case puts in the second column.
                sData_Set_Names(11) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(13) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(18) = PS.AddListItem(StringTable.GetResourceString(883240), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(16) = PS.AddListItem(StringTable.GetResourceString(1145182), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(14) = PS.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, nHeight, 0, nWidth1)
                sData_Set_Names(10) = PS.AddListItem(StringTable.GetResourceString(1047983), 5, 3361, 2331, nHeight, 0, nWidth1)
                PS.PushState(True)
                PS.RestoreCursor()
                PS.SetSecondaryBase(210)
                ' In this case slot 3 is a report list item. In cases 690–695 the same slot holds
                ' a standard-deviation range box. Code that reads a slot must take the procedure
                ' code into account.
                sData_Set_Names(3) = PS.AddListItem(StringTable.GetResourceString(1079776), 5, 3361, 2331, nHeight, 0, nWidth2)
                ' Slot 33 takes label 920682 here, while 690 and 692 give it 1137229.
                sData_Set_Names(33) = PS.AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(35) = PS.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(19) = PS.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, nHeight, 0, nWidth2)
                sData_Set_Names(9) = PS.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, nHeight, 0, nWidth2)
                PS.PopState(True)
                PS.SetSecondaryBase(0)
                PS.SetSecondaryBase(0)
                sData_Set_Names(147) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(163) = PS.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                PanelBuilder.AddSmallButtons(3639, sData_Set_Names, PS, 170)
                PS.AddPanel(100, 140)
                sData_Set_Names(89) = PS.AddChartTitle()
                PS.SaveCursor()
                ' Unlike the other cases, the chart options here use 75, the value nWidth2 had for
                ' the report list. nWidth2 is set to 65 but is not read again in this case.
                nWidth1 = 75
                nWidth2 = 65
                ' There are six chart options at width 75. Report items 11, 13, 19, 35, 10 and 9
                ' match options 8, 21, 20, 86, 76 and 77 by label. Report items 18, 16, 14, 3 and
                ' 33 have no chart option.
                sData_Set_Names(8) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(20) = PS.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(86) = PS.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(76) = PS.AddListOption(StringTable.GetResourceString(1047983), 5, 3361, 2332, nHeight, 0, nWidth1)
                sData_Set_Names(77) = PS.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, nHeight, 0, nWidth1)
                PS.SetSecondaryBase(0)
                sData_Set_Names(109) = PS.AddHeading(StringTable.GetResourceString(1045667))
                PS.SaveCursor()
                PS.SetWidth(75)
                ' The first column has eight inputs at width 75. Slot 167 passes 1149219 and 3771,
                ' and slot 159 passes 3770. Slot 151 uses report slot 3's label 1079776 again,
                ' with 3769.
                sData_Set_Names(167) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1149219), 3771, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(162) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                sData_Set_Names(155) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(883240), StringTable.GetResourceString(1145237), 3765, 1132)
                sData_Set_Names(159) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1077809), StringTable.GetResourceString(1145252), 3770, 1132)
                sData_Set_Names(161) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145257), StringTable.GetResourceString(1145264), 3756, 1132)
                sData_Set_Names(151) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1079776), StringTable.GetResourceString(1149232), 3769, 1132)
                PS.PushState(True)
                PS.RestoreCursor()
                ' The base is 290 here, while the other OneGroupN cases use 280. This case's first
                ' input column is also 10 wider (SetWidth(75), where the others use 65).
                PS.SetSecondaryBase(290)
                PS.SetWidth(40)
                ' The second column has six inputs at width 40. They match 695's second column
                ' without slot 156, except that slot 172 passes 3766, as in 692 and 694.
                sData_Set_Names(172) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1145182), StringTable.GetResourceString(1145269), 3766, 1132)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(1145299), 3608, 1132)
                sData_Set_Names(170) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3610, 1132)
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 3634, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3635, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 426, 1132)
                PS.PopState(True)
                PS.SetSecondaryBase(0)

            ' Cases 697–699 are TwoGroupN layouts with 346 slots. They lay out their report and
            ' chart lists as a single run, without the SaveCursor and second-column sequence. In
            ' their PS calls, height and width are given as zeros.
            Case 697
                ' 697 builds three panels: the main panel (275 by 270), a 105 by 60 report panel
                ' and a 170 by 150 chart panel that also passes True.
                sProg_Title = StringTable.GetResourceString(878039)
                ' Cases 697–699 use an upper bound of 345, giving 346 slots. Slot 345 is assigned
                ' below, at 791 in this case, which is valid only because the bound is inclusive.
                nData_Sets = 345
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(275, 270, True)
                ' The summary parts here are 1137595 and 1137622. 698 and 699 load 939922 and
                ' 939935 into sPart2 and sPart3 instead.
                sPart1 = StringTable.GetResourceString(1137595)
                sPart2 = StringTable.GetResourceString(1137622)
                ' Resource 39637 goes between the two parts. Cases 692–696 join their parts with
                ' nothing between them.
                sTitle = sPart1 & StringTable.GetResourceString(39637) & sPart2
                ' Cases 697–699 put the summary in slot 1. Cases 690–696 put it in slot 186. A
                ' reader of the array has to look up the slot per procedure code.
                sData_Set_Names(1) = PS.BuildSummary(0, 3545, PS.FormatList(sTitle, ""), 120)
                ' The two labels differ only in text and in the third argument, -3 and 17. Case
                ' 698 and 699 use 460 where this case uses 350.
                sData_Set_Names(88) = PS.AddLabel(StringTable.GetResourceString(1137641), 350, -3, 0, 1)
                sData_Set_Names(89) = PS.AddLabel(StringTable.GetResourceString(1137734), 350, 17, 0, 1)
                ' Slots 38 and 39 hold headings here. In 698 and 699, slot 38 is the report title
                ' and slot 39 the text-box heading, and in 690–696 slot 38 is an input.
                sData_Set_Names(38) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(39) = PS.AddHeading(StringTable.GetResourceString(277655))
                sData_Set_Names(292) = PS.AddHeading(StringTable.GetResourceString(841678))
                ' Power is in slot 10 and Alpha in slot 9. In 698 and 699, slot 10 holds the first
                ' ordered check box and slot 9 a List_42 control.
                sData_Set_Names(10) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(9) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                sData_Set_Names(293) = PS.AddHeading(StringTable.GetResourceString(301357))
                ' This is the case's one group-size range: an NGroup box with resource 2701, 1794
                ' and 4738. 698 and 699 build NGroup boxes with the same 2701 and 1794 in slots
                ' 116, 117, 317, 320 and 321.
                sData_Set_Names(106) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(1116019), StringTable.GetResourceString(2701), 1794, 4738)
                sData_Set_Names(294) = PS.AddHeading(StringTable.GetResourceString(824698))
                sData_Set_Names(306) = PS.AddGroupTitle(StringTable.GetResourceString(1137827))
                ' The list text here is the resource string itself, without FormatList.
                sData_Set_Names(7) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1119949), 0, 3547, 4605, StringTable.GetResourceString(1137920), 305)
                ' Group 306's two ratio boxes follow the list box: Ratio_GT1 in slot 6 (960, 4606)
                ' and Ratio_LT1 in slot 8 (961, 4607). Group 307 has one Ratio_GT0 box (959), and
                ' group 308 has two COV boxes that share 89543 and 962 and differ only in label
                ' and last number.
                sData_Set_Names(6) = PS.AddRangeBox(_RangeType.Ratio_GT1, StringTable.GetResourceString(918006), StringTable.GetResourceString(990352), 960, 4606)
                sData_Set_Names(8) = PS.AddRangeBox(_RangeType.Ratio_LT1, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 4607)
                sData_Set_Names(307) = PS.AddGroupTitle(StringTable.GetResourceString(918133))
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 959, 4737)
                sData_Set_Names(308) = PS.AddGroupTitle(StringTable.GetResourceString(826084))
                sData_Set_Names(112) = PS.AddRangeBox(_RangeType.COV, StringTable.GetResourceString(1149247), StringTable.GetResourceString(89543), 962, 4735)
                sData_Set_Names(113) = PS.AddRangeBox(_RangeType.COV, StringTable.GetResourceString(1149330), StringTable.GetResourceString(89543), 962, 4736)
                ' The report panel is 105 by 60. Check box 11 (847154, 1, 1032) is the same in 698
                ' and 699, and OneGroupN cases use slot 182 with 246747, 1, 226 instead.
                PS.AddPanel(105, 60)
                sData_Set_Names(296) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(11) = PS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' AddNumberedCheckBox is followed by EndUpdate, AddOptionsBox and BeginUpdate in
                ' all three TwoGroupN cases. AddOptionsBox stands where AddInput does in 690–696.
                sData_Set_Names(28) = PS.AddNumberedCheckBox(46)
                PS.EndUpdate()
                sData_Set_Names(46) = PS.AddOptionsBox()
                PS.BeginUpdate()
                ' This overload of ParseFieldValues takes a PassFieldIndexes argument, and
                ' FifthCode is the only member this code sets. The assignment must come before the
                ' call, because the call is what receives the value.
                fieldIndexes.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, sData_Set_Names, PS)
                ' The ordered check boxes go to slots 161, 90, 341 and 47. Slot 341 holds the
                ' extra check box here but a chart option in 699.
                sData_Set_Names(161) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(341) = PS.AddExtraCheckBox()
                sData_Set_Names(47) = PS.AddSecondCheckBox()
                ' There are six report items, in one run: 20, 342, 343, 22, 344, 309. Slots
                ' 342–344 are just below the upper bound of 345.
                sData_Set_Names(300) = PS.AddReportTitle()
                sData_Set_Names(20) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(342) = PS.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(343) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(22) = PS.AddListItem(StringTable.GetResourceString(922615), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(344) = PS.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(309) = PS.AddListItem(StringTable.GetResourceString(1149409), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(301) = PS.AddHeading(StringTable.GetResourceString(846160))
                ' In 690–696 slot 13 is a report list item, but here and in 698 and 699 it holds
                ' the TextBox2 control.
                sData_Set_Names(13) = PS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Cases 697–699 use AddPlainButtons with 150 and section kind Code1. Cases 690–696
                ' use AddSmallButtons with 170.
                PanelBuilder.AddPlainButtons(3644, sData_Set_Names, PS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' In this method, this is the only panel after the first that passes True.
                PS.AddPanel(170, 150, True)
                sData_Set_Names(18) = PS.AddChartTitle()
                ' SetSize is called before the chart options, and again before the input column
                ' with a different second value (140). The chart options here pass 0 for height
                ' and width, where 690–696 pass nHeight and nWidth1.
                PS.SetSize(80, 60)
                ' Each chart option matches a report item by label: 21 with 20, 310 with 343, 311
                ' with 22, 345 with 344 and 312 with 309. Report slot 342 (920511) has no chart
                ' option.
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(310) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(311) = PS.AddListOption(StringTable.GetResourceString(922615), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(345) = PS.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(312) = PS.AddListOption(StringTable.GetResourceString(1149409), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(19) = PS.AddHeading(StringTable.GetResourceString(846438))
                PS.SaveCursor()
                ' SaveCursor is called, but this case has no second input column, so RestoreCursor
                ' never follows it.
                PS.SetSize(80, 140)
                ' There are ten inputs in one column. Slot 150 opens it with label 846552 and 388,
                ' in the position 690–696 give to slot 167.
                sData_Set_Names(150) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(922284), 388, 1132)
                sData_Set_Names(159) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                sData_Set_Names(155) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' Slot 336 pairs 14668 and 74384 with 3445, as slot 153 does in 692–696. 698 and
                ' 699 give slot 336 the same label and text but 1853.
                sData_Set_Names(336) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)
                sData_Set_Names(157) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3443, 1132)
                sData_Set_Names(153) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 3642, 1132)
                sData_Set_Names(154) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 3643, 1132)
                ' Slot 151 uses label 868819 (report slot 344 and chart slot 345) again, with 964.
                ' Slots 152 and 158 use labels 1149428 and 1149444, which no other case uses.
                sData_Set_Names(151) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 964, 1132)
                sData_Set_Names(152) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1149428), StringTable.GetResourceString(1149437), 3640, 1132)
                sData_Set_Names(158) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1149444), StringTable.GetResourceString(1149453), 3641, 1132)

            ' Case 698 has two group-size blocks, each a list box with its own range boxes (slots
            ' 313–330 and 323–328). It also has two input-spreadsheet groups, in slots 67 and 68.
            Case 698
                ' 698 builds three panels: the main panel (220 by 270), the report panel (120 by
                ' 60) and the chart panel (117 by 60). Only the main panel passes True.
                sProg_Title = StringTable.GetResourceString(878039)
                nData_Sets = 345
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(220, 270, True)
                sPart2 = StringTable.GetResourceString(939922)
                sPart3 = StringTable.GetResourceString(939935)
                ' sPart2 and sPart3 are used here before sPart1 is first set. The summary is built
                ' from these two parts only.
                sData_Set_Names(1) = PS.BuildSummary(0, 3647, PS.FormatList(sPart2 & StringTable.GetResourceString(39637) & sPart3, ""), 120)
                ' Both labels are at 460, with -3 and 17 as in 697.
                sData_Set_Names(88) = PS.AddLabel(StringTable.GetResourceString(1134243), 460, -3, 0, 1)
                sData_Set_Names(89) = PS.AddLabel(StringTable.GetResourceString(1134290), 460, 17, 0, 1)
                ' Heading 48 (177716) and the List_42 control in slot 9 open this case and 699 in
                ' the same way.
                sData_Set_Names(48) = PS.AddHeading(StringTable.GetResourceString(177716))
                ' This List_42 control sits in slot 9, where 697 holds the Alpha range box. The
                ' Alpha range box here is in slot 3.
                sData_Set_Names(9) = PS.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(939952), StringTable.GetResourceString(939975), 120)
                ' Headings 34, 32 and 33 carry 247586, 841678 and 301357, the resources 697 puts
                ' in slots 38, 292 and 293.
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(32) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(2) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4600)
                sData_Set_Names(33) = PS.AddHeading(StringTable.GetResourceString(301357))
                ' Four parts joined with resource 39637 between each pair give sList1 three
                ' separators. The second block below joins five parts and so has four separators.
                sPart1 = StringTable.GetResourceString(919854)
                sPart2 = StringTable.GetResourceString(940008)
                sPart3 = StringTable.GetResourceString(940047)
                sPart4 = StringTable.GetResourceString(940088)
                sList1 = sPart1 & StringTable.GetResourceString(39637) & sPart2 & StringTable.GetResourceString(39637) & sPart3 & StringTable.GetResourceString(39637) & sPart4
                ' The list text built from the four parts is passed without FormatList, as built.
                sData_Set_Names(313) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, sList1, 325)
                ' The first group-size block has six range boxes after list box 313: NGroup in
                ' 116, 317 and 117, Ratio_Alloc in 118, N_GE3 in 329 and Percent in 330. The
                ' NGroup boxes share 2701 and 1794 and differ only in label and last number (3282,
                ' 1064, 3284).
                sData_Set_Names(116) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slot 317 and slot 320 below use the same label and numbers, one in each
                ' group-size block. Each block keeps its own slots.
                sData_Set_Names(317) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                sData_Set_Names(117) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                sData_Set_Names(118) = PS.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                sData_Set_Names(329) = PS.AddRangeBox(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                sData_Set_Names(330) = PS.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                sPart1 = StringTable.GetResourceString(920022)
                sPart2 = StringTable.GetResourceString(920061)
                sPart3 = StringTable.GetResourceString(920090)
                sPart4 = StringTable.GetResourceString(920119)
                sPart5 = StringTable.GetResourceString(920148)
                sList1 = sPart1 & StringTable.GetResourceString(39637) & sPart2 & StringTable.GetResourceString(39637) & sPart3 & StringTable.GetResourceString(39637) & sPart4 & StringTable.GetResourceString(39637) & sPart5
                ' The second block follows list box 323 (1785, 3262) with NGroup boxes 320 and
                ' 321, Ratio_Alloc 322 and Percent 328. It reuses the first block's labels for
                ' these four, but it has no N_GE3 box and no box with label 841969. Its
                ' Ratio_Alloc and Percent boxes end in 3285 and 3287 rather than 3283 and 3289.
                sData_Set_Names(323) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, sList1, 325)
                sData_Set_Names(320) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                sData_Set_Names(321) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                sData_Set_Names(322) = PS.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                sData_Set_Names(328) = PS.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                sData_Set_Names(50) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' Two input-spreadsheet groups follow heading 50. Group 67 fills slots 36, 37, 5
                ' and 8, and group 68 fills slots 30, 31, 75 and 78. Both list boxes take their
                ' list text straight from a resource and are 270 wide.
                sData_Set_Names(67) = PS.AddGroupTitle(StringTable.GetResourceString(1134347))
                sData_Set_Names(36) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(37) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1134424), 0, 3397, 4597, StringTable.GetResourceString(1134457), 270)
                ' This BuildControl call passes only the button type and two resource strings. The
                ' other BuildControl calls pass extra numbers.
                sData_Set_Names(5) = PS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1149460), StringTable.GetResourceString(1134511))
                sData_Set_Names(8) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1134566), StringTable.GetResourceString(322374), 4742, 0, 0, 0)
                sData_Set_Names(68) = PS.AddGroupTitle(StringTable.GetResourceString(1149503))
                sData_Set_Names(30) = PS.BuildToolButton(_ToolButton.InputSpreadsheet)
                sData_Set_Names(31) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1149580), 0, 3645, 4739, StringTable.GetResourceString(1149613), 270)
                sData_Set_Names(75) = PS.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1149628), StringTable.GetResourceString(1149671))
                sData_Set_Names(78) = PS.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1149726), StringTable.GetResourceString(322374), 4741, 0, 0, 0)
                ' The report panel is 120 by 60, compared with 105 by 60 in 697 and 80 by 60 in
                ' 699.
                PS.AddPanel(120, 60)
                sData_Set_Names(35) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(11) = PS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sData_Set_Names(28) = PS.AddNumberedCheckBox(46)
                PS.EndUpdate()
                sData_Set_Names(46) = PS.AddOptionsBox()
                PS.BeginUpdate()
                ' Case 698 uses the TwoGroupN overload without a PassFieldIndexes argument. Case
                ' 697 passes one with FifthCode set.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, sData_Set_Names, PS)
                ' The ordered check boxes go to slots 10, 90, 343 and 47. Slot 343 is a report
                ' item in 697 and a chart option in 699.
                sData_Set_Names(10) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                sData_Set_Names(343) = PS.AddExtraCheckBox()
                sData_Set_Names(47) = PS.AddSecondCheckBox()
                sData_Set_Names(38) = PS.AddReportTitle()
                ' There are six report items: 20, 308, 45, 345, 145 and 331. Slot 345 passes 3
                ' where the others pass 5, and its label 900033 has no chart option. Slot 45's
                ' label 940344 matches chart slot 344.
                sData_Set_Names(20) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(308) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(45) = PS.AddListItem(StringTable.GetResourceString(940344), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(345) = PS.AddListItem(StringTable.GetResourceString(900033), 3, 3361, 2331, 0, 0, 0)
                sData_Set_Names(145) = PS.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(331) = PS.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(39) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(13) = PS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' CaptionId15 and CaptionId16 are set on sectionWriter1 before it is passed to
                ' AddPlainButtons. That overload receives these two values along with the rest of
                ' the writer. Case 697 uses the overload without a writer.
                sectionWriter1.CaptionId15 = 65
                sectionWriter1.CaptionId16 = 66
                PanelBuilder.AddPlainButtons(3648, sectionWriter1, sData_Set_Names, PS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' Unlike 697, this case calls no SetSize before the chart options. Its only
                ' SetSize comes before the inputs.
                PS.AddPanel(117, 60)
                sData_Set_Names(18) = PS.AddChartTitle()
                ' There are five chart options. Options 21, 310 and 344 match report items 20, 308
                ' and 45. Options 339 (846694) and 340 (846405) have no report item, and input 338
                ' uses 339's label again.
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(310) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(344) = PS.AddListOption(StringTable.GetResourceString(940344), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(339) = PS.AddListOption(StringTable.GetResourceString(846694), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(340) = PS.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(19) = PS.AddHeading(StringTable.GetResourceString(846438))
                PS.SaveCursor()
                ' This case lays out its inputs in one column of SetSize(70, 140). SaveCursor has
                ' no matching RestoreCursor in this case.
                PS.SetSize(70, 140)
                ' There are nine inputs in one column. Slots 41, 42 and 337 reuse the labels of
                ' range boxes 317, 117 and 118 (842014, 842021, 842028), with 1457, 1458 and 1856.
                sData_Set_Names(336) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                sData_Set_Names(337) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                sData_Set_Names(338) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' Slot 56 pairs the Alpha label with resource 247586. Elsewhere the Alpha input
                ' pairs it with 1045768.
                sData_Set_Names(56) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                ' Slots 43 and 51 pass 3393 and 3646, with labels that no other case uses.
                sData_Set_Names(43) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1134859), StringTable.GetResourceString(1134874), 3393, 1132)
                sData_Set_Names(51) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1149791), StringTable.GetResourceString(1149806), 3646, 1132)
                sData_Set_Names(58) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

            ' Case 699 keeps 698's two group-size blocks and adds a Rho2_GE0 range in slot 122.
            ' Its survival group is in slots 121–7. It then splits its inputs into two columns by
            ' SetPosition.
            Case 699
                ' 699 builds three panels: the main panel (242 by 270), the report panel (80 by
                ' 60) and the chart panel (117 by 60). Only the main panel passes True.
                sProg_Title = StringTable.GetResourceString(878039)
                nData_Sets = 345
                ReDim sData_Set_Names(nData_Sets)
                PS.AddPanel(242, 270, True)
                sPart2 = StringTable.GetResourceString(939922)
                sPart3 = StringTable.GetResourceString(939935)
                ' sTitle is built here and then reused as the text for list boxes 313 and 323.
                ' Each reuse comes after the previous list box has been built.
                sTitle = sPart2 & StringTable.GetResourceString(39637) & sPart3
                ' The summary matches 698 call for call: 0, 3647, the same two parts around 39637,
                ' and 120. The only difference is that the string goes through sTitle first.
                sData_Set_Names(1) = PS.BuildSummary(0, 3647, PS.FormatList(sTitle, ""), 120)
                sData_Set_Names(88) = PS.AddLabel(StringTable.GetResourceString(1134243), 460, -3, 0, 1)
                sData_Set_Names(89) = PS.AddLabel(StringTable.GetResourceString(1134290), 460, 17, 0, 1)
                sData_Set_Names(48) = PS.AddHeading(StringTable.GetResourceString(177716))
                sData_Set_Names(9) = PS.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(939952), StringTable.GetResourceString(939975), 120)
                sData_Set_Names(34) = PS.AddHeading(StringTable.GetResourceString(247586))
                sData_Set_Names(32) = PS.AddHeading(StringTable.GetResourceString(841678))
                sData_Set_Names(2) = PS.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                sData_Set_Names(3) = PS.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4600)
                sData_Set_Names(33) = PS.AddHeading(StringTable.GetResourceString(301357))
                sPart1 = StringTable.GetResourceString(919854)
                sPart2 = StringTable.GetResourceString(940008)
                sPart3 = StringTable.GetResourceString(940047)
                sPart4 = StringTable.GetResourceString(940088)
                ' sTitle is overwritten here for list box 313 after the summary has used it. Slot
                ' 1 keeps the string returned by its own BuildSummary call.
                sTitle = sPart1 & StringTable.GetResourceString(39637) & sPart2 & StringTable.GetResourceString(39637) & sPart3 & StringTable.GetResourceString(39637) & sPart4
                sData_Set_Names(313) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, sTitle, 325)
                sData_Set_Names(116) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                sData_Set_Names(317) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                sData_Set_Names(117) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' Slots 118 and 322 use label 1149819 here, where 698 uses 842028. The range
                ' numbers are the same.
                sData_Set_Names(118) = PS.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1149819), StringTable.GetResourceString(89550), 1795, 3283)
                sData_Set_Names(329) = PS.AddRangeBox(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                sData_Set_Names(330) = PS.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                sPart1 = StringTable.GetResourceString(920022)
                sPart2 = StringTable.GetResourceString(920061)
                sPart3 = StringTable.GetResourceString(920090)
                sPart4 = StringTable.GetResourceString(920119)
                sPart5 = StringTable.GetResourceString(920148)
                sTitle = sPart1 & StringTable.GetResourceString(39637) & sPart2 & StringTable.GetResourceString(39637) & sPart3 & StringTable.GetResourceString(39637) & sPart4 & StringTable.GetResourceString(39637) & sPart5
                sData_Set_Names(323) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, sTitle, 325)
                sData_Set_Names(320) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                sData_Set_Names(321) = PS.AddRangeBox(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                sData_Set_Names(322) = PS.AddRangeBox(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1149819), StringTable.GetResourceString(89550), 1795, 3285)
                sData_Set_Names(328) = PS.AddRangeBox(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Slot 122 holds a Rho2_GE0 range with resource 2675, 169 and 1376. No other case
                ' fills slot 122 or uses this range type.
                sData_Set_Names(122) = PS.AddRangeBox(_RangeType.Rho2_GE0, StringTable.GetResourceString(1149890), StringTable.GetResourceString(2675), 169, 1376)
                sData_Set_Names(50) = PS.AddHeading(StringTable.GetResourceString(824698))
                ' This is the only Survival tool button in this method.
                sData_Set_Names(121) = PS.BuildToolButton(_ToolButton.Survival)
                ' This group has no group title. The tool button in slot 121 comes first, then
                ' list box 67 at width 325. In 698, slot 67 holds a group title.
                sList1 = PS.FormatList(StringTable.GetResourceString(1149967), "")
                sData_Set_Names(67) = PS.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1150014), 0, 3649, 4746, sList1, 325)
                ' The four Prop01 boxes (123, 124, 6, 7) all pass 346. Slot 4, between them, is a
                ' Ratio_GT0_NE1 box with 1478 and 4747, a range type used only here.
                sData_Set_Names(123) = PS.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1011926), StringTable.GetResourceString(880020), 346, 4744)
                sData_Set_Names(124) = PS.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1012001), StringTable.GetResourceString(880072), 346, 4745)
                sData_Set_Names(4) = PS.AddRangeBox(_RangeType.Ratio_GT0_NE1, StringTable.GetResourceString(1150043), StringTable.GetResourceString(89543), 1478, 4747)
                sData_Set_Names(6) = PS.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1150100), StringTable.GetResourceString(880020), 346, 4748)
                sData_Set_Names(7) = PS.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1150177), StringTable.GetResourceString(990384), 346, 4749)
                ' At 80 by 60, this is the smallest report panel of the three TwoGroupN cases.
                PS.AddPanel(80, 60)
                sData_Set_Names(35) = PS.AddHeading(StringTable.GetResourceString(845779))
                sData_Set_Names(11) = PS.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                sData_Set_Names(28) = PS.AddNumberedCheckBox(46)
                PS.EndUpdate()
                sData_Set_Names(46) = PS.AddOptionsBox()
                PS.BeginUpdate()
                ' Case 699 never calls ParseFieldValues, unlike every other case here. The check
                ' boxes follow BeginUpdate directly.
                sData_Set_Names(10) = PS.AddFirstCheckBox()
                sData_Set_Names(90) = PS.AddThirdCheckBox()
                ' The extra check box is in slot 342 here, while 697 and 698 put it in 341 and
                ' 343. 697 uses slot 342 for a report item.
                sData_Set_Names(342) = PS.AddExtraCheckBox()
                sData_Set_Names(47) = PS.AddSecondCheckBox()
                sData_Set_Names(38) = PS.AddReportTitle()
                ' There are nine report items in one run. 20 and 308 open the list as in 698, and
                ' 22, 74, 76, 44 and 45 are new. 145 (842028) and 331 close it as in 698, but
                ' 331's label is 877439 here where 698 uses 920478.
                sData_Set_Names(20) = PS.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(308) = PS.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(22) = PS.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(74) = PS.AddListItem(StringTable.GetResourceString(1150254), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(76) = PS.AddListItem(StringTable.GetResourceString(1150267), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(44) = PS.AddListItem(StringTable.GetResourceString(1150280), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(45) = PS.AddListItem(StringTable.GetResourceString(1150287), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(145) = PS.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(331) = PS.AddListItem(StringTable.GetResourceString(877439), 5, 3361, 2331, 0, 0, 0)
                sData_Set_Names(39) = PS.AddHeading(StringTable.GetResourceString(846160))
                sData_Set_Names(13) = PS.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                sectionWriter2.CaptionId15 = 65
                sectionWriter2.CaptionId16 = 66
                ' AddPlainButtons gets 3657 and sectionWriter2 here, while 698 passes 3648 with
                ' sectionWriter1.
                PanelBuilder.AddPlainButtons(3657, sectionWriter2, sData_Set_Names, PS, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                PS.AddPanel(117, 60)
                sData_Set_Names(18) = PS.AddChartTitle()
                ' There are nine chart options. Options 21, 310, 341, 314, 316 and 343 match
                ' report items 20, 308, 22, 74, 76 and 44 by label. Options 339 and 340 repeat
                ' 698's two options that have no report item.
                sData_Set_Names(21) = PS.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(310) = PS.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(341) = PS.AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(314) = PS.AddListOption(StringTable.GetResourceString(1150254), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(316) = PS.AddListOption(StringTable.GetResourceString(1150267), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(343) = PS.AddListOption(StringTable.GetResourceString(1150280), 5, 3361, 2332, 0, 0, 0)
                ' This chart option uses label 1150304. The report item in slot 45 uses 1150287.
                sData_Set_Names(344) = PS.AddListOption(StringTable.GetResourceString(1150304), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(339) = PS.AddListOption(StringTable.GetResourceString(846694), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(340) = PS.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                sData_Set_Names(19) = PS.AddHeading(StringTable.GetResourceString(846438))
                PS.SaveCursor()
                ' The first input column gets 55 and 140 from SetSize. The second column gets 70
                ' and 140 from SetPosition below.
                PS.SetSize(55, 140)
                ' In this case slots 300, 301 and 302 hold inputs. In 697, slots 300 and 301 hold
                ' the report title and the text-box heading, so the slot numbers mean different
                ' things in the two cases.
                sData_Set_Names(302) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1150323), 3658, 1132)
                ' Slot 51 takes label 877883 here, the label of report item 22 and chart option
                ' 341. In 698, slot 51 holds an input with label 1149791.
                sData_Set_Names(51) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(877883), StringTable.GetResourceString(1045795), 3650, 1132)
                sData_Set_Names(300) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(877691), StringTable.GetResourceString(317404), 3651, 1132)
                sData_Set_Names(301) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(877819), StringTable.GetResourceString(322692), 3652, 1132)
                ' Slots 304 and 305 use labels 127781 and 127788 with 3655 and 3656. No other case
                ' fills these two slots.
                sData_Set_Names(304) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 3655, 1132)
                sData_Set_Names(305) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 3656, 1132)
                ' Slot 345 is the top index of the array and holds an input here. In 697 and 698
                ' it holds a chart option and a report item.
                sData_Set_Names(345) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(1150280), StringTable.GetResourceString(1150338), 3860, 1132)
                ' Case 699 starts its second input column differently from 690–696. It calls
                ' RestoreCursor directly with no PushState or PopState, and uses SetPosition
                ' instead of SetSecondaryBase. The 280 matches the base the other cases give their
                ' second input column. The 70 and 140 equal the SetSize used for 698's single
                ' input column.
                PS.RestoreCursor()
                PS.SetPosition(280, 70, 140)
                ' The second column repeats 698's inputs for slots 336, 41, 42, 337, 338 and 56
                ' with identical arguments.
                sData_Set_Names(336) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                sData_Set_Names(41) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                sData_Set_Names(42) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                sData_Set_Names(337) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                sData_Set_Names(338) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                sData_Set_Names(56) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                ' Slot 58 uses label resource 1150343 here, where 698 uses 277655. Slots 43 and 51
                ' of 698 are not in this column; slot 51 is used in the first column above.
                sData_Set_Names(58) = PS.AddInput(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(1150343), 397, 1132)
        End Select
    End Sub

#End Region

End Module
