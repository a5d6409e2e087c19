Option Strict Off
Option Explicit On

Imports Pass2023

Partial Module LayoutBuilder11

    ''' <summary>
    ''' Builds the option layout for the screen selected by nScreenNum. sTitle, nButtons and
    ''' asButtons are outputs: the matching case overwrites all three, and AOString receives panels
    ''' and controls in the order of the calls. If the screen number matches no case, nothing is
    ''' added to AOString and the three outputs keep whatever the caller passed in. nScreenNum is
    ''' passed ByRef but is only read.
    ''' </summary>
    Public Sub BuildScreen(
     ByRef nScreenNum As Integer,
     ByRef sTitle As String,
     ByRef nButtons As Integer,
     ByRef asButtons() As String,
     ByRef AOString As PanelBuilder.PanelContext)
        ' These locals are declared once for the whole method and reused by several cases. Only
        ' one case runs per call, so no value carries from one screen to another. Within a case,
        ' reassigning an sItem affects only the joins made after that assignment.
        Dim sOptions As String
        ' sItem0 is assigned only in the 596, 601 and 602 group. There it is the first entry of
        ' both joins that feed list boxes 313 and 323. Its second assignment replaces the first
        ' only after slot 313 has been built.
        Dim sItem0 As String
        ' sItem1 is item A of the 352 to 354 joins, the last entry of the 596 group's summary
        ' join, and the second entry of both list-box joins in that group. Each use reads the
        ' value assigned most recently in the same case.
        Dim sItem1 As String
        ' sItem2 and sItem3 take part in the 352 to 354 joins and in both list-box joins of the
        ' 596 group. Within that group each is assigned twice, once before each join.
        Dim sItem2 As String
        Dim sItem3 As String
        ' sItem4 is read in the 352 to 354 joins. In the 596 group it appears only in the second
        ' list-box join, as its fifth and last entry.
        Dim sItem4 As String
        ' sItem5 is item E of the 352 to 354 joins, which only the first group of that join
        ' contains. In the 596 group it is the first entry of the summary join.
        Dim sItem5 As String
        ' sItem6 is assigned and read only in the 596 group's summary join, where it is the middle
        ' of three entries.
        Dim sItem6 As String
        ' Screens that share a layout are grouped in one Case. Inside a group they are told apart
        ' by an If or a nested Select Case on nScreenNum. In every such nested Select, the
        ' branches together cover all screens listed in the outer Case.
        Select Case nScreenNum
            ' Screens 351 to 354 each have their own Case even though most of their calls match,
            ' so an edit to one of them is not carried to the other three. Each builds four panels
            ' in the same order: the options panel opened by the summary, the output panel with
            ' graph options and table items, the panel with the plot button, and the data-report
            ' panel with two columns of combos.
            Case 351
                ' This variable is declared inside the Case block, so its scope ends with this
                ' case. Cases 352, 353 and 354 can each declare the same name without conflict.
                ' The only fields set are CaptionId29 and CaptionId30, just before
                ' AddSmallButtons.
                Dim tableHead As PanelBuilder.PassSectionWriter
                ' Resource 900830 is the title on screens 351 to 354 only, and every later case
                ' takes its title from 878039. Every case opens in the same order: title, button
                ' count, ReDim, then the first AddPanel.
                sTitle = StringTable.GetResourceString(900830)
                ' nButtons is returned to the caller and is also read as the array bound by the
                ' ReDim below, so this assignment has to come first. Screens 351 to 354 all use
                ' 292. The later groups use 344, 307, 313 or 314.
                nButtons = 292
                ' ReDim without Preserve replaces the caller's array, so nothing survives from a
                ' screen built earlier. Every slot this case does not assign stays Nothing, and
                ' that includes slot 0, which no case in this method ever assigns. The bound is
                ' nButtons. The highest slot written in this case is 292 (the extra check box),
                ' which sits exactly on the bound. A new slot above 292 throws
                ' IndexOutOfRangeException unless nButtons is raised first.
                ReDim asButtons(nButtons)
                ' In cases 351 to 354, only this first AddPanel passes True as a third argument.
                ' The three later panels are opened with two numbers each.
                AOString.AddPanel(200, 270, True)
                ' This screen passes the summary's list text straight from resource 942590.
                ' Screens 352 to 354 go through sOptions, loaded from resource 944244.
                asButtons(1) = AOString.BuildSummary(1, 2312, AOString.FormatList(StringTable.GetResourceString(942590), ""), 230)
                ' Slot numbers do not follow call order. AOString receives controls in the order
                ' of the calls, while the slot is only the index under which the returned value is
                ' kept in asButtons. On this panel the headings sit in slots 215 to 219, above
                ' every input slot written on it.
                asButtons(218) = AOString.AddHeading(StringTable.GetResourceString(942722))
                ' Slot 30 passes 1 as its third argument, IDs 2310 and 3077, the list text from
                ' resource 942808 and 205 as the last argument. Screens 351 to 354 build it with
                ' exactly these arguments.
                asButtons(30) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3077, StringTable.GetResourceString(942808), 205)
                ' Combo 160 is built through BuildComboControl, which no other slot in this method
                ' uses. Its IDs 2325 and 3082 sit in the same positions as the two IDs of
                ' BuildListControl, and the call is identical on screens 351 to 354.
                asButtons(160) = AOString.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942821), StringTable.GetResourceString(277044), 2325, 3082, 110)
                asButtons(219) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' On this screen slot 7 is a list with an empty list string and 110 as the last
                ' argument. What slot 7 holds changes from group to group: a list with other IDs
                ' on 352 and 354, a range on 353, and a BuildControl list box in every group from
                ' 596 on.
                asButtons(7) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 446, 3083, "", 110)
                ' Slot 5 passes 0, IDs 2317 and 3088, resource 942884 as the list text and 205.
                ' Screens 352 and 354 build it the same way.
                asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 2317, 3088, StringTable.GetResourceString(942884), 205)
                ' Combo 161 goes through BuildControl with a trailing 110. Screens 352 and 354
                ' repeat it and 353 leaves slot 161 Nothing. The 204, 148, 576 and 577 groups put
                ' a different combo in 161, with 100 as its last argument.
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942937), StringTable.GetResourceString(942972), 110)
                ' Slots 38 and 39 hold the same two headings, from 247586 and 277655, in every
                ' case of this method. Here the third heading follows directly, so three headings
                ' open the range section with no control between them.
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(215) = AOString.AddHeading(StringTable.GetResourceString(841678))
                ' Range 9 (Power) is built with the same type, strings and numbers (1286, 2747) in
                ' every case of this method. Range 8 (Alpha) always passes 311 and 1029. Its
                ' second string is 841744 on 351 to 354 and on 206, and 883338 in every other
                ' group.
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                asButtons(216) = AOString.AddHeading(StringTable.GetResourceString(301357))
                ' On screens 351 to 354 slot 6 is a CountAtLeast1Range built from 882435, 938387,
                ' 309 and 1452. The 204, 148, 576 and 577 groups keep the type and 309 but pass
                ' 202540, 947063 and 1027. Screens 206 and 207 use N_GE3 here, and the 596 group
                ' uses NGroup.
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(938387), 309, 1452)
                asButtons(217) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' The last arguments of this screen's inputs run through the 3077 to 3089 series,
                ' and none repeats: 30 is 3077, 170 to 172 are 3079 to 3081, 160 is 3082, 7 is
                ' 3083, 32 to 35 are 3084 to 3087, 5 is 3088 and this list is 3089.
                asButtons(31) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2326, 3089, StringTable.GetResourceString(943013), 110)
                ' Ranges 2 and 3 are Prop01 with 748 and 835 as their fourth arguments. Screens
                ' 352 to 354 keep 748 and 835 in these two slots and change only the strings and
                ' the last ID.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(943217), StringTable.GetResourceString(880020), 748, 1896)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(943260), StringTable.GetResourceString(319322), 835, 1897)
                ' Range 170 is the only control in the method using PDiff_Full_LEP5_NE0. On 352 to
                ' 354 slot 170 takes PDiff_Full_LEP5, and the added range 176 takes
                ' PDiff_Full_NE0.
                asButtons(170) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(943317), StringTable.GetResourceString(943380), 493, 3079)
                ' Ranges 171 and 172 are both Ratio_NE1 with 444. They differ only in their
                ' strings and the IDs 3080 and 3081. On 352 to 354 both slots become Ratio_GT0,
                ' with 252 on 352 and 354 and 444 on 353.
                asButtons(171) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(943409), StringTable.GetResourceString(883823), 444, 3080)
                asButtons(172) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(943462), StringTable.GetResourceString(943525), 444, 3081)
                ' Slots 32 to 35 reuse the labels of range controls 3, 170, 171 and 172 above
                ' (943260, 943317, 943409, 943462). Each passes 1 as its third argument and an
                ' empty list string.
                asButtons(32) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(943260), 1, 2314, 3084, "", 110)
                asButtons(33) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(943317), 1, 2315, 3085, "", 110)
                ' Lists 32 and 33 pass 2314 and 2315 as their fourth argument, but 34 and 35 both
                ' pass 2316. Only their last IDs, 3086 and 3087, tell those two apart.
                asButtons(34) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(943409), 1, 2316, 3086, "", 110)
                asButtons(35) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(943462), 1, 2316, 3087, "", 110)
                ' The second panel holds the output check boxes, the graph options, the table list
                ' and the table text box, then the small table buttons.
                AOString.AddPanel(90, 60)
                ' Heading 221 opens the output panel here. From the 596 group onward the same
                ' heading, from resource 845779, is stored in slot 296.
                asButtons(221) = AOString.AddHeading(StringTable.GetResourceString(845779))
                ' Check box 11 is the only output check box passing 1 as its second argument. It
                ' appears with 847154, 1 and 1032 in every case of this method, while check boxes
                ' 14 and 167 exist only on 351 to 354.
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                asButtons(14) = AOString.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                asButtons(167) = AOString.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                ' The argument 46 equals the slot that BuildGraphOptions fills two lines down.
                ' Every case in this method keeps the two numbers equal (46, 144 or 112), so if
                ' either slot moves, the other has to move with it.
                asButtons(28) = AOString.AddNumberedCheckBox(46)
                ' Each EndUpdate in this case is followed, one call later, by a BeginUpdate. Keep
                ' BuildGraphOptions and the check box at slot 55 inside their own pair when moving
                ' them, so the calls before and after each pair keep the same state.
                AOString.EndUpdate()
                asButtons(46) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                ' ParseFieldValues receives asButtons as filled up to this line. Slots assigned
                ' further down are still Nothing when it runs, so moving a control above or below
                ' this call changes what it is given. This screen passes OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' Slot 176 holds the first check box only on this screen. Screens 352 to 354 use
                ' 176 for a range control and put this check box in 183.
                asButtons(176) = AOString.AddFirstCheckBox()
                ' Check boxes 90 (third) and 47 (second) use the same slots in every case of this
                ' method. The first check box moves between 176, 183, 170, 173 and 163, the extra
                ' one between 292, 341, 305, 312 and 313, and the grid one is 225 here and 300
                ' from the 596 group on.
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(292) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(225) = AOString.AddGridCheckBox()
                ' SetWidth(120) comes before the four table list items. Screens 352 to 354 do the
                ' same.
                AOString.SetWidth(120)
                ' Slots 20, 40, 41 and 22 use the same labels, in the same order, as data-report
                ' options 21, 42, 43 and 44 below. The only difference is the fourth argument:
                ' 2331 here and 2332 there.
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(40) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(41) = AOString.AddListItem(StringTable.GetResourceString(943597), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(943634), 5, 3361, 2331, 0, 0, 0)
                ' Heading 224 comes right before text box 13. From the 596 group on, the same
                ' heading (846160) is stored in slot 301 instead.
                asButtons(224) = AOString.AddHeading(StringTable.GetResourceString(846160))
                ' Text box 13 is built with identical arguments (846181, 846192, 510, 0, 80) in
                ' every case. In every case it is also the last control before the table buttons
                ' are added by AddSmallButtons or AddPlainButtons.
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                tableHead.CaptionId29 = 56
                tableHead.CaptionId30 = 57
                ' The section writer carries only the two caption IDs set above. The number 2318
                ' and the last argument 160 are used only on this screen; 352, 353 and 354 pass
                ' 2327, 2329 and 2328 with 205.
                PanelBuilder.AddSmallButtons(2318, tableHead, asButtons, AOString, 160)
                ' This third panel, with 170 and 190, holds heading 16, check box 10, the plot
                ' button and check box 55. Only screens 351 to 354 build it. On 206 and 207, slots
                ' 10 and 16 hold range controls instead.
                AOString.AddPanel(170, 190)
                asButtons(16) = AOString.AddHeading(StringTable.GetResourceString(903657))
                ' Check box 10 passes 1033, where the output check boxes pass 1032. On 596, 560,
                ' 561, 583 and 584, slot 10 is a list box, and on 206 and 207 it is a StdDevRange
                ' control.
                asButtons(10) = AOString.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                ' The plot button comes right before the EndUpdate that encloses check box 55.
                asButtons(54) = AOString.BuildPlotButton()
                AOString.EndUpdate()
                ' Slot 55 is the only check box in this case with a fourth argument (166). Like
                ' the graph options, it is added between EndUpdate and BeginUpdate.
                asButtons(55) = AOString.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                AOString.BeginUpdate()
                AOString.AddPanel(170, 150)
                ' Data header 18 opens the data-report panel in every case of this method. Heading
                ' 19 follows the last data-report option in every case, before the combos start.
                asButtons(18) = AOString.AddDataHeader()
                ' SetSize(120, 60) precedes the four data-report options. The next size change,
                ' SetSize(100, 140), comes only after SaveCursor, just before the first combo.
                AOString.SetSize(120, 60)
                ' The first two options reuse the labels of range controls 9 and 8 (841709 and
                ' 841731). That pair opens both the list items and the data-report options in
                ' every case of this method.
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(42) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(43) = AOString.AddListOption(StringTable.GetResourceString(943597), 5, 3361, 2332, 0, 0, 0)
                asButtons(44) = AOString.AddListOption(StringTable.GetResourceString(943634), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                ' The combos from here to RestoreCursor form the first column. RestoreCursor and
                ' SetPosition(325, 120, 140) then begin the second column from the saved point.
                AOString.SaveCursor()
                AOString.SetSize(100, 140)
                ' The second strings of combos 156 and 154 are the labels of range controls 9 and
                ' 8 (841709 and 841731).
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895889))
                ' The first string of combo 151 changes across the first three screens (943700
                ' here, 944945 on 352, 945533 on 353), and 354 repeats 352. Its second string
                ' stays 943723 on every screen except 353.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943700), StringTable.GetResourceString(943723))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                ' Combos 173 to 175 use the pairs 943730/943759, 943772/943801 and 943814/943837
                ' only on this screen. On 352 to 354 the same three slots take the pairs
                ' 945023/945048, 945087/945112 and 945151/945176.
                asButtons(173) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943730), StringTable.GetResourceString(943759))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943772), StringTable.GetResourceString(943801))
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943814), StringTable.GetResourceString(943837))
                AOString.RestoreCursor()
                AOString.SetPosition(325, 120, 140)
                ' The five combos of this second column (150 and 162 to 165) are the same on
                ' screens 351, 352, 353 and 354.
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943860), StringTable.GetResourceString(943901))
                asButtons(162) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943924), StringTable.GetResourceString(943969))
                asButtons(163) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943996), StringTable.GetResourceString(944051))
                asButtons(164) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944088), StringTable.GetResourceString(944131))
                asButtons(165) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944156), StringTable.GetResourceString(944209))

            ' Screen 352 is the pattern for 354. Screen 354 differs from it only in the last ID of
            ' list 31, the strings and IDs of the nine range controls, and the first argument of
            ' AddSmallButtons. Slot 7 is the same list, and every combo is the same.
            Case 352
                Dim tableHead As PanelBuilder.PassSectionWriter
                sTitle = StringTable.GetResourceString(900830)
                nButtons = 292
                ReDim asButtons(nButtons)
                AOString.AddPanel(200, 270, True)
                ' Screens 352, 353 and 354 all load the summary list text from resource 944244.
                sOptions = StringTable.GetResourceString(944244)
                ' sOptions still holds resource 944244 here. It is overwritten by the item join
                ' before list 31 is built, so moving this summary below that join would hand it
                ' the joined text instead.
                asButtons(1) = AOString.BuildSummary(1, 2312, AOString.FormatList(sOptions, ""), 230)
                asButtons(218) = AOString.AddHeading(StringTable.GetResourceString(942722))
                asButtons(30) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3077, StringTable.GetResourceString(942808), 205)
                asButtons(160) = AOString.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942821), StringTable.GetResourceString(277044), 2325, 3082, 110)
                asButtons(219) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' On this screen slot 7 is a list control built with 906614, 3331 and 282, and 0
                ' as its third argument. Screen 351 builds slot 7 from 878214, 446 and 3083.
                ' Screen 353 uses slot 7 for a range control instead.
                asButtons(7) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 3331, 282, "", 150)
                asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 2317, 3088, StringTable.GetResourceString(942884), 205)
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942937), StringTable.GetResourceString(942972), 110)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(215) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                asButtons(216) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(938387), 309, 1452)
                asButtons(217) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' Items 2 to 5 use the same resource numbers on screens 352, 353 and 354. Only
                ' item 1 differs, on 353.
                sItem1 = StringTable.GetResourceString(944374)
                sItem2 = StringTable.GetResourceString(944387)
                sItem3 = StringTable.GetResourceString(944404)
                sItem4 = StringTable.GetResourceString(944421)
                sItem5 = StringTable.GetResourceString(944438)
                ' Four groups, each closed by resource 39637. Each group leaves out one of items 1
                ' to 4, and item 5 appears only in the first group. With items A, B, C, D, E and
                ' separator |, the result is BCDE|ACD|ABD|ABC|, which ends in a separator.
                ' Changing one item changes every group that includes it.
                sOptions = sItem2 & sItem3 & sItem4 & sItem5 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem3 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem3 & StringTable.GetResourceString(39637)
                ' The list gets the joined options through FormatList, with 1 as its third
                ' argument. Screen 351 passes resource 943013 directly, with 0.
                asButtons(31) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 1, 2326, 3090, AOString.FormatList(sOptions, ""), 110)
                ' Nine range controls, in slots 2, 180, 3, 176, 170, 177, 171, 178 and 172. Screen
                ' 351 has only 2, 3, 170, 171 and 172, and its 170 and 171 use different range
                ' types.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944443), StringTable.GetResourceString(880020), 748, 3000)
                ' On this screen slot 2 passes 3000 as its last ID. The other eight ranges take
                ' 280, 281, 285, 286, 289, 290, 293 and 294 in call order. Their fourth arguments
                ' are 817 for 180, 177 and 178, 835 for 3, 816 for 176, 249 for 170 and 252 for
                ' 171 and 172.
                asButtons(180) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944494), StringTable.GetResourceString(879719), 817, 280)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944559), StringTable.GetResourceString(89543), 835, 281)
                asButtons(176) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_NE0, StringTable.GetResourceString(944606), StringTable.GetResourceString(944671), 816, 285)
                asButtons(170) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(944694), StringTable.GetResourceString(2675), 249, 286)
                ' Ranges 177 and 178 share type Ratio_NE1, second string 316386 and 817. Ranges
                ' 171 and 172 share Ratio_GT0, 21503 and 252. Within each pair only the first
                ' string and the last ID differ.
                asButtons(177) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(944741), StringTable.GetResourceString(316386), 817, 289)
                asButtons(171) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944796), StringTable.GetResourceString(21503), 252, 290)
                asButtons(178) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(944833), StringTable.GetResourceString(316386), 817, 293)
                asButtons(172) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944898), StringTable.GetResourceString(21503), 252, 294)
                AOString.AddPanel(90, 60)
                asButtons(221) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                asButtons(14) = AOString.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                asButtons(167) = AOString.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                asButtons(28) = AOString.AddNumberedCheckBox(46)
                AOString.EndUpdate()
                asButtons(46) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                ' On 352 to 354 ParseFieldValues receives slot 176 already holding a range
                ' control. On 351 slot 176 is still Nothing at this point, because that screen
                ' stores its first check box there only after the call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' Slot 176 is already taken by a range control on this screen, so the first check
                ' box goes in 183.
                asButtons(183) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(292) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(225) = AOString.AddGridCheckBox()
                AOString.SetWidth(120)
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(40) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(41) = AOString.AddListItem(StringTable.GetResourceString(943597), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(943634), 5, 3361, 2331, 0, 0, 0)
                asButtons(224) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                tableHead.CaptionId29 = 56
                tableHead.CaptionId30 = 57
                ' AddSmallButtons gets 2327 with 205 here. The rest of the table setup matches
                ' screen 351.
                PanelBuilder.AddSmallButtons(2327, tableHead, asButtons, AOString, 205)
                AOString.AddPanel(170, 190)
                asButtons(16) = AOString.AddHeading(StringTable.GetResourceString(903657))
                asButtons(10) = AOString.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                asButtons(54) = AOString.BuildPlotButton()
                AOString.EndUpdate()
                asButtons(55) = AOString.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                AOString.BeginUpdate()
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(120, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(42) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(43) = AOString.AddListOption(StringTable.GetResourceString(943597), 5, 3361, 2332, 0, 0, 0)
                asButtons(44) = AOString.AddListOption(StringTable.GetResourceString(943634), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                AOString.SetSize(100, 140)
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895889))
                ' Combos 151 and 152 differ from screen 351 only in their first string.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944945), StringTable.GetResourceString(943723))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944968), StringTable.GetResourceString(127781))
                ' The combo slots alternate 190, 173, 192, 174, 194, 175, 196. Slots 173 to 175
                ' keep the numbers they have on 351, and the even slots from 190 to 196 are added
                ' between them.
                asButtons(190) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944991), StringTable.GetResourceString(945016))
                asButtons(173) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945023), StringTable.GetResourceString(945048))
                asButtons(192) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945055), StringTable.GetResourceString(945080))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945087), StringTable.GetResourceString(945112))
                asButtons(194) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945119), StringTable.GetResourceString(945144))
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945151), StringTable.GetResourceString(945176))
                asButtons(196) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945183), StringTable.GetResourceString(945206))
                AOString.RestoreCursor()
                AOString.SetPosition(325, 120, 140)
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943860), StringTable.GetResourceString(943901))
                asButtons(162) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943924), StringTable.GetResourceString(943969))
                asButtons(163) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943996), StringTable.GetResourceString(944051))
                asButtons(164) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944088), StringTable.GetResourceString(944131))
                asButtons(165) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944156), StringTable.GetResourceString(944209))

            ' Screen 353 differs from 352 in more places than 354 does. It has a wider first
            ' panel, its own summary arguments, no slot-7 list and no combo 161, an empty list
            ' text for slot 5, a range in slot 7, its own item 1, its own IDs for list 31 and the
            ' ranges, and the added combo 179.
            Case 353
                Dim tableHead As PanelBuilder.PassSectionWriter
                sTitle = StringTable.GetResourceString(900830)
                nButtons = 292
                ReDim asButtons(nButtons)
                ' This screen's first panel passes 225 as its first argument, where 351, 352 and
                ' 354 pass 200. Its summary passes 2330 and 150 instead of 2312 and 230.
                AOString.AddPanel(225, 270, True)
                sOptions = StringTable.GetResourceString(944244)
                asButtons(1) = AOString.BuildSummary(1, 2330, AOString.FormatList(sOptions, ""), 150)
                asButtons(218) = AOString.AddHeading(StringTable.GetResourceString(942722))
                asButtons(30) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3077, StringTable.GetResourceString(942808), 205)
                asButtons(160) = AOString.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942821), StringTable.GetResourceString(277044), 2325, 3082, 110)
                asButtons(219) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' This screen has no slot 7 list and no combo 161. Its slot 5 passes an empty list
                ' string, where the other three screens pass resource 942884.
                asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 2317, 3088, "", 205)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(215) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                asButtons(216) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(938387), 309, 1452)
                asButtons(217) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' Only item 1 changes here, and item 1 is in the last three groups of the join.
                ' With items A', B, C, D and E the result is BCDE|A'CD|A'BD|A'BC|, so three of the
                ' four groups differ from 352.
                sItem1 = StringTable.GetResourceString(945213)
                sItem2 = StringTable.GetResourceString(944387)
                sItem3 = StringTable.GetResourceString(944404)
                sItem4 = StringTable.GetResourceString(944421)
                sItem5 = StringTable.GetResourceString(944438)
                sOptions = sItem2 & sItem3 & sItem4 & sItem5 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem3 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem3 & StringTable.GetResourceString(39637)
                ' The ID 3167 belongs to this screen; 352 and 354 pass 3090 and 3165.
                asButtons(31) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 1, 2326, 3167, AOString.FormatList(sOptions, ""), 110)
                ' On this screen slots 2, 3, 170, 171 and 172 take the last IDs 1915 to 1919 in
                ' that order. Slots 180 and 7 both take 1938, and 176, 177 and 178 take 1939, 1940
                ' and 1941.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944443), StringTable.GetResourceString(880020), 748, 1915)
                asButtons(180) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(945230), StringTable.GetResourceString(869406), 817, 1938)
                ' On this screen slot 7 holds a range control. It shares 817 and 1938 with slot
                ' 180 above.
                asButtons(7) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(945301), StringTable.GetResourceString(871115), 817, 1938)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944559), StringTable.GetResourceString(880020), 835, 1916)
                ' Range 176 here passes 841744 as its second string. That is the same second
                ' string that range 8 uses on this screen.
                asButtons(176) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_NE0, StringTable.GetResourceString(945372), StringTable.GetResourceString(841744), 816, 1939)
                ' Range 170 passes 493 here, and ranges 171 and 172 below pass 444. These are the
                ' numbers 351 uses in those slots. Screens 352 and 354 pass 249 and 252 there
                ' instead.
                asButtons(170) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(944694), StringTable.GetResourceString(2675), 493, 1917)
                ' Ranges 177 and 178 keep type Ratio_NE1 and 817 but take different second strings
                ' (871232 and 867905). On 352 both use 316386.
                asButtons(177) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(945429), StringTable.GetResourceString(871232), 817, 1940)
                asButtons(171) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944796), StringTable.GetResourceString(21503), 444, 1918)
                asButtons(178) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(945476), StringTable.GetResourceString(867905), 817, 1941)
                asButtons(172) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944898), StringTable.GetResourceString(21503), 444, 1919)
                AOString.AddPanel(90, 60)
                asButtons(221) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                asButtons(14) = AOString.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                asButtons(167) = AOString.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                asButtons(28) = AOString.AddNumberedCheckBox(46)
                AOString.EndUpdate()
                asButtons(46) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' As on 352, slot 176 is a range control here, so the first check box goes in 183.
                asButtons(183) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(292) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(225) = AOString.AddGridCheckBox()
                AOString.SetWidth(120)
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(40) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(41) = AOString.AddListItem(StringTable.GetResourceString(943597), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(943634), 5, 3361, 2331, 0, 0, 0)
                asButtons(224) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                tableHead.CaptionId29 = 56
                tableHead.CaptionId30 = 57
                ' AddSmallButtons gets 2329 on this screen.
                PanelBuilder.AddSmallButtons(2329, tableHead, asButtons, AOString, 205)
                AOString.AddPanel(170, 190)
                asButtons(16) = AOString.AddHeading(StringTable.GetResourceString(903657))
                asButtons(10) = AOString.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                asButtons(54) = AOString.BuildPlotButton()
                AOString.EndUpdate()
                asButtons(55) = AOString.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                AOString.BeginUpdate()
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(120, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(42) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(43) = AOString.AddListOption(StringTable.GetResourceString(943597), 5, 3361, 2332, 0, 0, 0)
                asButtons(44) = AOString.AddListOption(StringTable.GetResourceString(943634), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                AOString.SetSize(100, 140)
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895889))
                ' Combo 151 uses 945533 and 945560 here. Screen 353 is the only one of the four
                ' where both strings of 151 differ from 351.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945533), StringTable.GetResourceString(945560))
                ' Combo 179 is built only on this screen. It sits between 151 and 152.
                asButtons(179) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945569), StringTable.GetResourceString(945596))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944968), StringTable.GetResourceString(127781))
                asButtons(190) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944991), StringTable.GetResourceString(945016))
                asButtons(173) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945023), StringTable.GetResourceString(945048))
                asButtons(192) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945055), StringTable.GetResourceString(945080))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945087), StringTable.GetResourceString(945112))
                asButtons(194) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945119), StringTable.GetResourceString(945144))
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945151), StringTable.GetResourceString(945176))
                asButtons(196) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945183), StringTable.GetResourceString(945206))
                AOString.RestoreCursor()
                AOString.SetPosition(325, 120, 140)
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943860), StringTable.GetResourceString(943901))
                asButtons(162) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943924), StringTable.GetResourceString(943969))
                asButtons(163) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943996), StringTable.GetResourceString(944051))
                asButtons(164) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944088), StringTable.GetResourceString(944131))
                asButtons(165) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944156), StringTable.GetResourceString(944209))

            ' Screen 354 repeats 352 call for call. Its own values are limited to list 31's ID,
            ' the nine range controls and the AddSmallButtons number.
            Case 354
                Dim tableHead As PanelBuilder.PassSectionWriter
                sTitle = StringTable.GetResourceString(900830)
                nButtons = 292
                ReDim asButtons(nButtons)
                AOString.AddPanel(200, 270, True)
                sOptions = StringTable.GetResourceString(944244)
                asButtons(1) = AOString.BuildSummary(1, 2312, AOString.FormatList(sOptions, ""), 230)
                asButtons(218) = AOString.AddHeading(StringTable.GetResourceString(942722))
                asButtons(30) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3077, StringTable.GetResourceString(942808), 205)
                asButtons(160) = AOString.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942821), StringTable.GetResourceString(277044), 2325, 3082, 110)
                asButtons(219) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' As on 352, slot 7 is a list control built with 906614, 3331 and 282.
                asButtons(7) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(906614), 0, 3331, 282, "", 150)
                asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841463), 0, 2317, 3088, StringTable.GetResourceString(942884), 205)
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942937), StringTable.GetResourceString(942972), 110)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(215) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                asButtons(216) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(882435), StringTable.GetResourceString(938387), 309, 1452)
                asButtons(217) = AOString.AddHeading(StringTable.GetResourceString(824698))
                sItem1 = StringTable.GetResourceString(944374)
                sItem2 = StringTable.GetResourceString(944387)
                sItem3 = StringTable.GetResourceString(944404)
                sItem4 = StringTable.GetResourceString(944421)
                sItem5 = StringTable.GetResourceString(944438)
                sOptions = sItem2 & sItem3 & sItem4 & sItem5 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem3 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem4 & StringTable.GetResourceString(39637) &
                    sItem1 & sItem2 & sItem3 & StringTable.GetResourceString(39637)
                ' The list uses ID 3165 on this screen. The options come from the same sItem joins
                ' as on 352.
                asButtons(31) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 1, 2326, 3165, AOString.FormatList(sOptions, ""), 110)
                ' Same slots and range types as screen 352, with this screen's own resource
                ' numbers and IDs.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944443), StringTable.GetResourceString(880020), 748, 3166)
                ' After slot 2's 3166, the remaining ranges take 296, 297, 299, 300, 302, 303, 305
                ' and 306 in call order. ID 3166 is one above the 3165 that list 31 uses on this
                ' screen.
                asButtons(180) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(945605), StringTable.GetResourceString(879719), 817, 296)
                ' Range 3 passes 880020, the same second string as range 2, as it does on 353.
                ' Screen 352 passes 89543 here.
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Prop01, StringTable.GetResourceString(944559), StringTable.GetResourceString(880020), 835, 297)
                asButtons(176) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_NE0, StringTable.GetResourceString(945662), StringTable.GetResourceString(945719), 816, 299)
                ' On this screen range 170's second string is 89536. Ranges 171 and 172 share
                ' 871349, and ranges 177 and 178 share 945785.
                asButtons(170) = AOString.BuildRangeControl(Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(944694), StringTable.GetResourceString(89536), 249, 300)
                asButtons(177) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(945738), StringTable.GetResourceString(945785), 817, 302)
                asButtons(171) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944796), StringTable.GetResourceString(871349), 252, 303)
                asButtons(178) = AOString.BuildRangeControl(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(945804), StringTable.GetResourceString(945785), 817, 305)
                asButtons(172) = AOString.BuildRangeControl(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(944898), StringTable.GetResourceString(871349), 252, 306)
                AOString.AddPanel(90, 60)
                asButtons(221) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                asButtons(14) = AOString.AddCheckBox(StringTable.GetResourceString(943548), 0, 1032)
                asButtons(167) = AOString.AddCheckBox(StringTable.GetResourceString(911357), 0, 1032)
                asButtons(28) = AOString.AddNumberedCheckBox(46)
                AOString.EndUpdate()
                asButtons(46) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' Slot 176 is a range control here too, so the first check box goes in 183.
                asButtons(183) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(292) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(225) = AOString.AddGridCheckBox()
                AOString.SetWidth(120)
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(40) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(41) = AOString.AddListItem(StringTable.GetResourceString(943597), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(943634), 5, 3361, 2331, 0, 0, 0)
                asButtons(224) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                tableHead.CaptionId29 = 56
                tableHead.CaptionId30 = 57
                ' AddSmallButtons gets 2328 on this screen.
                PanelBuilder.AddSmallButtons(2328, tableHead, asButtons, AOString, 205)
                AOString.AddPanel(170, 190)
                asButtons(16) = AOString.AddHeading(StringTable.GetResourceString(903657))
                asButtons(10) = AOString.AddCheckBox(StringTable.GetResourceString(943655), 0, 1033)
                asButtons(54) = AOString.BuildPlotButton()
                AOString.EndUpdate()
                asButtons(55) = AOString.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                AOString.BeginUpdate()
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(120, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(42) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(43) = AOString.AddListOption(StringTable.GetResourceString(943597), 5, 3361, 2332, 0, 0, 0)
                asButtons(44) = AOString.AddListOption(StringTable.GetResourceString(943634), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                AOString.SetSize(100, 140)
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(938852), StringTable.GetResourceString(895889))
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944945), StringTable.GetResourceString(943723))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944968), StringTable.GetResourceString(127781))
                asButtons(190) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944991), StringTable.GetResourceString(945016))
                asButtons(173) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945023), StringTable.GetResourceString(945048))
                asButtons(192) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945055), StringTable.GetResourceString(945080))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945087), StringTable.GetResourceString(945112))
                asButtons(194) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945119), StringTable.GetResourceString(945144))
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945151), StringTable.GetResourceString(945176))
                asButtons(196) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(945183), StringTable.GetResourceString(945206))
                AOString.RestoreCursor()
                AOString.SetPosition(325, 120, 140)
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943860), StringTable.GetResourceString(943901))
                asButtons(162) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943924), StringTable.GetResourceString(943969))
                asButtons(163) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(943996), StringTable.GetResourceString(944051))
                asButtons(164) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944088), StringTable.GetResourceString(944131))
                asButtons(165) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(944156), StringTable.GetResourceString(944209))

            ' Screens 596, 601 and 602 share one layout. Nested branches on nScreenNum set the
            ' first panel width, slot 10, the standard-deviation controls, list item 309, the
            ' table-button number, option 312, combo 150 and combos 153 and 154. Screens 596 and
            ' 601 differ only in slot 10 and in SetWidth(80) with combo 150.
            Case 601, 602, 596
                ' Resource 878039 supplies the title in this case and in every case after it.
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 344
                ' The bound 344 is exactly the highest slot this group writes: data-report option
                ' 344. All three screens share this size, even though some slots are filled on
                ' only one of them.
                ReDim asButtons(nButtons)
                ' Screens 596 and 601 pass 210 to the first panel; 602 passes 240.
                Select Case nScreenNum
                    Case 596, 601
                        AOString.AddPanel(210, 270, True)
                    Case 602
                        AOString.AddPanel(240, 270, True)
                End Select
                ' Three entries are loaded for the summary text. sItem1 is loaded first but placed
                ' last by the join below.
                sItem1 = StringTable.GetResourceString(945861)
                sItem5 = StringTable.GetResourceString(945884)
                sItem6 = StringTable.GetResourceString(945909)
                ' This join has to stay above the second group of sItem assignments. Here sItem1
                ' still holds resource 945861; the line further down reuses the same variable for
                ' 933600. The order is item 5, item 6, item 1, with resource 39637 placed between
                ' entries and not after the last. With entries E, F, A and separator |, the result
                ' is E|F|A.
                sOptions = sItem5 & StringTable.GetResourceString(39637) & sItem6 & StringTable.GetResourceString(39637) & sItem1
                ' The summary passes 1 as its first argument here, as on 351 to 354. Cases 207,
                ' 204, 148, 576 and 577 pass 5, and 206 passes 7. Here the other arguments are
                ' 3311 and 120.
                asButtons(1) = AOString.BuildSummary(1, 3311, AOString.FormatList(sOptions, ""), 120)
                ' The 177716 heading, stored in 219 on 351 to 354, is in slot 302 here and in
                ' every case after this one.
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' Slot 7 is a BuildControl list box with second string 846788. Screen 207 and the
                ' 576 and 577 groups build the same kind of box in slot 7 with their own first
                ' strings. The last argument is 160 here and on 207 and 576, and 150 on 577.
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(945928), StringTable.GetResourceString(846788), 160)
                ' Slot 10 is built only on screen 596. On 601 and 602 it stays Nothing.
                If nScreenNum = 596 Then
                    ' Slot 10 on 596 uses 936580 and 922947. Screens 560, 561, 583 and 584 build a
                    ' list box in slot 10 with 935279 and the same second string.
                    asButtons(10) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(936580), StringTable.GetResourceString(922947), 160)
                End If
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                ' Slot 292 holds the 841678 heading here and in every later case. On 351 to 354
                ' that heading is in 215, and 292 holds the extra check box.
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                ' Four entries joined with resource 39637 between them and none after the last,
                ' giving A|B|C|D. The list box below gets resource 841932 followed directly by
                ' this string.
                sItem0 = StringTable.GetResourceString(919854)
                sItem1 = StringTable.GetResourceString(933600)
                sItem2 = StringTable.GetResourceString(933635)
                sItem3 = StringTable.GetResourceString(933672)
                sOptions = sItem0 & StringTable.GetResourceString(39637) & sItem1 & StringTable.GetResourceString(39637) &
                    sItem2 & StringTable.GetResourceString(39637) & sItem3
                ' Both list boxes built from joins, 313 and 323, pass 325 as their last argument.
                ' The other list boxes in this group, 7 and 10, pass 160.
                asButtons(313) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sOptions, 325)
                ' Slots 6, 317 and 117 use NGroup, and 329 uses N_GE3. Slots 118 and 330 use
                ' Ratio_Alloc and Percent.
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                asButtons(317) = AOString.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                asButtons(117) = AOString.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                asButtons(118) = AOString.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                asButtons(329) = AOString.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                asButtons(330) = AOString.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' This reuses sItem0 to sItem3 after slot 313 has been built, and adds sItem4. The
                ' result has five entries: A|B|C|D|E.
                sItem0 = StringTable.GetResourceString(920022)
                sItem1 = StringTable.GetResourceString(920061)
                sItem2 = StringTable.GetResourceString(920090)
                sItem3 = StringTable.GetResourceString(920119)
                sItem4 = StringTable.GetResourceString(920148)
                sOptions = sItem0 & StringTable.GetResourceString(39637) & sItem1 & StringTable.GetResourceString(39637) &
                    sItem2 & StringTable.GetResourceString(39637) & sItem3 & StringTable.GetResourceString(39637) & sItem4
                ' List 323 is labelled from 920177, and its five entries come from 920022 to
                ' 920148. Like 313, it receives 841932 ahead of the joined string.
                asButtons(323) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & sOptions, 325)
                ' Slots 320 and 321 repeat both the label and the ID of 317 and 117. Slots 322 and
                ' 328 repeat the labels of 118 and 330 but have their own IDs (3285 and 3287).
                asButtons(320) = AOString.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                asButtons(321) = AOString.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                asButtons(322) = AOString.BuildRangeControl(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                asButtons(328) = AOString.BuildRangeControl(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' Subheading 306 uses 918653, the same text 207 uses in that slot.
                asButtons(306) = AOString.AddSubHeading(StringTable.GetResourceString(918653))
                ' Range 2 is built with exactly the arguments of 207's slot 2 (846955, 21503, 162,
                ' 270). Range 3 keeps the Unbounded type and 2675 but has its own first string and
                ' the ID 2285.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 270)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(945951), StringTable.GetResourceString(2675), 160, 2285)
                ' Vertical spacer 180 takes 5 and is followed by label 181. The 204 and 148 groups
                ' build a spacer with 5 in slot 119. On 352 to 354, slot 180 holds a range
                ' control.
                asButtons(180) = AOString.BuildVertSpacer(5)
                asButtons(181) = AOString.AddLabel(StringTable.GetResourceString(920268))
                ' All three screens set slots 307, 123 and 4, with different labels and IDs. Slot
                ' 112 is set only on 602.
                Select Case nScreenNum
                    Case 596, 601
                        asButtons(307) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                        ' Both branches store the StdDev tool button in slot 123. Every other case
                        ' that builds this button stores it in 162, and on 351 to 354 slot 162 is
                        ' a combo.
                        asButtons(123) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                        ' On 596 and 601, range 4 uses 901839 with 1773 and 3274. On 602, range 4
                        ' takes 920321 and 2286, and range 112 is added with 2287. That gives 602
                        ' two StdDevRange controls where the others have one.
                        asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 3274)
                    Case 602
                        asButtons(307) = AOString.AddSubHeading(StringTable.GetResourceString(909433))
                        asButtons(123) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                        asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(920321), StringTable.GetResourceString(21503), 1773, 2286)
                        asButtons(112) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(920392), StringTable.GetResourceString(21503), 1773, 2287)
                End Select
                AOString.AddPanel(255, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 144 is the slot BuildGraphOptions fills two lines down, and the two
                ' must stay equal.
                asButtons(28) = AOString.AddNumberedCheckBox(144)
                AOString.EndUpdate()
                ' In this group the graph options go in slot 144. Slot 112, which holds the graph
                ' options in the later groups, holds a range control on 602.
                asButtons(144) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                ' This group passes TwoGroupN. Every other case in this method passes OneGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, asButtons, AOString)
                ' The first check box takes slot 170. On 351 to 354, slot 170 holds a range
                ' control, and on 206, 207, 576 and 577 it holds a combo.
                asButtons(170) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                ' The extra check box sits at 341. The only slots above it written in this group
                ' are 342, 343 and 344.
                asButtons(341) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                ' Both RestoreCursor calls below refer back to this single SaveCursor, because no
                ' other save happens between them. Each RestoreCursor is followed by its own
                ' SetPosition (190, then 432) before the items of that column.
                AOString.SaveCursor()
                ' SetSize(60, 60) precedes the first column of list items (20, 308, 22). The
                ' SetPosition calls for the next two columns also end in 60.
                AOString.SetSize(60, 60)
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(308) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                ' PushState(True) is paired with PopState(True) after the third column. The
                ' heading and text box that follow come after the PopState.
                AOString.PushState(True)
                AOString.RestoreCursor()
                ' The second column starts at SetPosition(190, 135, 60), and the third at
                ' SetPosition(432, 120, 60). Each follows its own RestoreCursor.
                AOString.SetPosition(190, 135, 60)
                ' The label of item 343 (846024) is repeated by data-report option 344.
                asButtons(343) = AOString.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                ' Slot 309 exists on all three screens. Only its label differs between 596/601 and
                ' 602.
                Select Case nScreenNum
                    Case 596, 601
                        asButtons(309) = AOString.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                    Case 602
                        asButtons(309) = AOString.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                End Select
                asButtons(145) = AOString.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                AOString.RestoreCursor()
                AOString.SetPosition(432, 120, 60)
                ' Items 331 and 342 in the third column have no matching data-report option. The
                ' options panel repeats only the labels of the first two columns and adds 846405.
                asButtons(331) = AOString.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                asButtons(342) = AOString.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                AOString.PopState(True)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Select Case nScreenNum
                    Case 596, 601
                        ' The group uses AddPlainButtons with PassSectionKind.Header instead of
                        ' AddSmallButtons. The first argument is 3312 for 596 and 601 and 917 for
                        ' 602.
                        PanelBuilder.AddPlainButtons(3312, asButtons, AOString, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Header)
                    Case 602
                        PanelBuilder.AddPlainButtons(917, asButtons, AOString, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Header)
                End Select
                ' Apart from the first panel, this data-report panel is the only one in the group
                ' created with True.
                AOString.AddPanel(170, 150, True)
                asButtons(18) = AOString.AddDataHeader()
                ' SetSize(140, 60) precedes the seven options here. Screens 351 to 354 pass 120,
                ' and the groups after this one pass 60, 65 or 70.
                AOString.SetSize(140, 60)
                ' The first six options repeat, in order, the labels of list items 20, 308, 22,
                ' 343, 309 and 145. Option 340 has its own label.
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(310) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(311) = AOString.AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
                asButtons(344) = AOString.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                Select Case nScreenNum
                    Case 596, 601
                        asButtons(312) = AOString.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                    Case 602
                        asButtons(312) = AOString.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                End Select
                asButtons(339) = AOString.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                asButtons(340) = AOString.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                ' This SaveCursor is separate from the one before the list-item columns. The
                ' RestoreCursor further down is preceded by this save, with no other save between
                ' them.
                AOString.SaveCursor()
                ' SetSize(70, 140) precedes the first combo column. Within this branch only screen
                ' 596 then adds SetWidth(80).
                AOString.SetSize(70, 140)
                ' Only screen 596 gets SetWidth(80) and combo 150. On 601 and 602, slot 150 stays
                ' Nothing.
                Select Case nScreenNum
                    Case 596
                        AOString.SetWidth(80)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946016), StringTable.GetResourceString(846552))
                End Select
                ' Combo 336 is built on all three screens with 846575 and 14668, and only this
                ' group writes slot 336.
                asButtons(336) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' The second strings of combos 157, 158 and 337 are the labels of range controls
                ' 317, 117 and 118.
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                asButtons(158) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                asButtons(337) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                asButtons(338) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                ' The second combo column starts from the saved point at SetPosition(310, 60,
                ' 140). Screens 351 to 354 use 325, 120 and 140.
                AOString.RestoreCursor()
                AOString.SetPosition(310, 60, 140)
                ' Combos 159 and 155 use the string pairs that 351 to 354 store in 156 and 154,
                ' and that 206 and 207 store in 157 and 154.
                asButtons(159) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(155) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' Combo 151's first string 900708 also opens combo 151 on 207 and in the 576
                ' group, paired there with 900735. Here it is paired with 922799, the label of
                ' list item 22.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900708), StringTable.GetResourceString(922799))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
                ' Slot 154 is filled only on screen 602.
                Select Case nScreenNum
                    Case 596, 601
                        ' On 596 and 601, combo 153 takes 920687 and 903577. Resource 903577 is
                        ' also the label of list item 30 in the 204 and 148 groups.
                        asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
                    Case 602
                        ' On 602, combo 153 gets new strings and combo 154 is added. The second
                        ' combo column therefore has six combos on 602 and five on 596 and 601.
                        asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                        asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))
                End Select

            ' Screens 207 and 206 are built by near-identical cases with no nested branch on
            ' nScreenNum. They differ in the summary, slot 7, range 8's second string, subheading
            ' 306, ranges 2 and 3, the output panel width, the first check box slot, item 22 and
            ' the added item 46, the table-button number, the option SetSize, and combos 151, 152,
            ' 173 and 174.
            Case 207
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 307
                ' The bound 307 is exactly the highest slot this case writes: the subheading at
                ' 307.
                ReDim asButtons(nButtons)
                ' AddPanel(230, 270, True) is also the first panel on 206 and in the 576 and 577
                ' groups.
                AOString.AddPanel(230, 270, True)
                ' This summary passes 5 and 3372 and, unlike the other cases, no fourth argument.
                asButtons(1) = AOString.BuildSummary(5, 3372, AOString.FormatList(StringTable.GetResourceString(946053), ""))
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(946176), StringTable.GetResourceString(846788), 160)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                ' Screen 206 uses the same N_GE3 control with the same label and IDs (309, 2071).
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(900355), 309, 2071)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                asButtons(306) = AOString.AddSubHeading(StringTable.GetResourceString(918653))
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 270)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(918684), StringTable.GetResourceString(2675), 160, 2448)
                ' Label 100 (918751) follows range 3 and precedes subheading 307. Screen 206 puts
                ' the same label in the same slot.
                asButtons(100) = AOString.AddLabel(StringTable.GetResourceString(918751))
                asButtons(307) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                ' The StdDev tool button is in 162 here, and list 5 and range 4 follow it. On 351
                ' to 354, slot 162 is a combo.
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                ' Slot 5 is a BuildControl list box with 918878, 946199 and 300, the same as on
                ' 206. In the 576 and 577 groups, slot 5 is a BuildListControl list with 0, 3365
                ' and 300 instead.
                asButtons(5) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(918878), StringTable.GetResourceString(946199), 300)
                ' Ranges 4, 10 and 16 are StdDevRange with the last IDs 2843, 2844 and 2845. Range
                ' 4 passes 308, and 10 and 16 pass 958. Screen 206 repeats these three calls.
                asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2843)
                asButtons(10) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(919087), StringTable.GetResourceString(21503), 958, 2844)
                asButtons(16) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(919148), StringTable.GetResourceString(21503), 958, 2845)
                ' List 40 comes before ranges 41 to 44. Range 44 uses Corr_GTNeg1_LT1 instead of
                ' StdDevRange.
                asButtons(40) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2442, StringTable.GetResourceString(919209), 155)
                asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2443)
                asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2444)
                asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2445)
                asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2446)
                AOString.AddPanel(65, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 equals the slot that BuildGraphOptions fills two lines down.
                asButtons(28) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                ' When ParseFieldValues runs on this screen, ranges 2 to 16 and 40 to 44 and the
                ' graph options are already in asButtons. The check boxes, list items, options and
                ' combos below are not.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' Slot 173 is free on this screen, so the first check box goes there. Screen 206
                ' uses 173 for a combo and puts the check box in 163.
                asButtons(173) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                ' Slot 305 is free on this screen because the subheadings are in 306 and 307. The
                ' 204, 148, 576 and 577 groups use 305 for a subheading and move the extra check
                ' box to 312 or 313.
                asButtons(305) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                ' List items 20, 26, 22, 84 and 85 use the same labels, in order, as data-report
                ' options 21, 30, 31, 33 and 86.
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(26) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Label 946375 for item 22 and option 31 appears only on this screen. Screen 206
                ' uses 903802 in both places.
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(946375), 5, 3361, 2331, 0, 0, 0)
                ' Items 84 and 85 use labels 919255 and 883124. The 576 and 577 groups use the
                ' same two labels for items 30 and 85.
                asButtons(84) = AOString.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                asButtons(85) = AOString.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' This call uses the overload without a section writer. Cases 351 to 354 pass
                ' tableHead.
                PanelBuilder.AddSmallButtons(2008, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(65, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(30) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(946375), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                asButtons(86) = AOString.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                ' SetSize(165, 140) is the only size change before thirteen combos. This case has
                ' no RestoreCursor or SetPosition after its SaveCursor, so the combos from 150 to
                ' 174 follow one another.
                AOString.SetSize(165, 140)
                ' Combo 150 with 900677 and 846552 is the same on 206, and on screens 204 and 148
                ' in their branches.
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' Combo 156 uses 882052 and 202540. Resource 202540 is also the first string of
                ' range 6 in the 204, 148, 576 and 577 groups.
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900708), StringTable.GetResourceString(900735))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919380), StringTable.GetResourceString(909310))
                ' Combos 153, 158 and 159 are built identically on 206 and 207.
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919403), StringTable.GetResourceString(919428))
                asButtons(158) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919475), StringTable.GetResourceString(919500))
                asButtons(159) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919549), StringTable.GetResourceString(919574))
                ' The second strings of combos 170 to 172 are the labels of range controls 41 to
                ' 43.
                asButtons(170) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                asButtons(171) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                asButtons(172) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                ' Combo 174 takes the pair 904297 and 904320. Screen 206 stores this pair in slot
                ' 173, and the 576 and 577 groups store it in 174.
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            ' Screen 206 follows 207 call for call. It adds list item 46 and places the first
            ' check box in 163 because 173 holds a combo here.
            Case 206
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 307
                ' The bound 307 is exactly the highest slot written here: the subheading at 307.
                ReDim asButtons(nButtons)
                AOString.AddPanel(230, 270, True)
                ' This summary passes 7 and 3371, where screen 207 passes 5 and 3372.
                asButtons(1) = AOString.BuildSummary(7, 3371, AOString.FormatList(StringTable.GetResourceString(946392), ""), 150)
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' Slot 7 here passes 878214 as its second string, the label 351 gives its slot-7
                ' list, and 175 as the last argument.
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(946548), StringTable.GetResourceString(878214), 175)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Range 8's second string is 841744 here, as on 351 to 354. Screen 207 passes
                ' 883338.
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(900355), 309, 2071)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' Subheading 306 uses 946569 on this screen. Screen 207 and the 596 group use
                ' 918653.
                asButtons(306) = AOString.AddSubHeading(StringTable.GetResourceString(946569))
                ' Slots 2 and 3 keep the Unbounded type that screen 207 uses, but here they have
                ' their own labels and the IDs 2039 and 2040.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(946602), StringTable.GetResourceString(2675), 307, 2039)
                ' Range 2 passes 307 and range 3 passes 308 as their fourth arguments. Range 3
                ' thereby shares 308 with ranges 4 and 41 to 44.
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(946651), StringTable.GetResourceString(21503), 308, 2040)
                asButtons(100) = AOString.AddLabel(StringTable.GetResourceString(918751))
                asButtons(307) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                asButtons(5) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(918878), StringTable.GetResourceString(946199), 300)
                asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2843)
                asButtons(10) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(919087), StringTable.GetResourceString(21503), 958, 2844)
                asButtons(16) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(919148), StringTable.GetResourceString(21503), 958, 2845)
                asButtons(40) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2442, StringTable.GetResourceString(919209), 155)
                asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2443)
                asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2444)
                asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2445)
                asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2446)
                ' The output panel passes 85 here and 65 on 207. Its second number, 60, is the
                ' same.
                AOString.AddPanel(85, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                asButtons(28) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' Slot 173 holds a combo on this screen, so the first check box goes in 163.
                asButtons(163) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(305) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(26) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Item 22 uses 903802, and option 31 below repeats it.
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(903802), 5, 3361, 2331, 0, 0, 0)
                asButtons(84) = AOString.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                asButtons(85) = AOString.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' Slot 46 holds a list item only on this screen. It has no matching data-report
                ' option, unlike the five items above it. The graph options use slot 112, so 46 is
                ' free.
                asButtons(46) = AOString.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons gets 923 here and 2008 on screen 207.
                PanelBuilder.AddSmallButtons(923, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(60, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(30) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(903802), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                asButtons(86) = AOString.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                AOString.SetSize(165, 140)
                asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                ' Combos 151 and 152 take 903940/946700 and 904008/946739. Apart from the combo in
                ' 173, they are the only combos on this screen whose strings differ from 207.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903940), StringTable.GetResourceString(946700))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904008), StringTable.GetResourceString(946739))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919403), StringTable.GetResourceString(919428))
                asButtons(158) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919475), StringTable.GetResourceString(919500))
                asButtons(159) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919549), StringTable.GetResourceString(919574))
                asButtons(170) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                asButtons(171) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                asButtons(172) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                asButtons(173) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            ' Screens 204, 560 and 567 share one layout. They differ only in slot 10, which is
            ' built on 560, in range 4's numbers, which change on 567, and in the first string of
            ' combo 150.
            Case 204, 560, 567
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 313
                ' The bound 313 is exactly the highest slot written: the numbered check box at
                ' 313.
                ReDim asButtons(nButtons)
                AOString.AddPanel(180, 270, True)
                ' The summary passes 5, 3306 and 170 and takes its list text from 946778. The 148
                ' group passes the same resource with 3305.
                asButtons(1) = AOString.BuildSummary(5, 3306, AOString.FormatList(StringTable.GetResourceString(946778), ""), 170)
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                ' Slot 7 uses 946905 with second string 946928 and 150. The 148 group shares
                ' 946928 and 150 with its own first string.
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(946905), StringTable.GetResourceString(946928), 150)
                ' Slot 10 is built only on screen 560. On 204 and 567 it stays Nothing.
                If nScreenNum = 560 Then
                    ' Slot 10 on 560 passes 935279, 922947 and 150. Screens 561, 583 and 584 build
                    ' the same list box, with 150 or 160 as the last argument.
                    asButtons(10) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(935279), StringTable.GetResourceString(922947), 150)
                End If
                ' Combo 161 uses 946995 and 947030 with a trailing 100. Screens 351, 352 and 354
                ' pass 110 for their combo 161.
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946995), StringTable.GetResourceString(947030), 100)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(947063), 309, 1027)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                ' In this group and the three after it, slots 304 and 305 hold subheadings. The
                ' extra check box therefore moves to 312 or 313. Screens 206 and 207 use 305 for
                ' the extra check box.
                asButtons(304) = AOString.AddSubHeading(StringTable.GetResourceString(118263))
                ' Slots 2 and 5 share the first label, 947088. They differ in the second string
                ' and in the IDs 2276 and 2277.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(947088), StringTable.GetResourceString(328500), 162, 2276)
                asButtons(5) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(947088), StringTable.GetResourceString(21503), 162, 2277)
                ' Range 3's label 901804 is also the second string of combo 152 later in this
                ' case.
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(901804), StringTable.GetResourceString(2675), 160, 2278)
                ' Spacer 119, title labels 120 and 121, and label 122 use the same four slots in
                ' the 148 group, with different strings.
                asButtons(119) = AOString.BuildVertSpacer(5)
                asButtons(120) = AOString.AddTitleLabel(StringTable.GetResourceString(947141))
                asButtons(121) = AOString.AddTitleLabel(StringTable.GetResourceString(947178))
                asButtons(122) = AOString.AddLabel(StringTable.GetResourceString(947215))
                asButtons(305) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                ' Only screen 567 passes 308 and 2266. Screens 204 and 560 pass 161 and 1025.
                ' Screen 568 in the next case splits off the same way.
                If nScreenNum = 567 Then
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 308, 2266)
                Else
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 161, 1025)
                End If
                AOString.AddPanel(80, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box goes in 313 here, not 28. Its argument 112 is the slot of
                ' the graph options below.
                asButtons(313) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                ' The first check box takes 173. No combo in this group uses slot 173.
                asButtons(173) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                ' The extra check box is at 312, one below the numbered check box at 313.
                asButtons(312) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                ' List items 20, 29, 22 and 30 use the same labels, in order, as data-report
                ' options 21, 31, 32 and 33.
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(29) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Label 903787 is used for item 22 and option 32 in both the 204 and 148 groups.
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(903787), 5, 3361, 2331, 0, 0, 0)
                ' Item 30's label 903577 reappears as the second string of combo 153 on 596 and
                ' 601.
                asButtons(30) = AOString.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Screens 148, 561 and 568 in the next case also pass 3304.
                PanelBuilder.AddSmallButtons(3304, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                ' SetSize(70, 60) precedes the four options. The 148 group uses the same size.
                AOString.SetSize(70, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(32) = AOString.AddListOption(StringTable.GetResourceString(903787), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                ' SetSize(130, 140) precedes the combo column. The 148 group passes 150 instead of
                ' 130.
                AOString.SetSize(130, 140)
                ' Each of the three screens has its own first string for combo 150. The second
                ' string, 846552, is the same on all three.
                Select Case nScreenNum
                    Case 204
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                    Case 560
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(947417), StringTable.GetResourceString(846552))
                    Case 567
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(947464), StringTable.GetResourceString(846552))
                End Select
                ' Combos 156, 154 and 157 come in that order here, while 206 and 207 build 157,
                ' 154 and 156. Each slot holds the same strings in both orders.
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903817), StringTable.GetResourceString(947497))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903871), StringTable.GetResourceString(901804))
                ' Combo 153 with 903894 and 903915 is the same in the 148 group.
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903894), StringTable.GetResourceString(903915))

            ' Screens 148, 561 and 568 mirror 204, 560 and 567 position by position, with 561 in
            ' the role of 560 and 568 in that of 567. This group differs in the first panel width,
            ' the summary ID 3305, slot 7's label, ranges 2, 3 and 5, labels 120 to 122, the bound
            ' 314 with check boxes at 314 and 313, the combo SetSize and combo 151.
            Case 148, 561, 568
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 314
                ' The bound 314 is exactly the highest slot written: the numbered check box at
                ' 314.
                ReDim asButtons(nButtons)
                AOString.AddPanel(165, 270, True)
                asButtons(1) = AOString.BuildSummary(5, 3305, AOString.FormatList(StringTable.GetResourceString(946778), ""), 170)
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(947534), StringTable.GetResourceString(946928), 150)
                ' Slot 10 is built only on screen 561. On 148 and 568 it stays Nothing.
                If nScreenNum = 561 Then
                    asButtons(10) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(935279), StringTable.GetResourceString(922947), 150)
                End If
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946995), StringTable.GetResourceString(947030), 100)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(947063), 309, 1027)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                asButtons(304) = AOString.AddSubHeading(StringTable.GetResourceString(118263))
                ' Slots 2 and 5 share the first label, 947557, which is also the second string of
                ' combo 151 further down. The screens in the previous case use 947497 for that
                ' combo.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(947557), StringTable.GetResourceString(21503), 162, 2279)
                ' Range 5 passes 9734 as its second string and 2280 as its ID. Range 2 above
                ' passes 21503 and 2279.
                asButtons(5) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(947557), StringTable.GetResourceString(9734), 162, 2280)
                ' Range 3 passes 163 and 9731, where the 204 group passes 160 and 2675. Its label
                ' 901804 and ID 2278 match that group.
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(901804), StringTable.GetResourceString(9731), 163, 2278)
                asButtons(119) = AOString.BuildVertSpacer(5)
                ' The title labels and plain label use 947602, 947637 and 947672 here, and 947141,
                ' 947178 and 947215 in the 204 group.
                asButtons(120) = AOString.AddTitleLabel(StringTable.GetResourceString(947602))
                asButtons(121) = AOString.AddTitleLabel(StringTable.GetResourceString(947637))
                asButtons(122) = AOString.AddLabel(StringTable.GetResourceString(947672))
                asButtons(305) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                ' Only screen 568 passes 308 and 2266. Screens 148 and 561 pass 161 and 1025.
                If nScreenNum = 568 Then
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 308, 2266)
                Else
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 161, 1025)
                End If
                AOString.AddPanel(80, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box goes in 314 here, and the extra check box in 313. The
                ' argument 112 is the slot of the graph options below.
                asButtons(314) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                asButtons(173) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(313) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(29) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(903787), 5, 3361, 2331, 0, 0, 0)
                asButtons(30) = AOString.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(3304, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(70, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(32) = AOString.AddListOption(StringTable.GetResourceString(903787), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                AOString.SaveCursor()
                ' SetSize(150, 140) precedes the combos. The 204 group uses 130 as the first
                ' number.
                AOString.SetSize(150, 140)
                ' As in the previous case, only the first string of combo 150 depends on the
                ' screen.
                Select Case nScreenNum
                    Case 148
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
                    Case 561
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(947417), StringTable.GetResourceString(846552))
                    Case 568
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(947464), StringTable.GetResourceString(846552))
                End Select
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903817), StringTable.GetResourceString(947557))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903871), StringTable.GetResourceString(901804))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903894), StringTable.GetResourceString(903915))

            ' Screens 576, 583 and 579 share one layout. Only 583 gets slot 10. Only 579 uses a
            ' second series of IDs for list 5 and ranges 4 and 41 to 45. Each screen has its own
            ' SetSize and first string for combo 150.
            Case 576, 583, 579
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 313
                ' The bound 313 is exactly the highest slot written: the numbered check box at
                ' 313.
                ReDim asButtons(nButtons)
                AOString.AddPanel(230, 270, True)
                ' The summary passes 5, 3302 and 220 with list text 947864. The 577 group passes
                ' the same resource with 3301.
                asButtons(1) = AOString.BuildSummary(5, 3302, AOString.FormatList(StringTable.GetResourceString(947864), ""), 220)
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(947991), StringTable.GetResourceString(846788), 160)
                ' Slot 10 is built only on screen 583. On 576 and 579 it stays Nothing.
                If nScreenNum = 583 Then
                    asButtons(10) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(935279), StringTable.GetResourceString(922947), 160)
                End If
                ' Combo 161 uses 948014 here and in the 577 group. The 204 and 148 groups use
                ' 946995 with the same second string 947030.
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948014), StringTable.GetResourceString(947030), 100)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(947063), 309, 1027)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                asButtons(304) = AOString.AddSubHeading(StringTable.GetResourceString(118263))
                ' Range 2 passes 846955, 21503 and 162 as on 207, with ID 2270. Range 3 uses
                ' 920823, 2675 and 160 with ID 2274.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 162, 2270)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(920823), StringTable.GetResourceString(2675), 160, 2274)
                asButtons(305) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                ' In this case, 579 differs from 576 and 583 only in IDs: list 5 uses 2362 instead
                ' of 2352, and range 4 uses 2269 instead of 2268.
                If nScreenNum = 579 Then
                    asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2362, StringTable.GetResourceString(935704), 300)
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 308, 2269)
                Else
                    asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2352, StringTable.GetResourceString(935704), 300)
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 308, 2268)
                End If
                ' List 40 keeps ID 2353 on all three screens. On 576 and 583 it sits between list
                ' 5's 2352 and range 41's 2354. On 579 those neighbours move to 2362 and 2358.
                asButtons(40) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2353, StringTable.GetResourceString(919209), 155)
                ' Both branches build the same five slots with the same labels and range types.
                ' Only the last argument differs: 2358 to 2361 and 2364 on 579, and 2354 to 2357
                ' and 2363 on 576 and 583. A change to a label or range type therefore has to be
                ' made in both branches.
                Select Case nScreenNum
                    Case 579
                        asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2358)
                        asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2359)
                        asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2360)
                        asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2361)
                        ' Range 45 is built only in the 576 and 577 groups. Its label 902511 is
                        ' the label 206 and 207 give range 4.
                        asButtons(45) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2364)
                    Case Else
                        asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2354)
                        asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2355)
                        asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2356)
                        asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2357)
                        asButtons(45) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2363)
                End Select
                AOString.AddPanel(65, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 matches the slot BuildGraphOptions fills two lines down. The
                ' extra check box goes in 312.
                asButtons(313) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                asButtons(173) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(312) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(29) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' List items 20, 29, 22, 30 and 85 use the same labels, in order, as data-report
                ' options 21, 31, 32, 33 and 86.
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(948049), 5, 3361, 2331, 0, 0, 0)
                asButtons(30) = AOString.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                asButtons(85) = AOString.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons gets 915 on all three screens of this case.
                PanelBuilder.AddSmallButtons(915, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(65, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(32) = AOString.AddListOption(StringTable.GetResourceString(948049), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                asButtons(86) = AOString.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                ' Each of the three screens in this group has its own branch, and SaveCursor is
                ' called in every branch. So it runs on every path before combo 150, whichever
                ' screen is built. Screen 583 is the only one here passing 160 as the second size
                ' argument.
                Select Case nScreenNum
                    Case 576
                        AOString.SaveCursor()
                        AOString.SetSize(195, 140)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948066), StringTable.GetResourceString(846552))
                    Case 583
                        AOString.SaveCursor()
                        AOString.SetSize(195, 160)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948113), StringTable.GetResourceString(846552))
                    Case 579
                        AOString.SaveCursor()
                        AOString.SetSize(165, 140)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948174), StringTable.GetResourceString(846552))
                End Select
                ' Combo 156 uses 918220 in the 576 and 577 groups, where earlier groups use
                ' 882052. Its second string 202540 is unchanged.
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918220), StringTable.GetResourceString(202540))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900708), StringTable.GetResourceString(900735))
                ' Combo 152 pairs 919380 with 921146 here. Screen 207 pairs 919380 with 909310.
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919380), StringTable.GetResourceString(921146))
                ' Combo 153 uses 904080 and 904103, the same in the 577 group.
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904080), StringTable.GetResourceString(904103))
                asButtons(170) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                asButtons(171) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                asButtons(172) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                ' Combo 175 is built before 174. Its pair 904225 and 904250 appears only in the
                ' 576 and 577 groups.
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904225), StringTable.GetResourceString(904250))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            ' Screens 577, 584 and 580 follow the 576 group call for call, with 584 in the role of
            ' 583 and 580 in that of 579. They differ in the summary ID, slot 7's label and width,
            ' ranges 2 and 3, range 4's fourth argument, item 22's label, the table-button number,
            ' the bound 314 with check boxes at 314 and 313, the SetSize values and combo 151.
            Case 577, 584, 580
                sTitle = StringTable.GetResourceString(878039)
                nButtons = 314
                ' The bound 314 is exactly the highest slot written: the numbered check box at
                ' 314.
                ReDim asButtons(nButtons)
                AOString.AddPanel(230, 270, True)
                asButtons(1) = AOString.BuildSummary(5, 3301, AOString.FormatList(StringTable.GetResourceString(947864), ""), 220)
                asButtons(302) = AOString.AddHeading(StringTable.GetResourceString(177716))
                asButtons(7) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(948221), StringTable.GetResourceString(846788), 150)
                ' Slot 10 is built only on screen 584. On 577 and 580 it stays Nothing.
                If nScreenNum = 584 Then
                    asButtons(10) = AOString.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(935279), StringTable.GetResourceString(922947), 150)
                End If
                asButtons(161) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948014), StringTable.GetResourceString(947030), 100)
                asButtons(38) = AOString.AddHeading(StringTable.GetResourceString(247586))
                asButtons(39) = AOString.AddHeading(StringTable.GetResourceString(277655))
                asButtons(292) = AOString.AddHeading(StringTable.GetResourceString(841678))
                asButtons(9) = AOString.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                asButtons(8) = AOString.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                asButtons(293) = AOString.AddHeading(StringTable.GetResourceString(301357))
                asButtons(6) = AOString.BuildRangeControl(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(947063), 309, 1027)
                asButtons(294) = AOString.AddHeading(StringTable.GetResourceString(824698))
                asButtons(304) = AOString.AddSubHeading(StringTable.GetResourceString(118263))
                ' Range 2 uses 921400 with ID 2272. Range 3 keeps the 576 group's label 920823 but
                ' passes 9731 and 163, as the 148 group does, with ID 2275.
                asButtons(2) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(921400), StringTable.GetResourceString(21503), 162, 2272)
                asButtons(3) = AOString.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(920823), StringTable.GetResourceString(9731), 163, 2275)
                asButtons(305) = AOString.AddSubHeading(StringTable.GetResourceString(819895))
                asButtons(162) = AOString.BuildToolButton(Enums._ToolButton.StdDev)
                ' Screen 580 passes 308 and 2269 for range 4, while 577 and 584 pass 161 and 2268.
                ' In the previous case both branches pass 308.
                If nScreenNum = 580 Then
                    asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2362, StringTable.GetResourceString(935704), 300)
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 308, 2269)
                Else
                    asButtons(5) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2352, StringTable.GetResourceString(935704), 300)
                    asButtons(4) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 161, 2268)
                End If
                asButtons(40) = AOString.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2353, StringTable.GetResourceString(919209), 155)
                ' Both branches build the same slots with the same labels and range types. Only
                ' the last argument differs: 2358 to 2361 and 2364 on 580, and 2354 to 2357 and
                ' 2363 on 577 and 584. Edits to labels or types belong in both branches.
                Select Case nScreenNum
                    Case 580
                        asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2358)
                        asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2359)
                        asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2360)
                        asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2361)
                        asButtons(45) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2364)
                    Case Else
                        asButtons(41) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2354)
                        asButtons(42) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2355)
                        asButtons(43) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2356)
                        asButtons(44) = AOString.BuildRangeControl(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2357)
                        asButtons(45) = AOString.BuildRangeControl(Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2363)
                End Select
                AOString.AddPanel(65, 60)
                asButtons(296) = AOString.AddHeading(StringTable.GetResourceString(845779))
                asButtons(11) = AOString.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 matches the slot BuildGraphOptions fills two lines down. The
                ' extra check box goes in 313.
                asButtons(314) = AOString.AddNumberedCheckBox(112)
                AOString.EndUpdate()
                asButtons(112) = AOString.BuildGraphOptions()
                AOString.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, asButtons, AOString)
                asButtons(173) = AOString.AddFirstCheckBox()
                asButtons(90) = AOString.AddThirdCheckBox()
                asButtons(313) = AOString.AddExtraCheckBox()
                asButtons(47) = AOString.AddSecondCheckBox()
                asButtons(300) = AOString.AddGridCheckBox()
                asButtons(20) = AOString.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                asButtons(29) = AOString.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Label 948244 for item 22 and option 32 is used only in this group. The 576 group
                ' uses 948049.
                asButtons(22) = AOString.AddListItem(StringTable.GetResourceString(948244), 5, 3361, 2331, 0, 0, 0)
                asButtons(30) = AOString.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                asButtons(85) = AOString.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                asButtons(301) = AOString.AddHeading(StringTable.GetResourceString(846160))
                asButtons(13) = AOString.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons gets 2004 on all three screens of this case.
                PanelBuilder.AddSmallButtons(2004, asButtons, AOString, 150)
                AOString.AddPanel(170, 150)
                asButtons(18) = AOString.AddDataHeader()
                AOString.SetSize(65, 60)
                asButtons(21) = AOString.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                asButtons(31) = AOString.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                asButtons(32) = AOString.AddListOption(StringTable.GetResourceString(948244), 5, 3361, 2332, 0, 0, 0)
                asButtons(33) = AOString.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                asButtons(86) = AOString.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                asButtons(19) = AOString.AddHeading(StringTable.GetResourceString(846438))
                ' Every screen here has its own branch with SaveCursor, so it runs before combo
                ' 150 on all three paths. Screen 584 passes 160 as the second size argument.
                Select Case nScreenNum
                    Case 577
                        AOString.SaveCursor()
                        ' Screens 577 and 580 both pass SetSize(165, 140), and 584 passes 165 and
                        ' 160. In the 576 group, 576 and 583 pass 195 as the first number.
                        AOString.SetSize(165, 140)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948066), StringTable.GetResourceString(846552))
                    Case 584
                        AOString.SaveCursor()
                        AOString.SetSize(165, 160)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948113), StringTable.GetResourceString(846552))
                    Case 580
                        AOString.SaveCursor()
                        AOString.SetSize(165, 140)
                        asButtons(150) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948174), StringTable.GetResourceString(846552))
                End Select
                asButtons(156) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918220), StringTable.GetResourceString(202540))
                asButtons(154) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                asButtons(157) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' Combo 151 is the only combo whose strings differ from the previous case.
                asButtons(151) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(948259), StringTable.GetResourceString(948284))
                asButtons(152) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919380), StringTable.GetResourceString(921146))
                asButtons(153) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904080), StringTable.GetResourceString(904103))
                asButtons(170) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                asButtons(171) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                asButtons(172) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                asButtons(175) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904225), StringTable.GetResourceString(904250))
                asButtons(174) = AOString.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))
        End Select
    End Sub

End Module
