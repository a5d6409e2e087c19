' Builds the control layout of one dialog for test identifiers 43, 44 and 45: it sets the caption,
' sizes the items array and stores each builder call's result at a fixed slot of that array. A
' single panel context carries the layout state across all calls. AddPanel starts each section,
' SaveCursor and RestoreCursor return to a remembered spot, and SetSize and SetPosition change
' placement for the controls after them. Where EndUpdate appears, the next built control is
' followed by a BeginUpdate, so that one control is created outside the bracket. The three cases
' share most steps and differ in panel widths, a few labels and which slots they fill.
Imports TXTextControl
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Pass2023

Partial Module DialogLayouts2

    ''' <summary>
    ''' Only the Case for the given testId runs; caption, maxIndex and items are replaced through
    ''' ByRef, and panel is changed through its own calls. testId is ByRef but is only read here.
    ''' For any identifier other than 43, 44 or 45 the method returns with every argument unchanged,
    ''' including the caller's items array.
    ''' </summary>
    Public Sub BuildLayout(ByRef testId As Integer, ByRef caption As String, ByRef maxIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim txt As String
        ' The part variables hold resource texts that are joined into txt. Each block assigns
        ' every part it joins just before joining, so a value left over from an earlier block
        ' never reaches the result.
        Dim part1, part2, part3, part4, part5 As String
        Dim top1 As Integer ' Top position
        ' Each case has its own caption-writer local (captions1, captions2, captions3) and its own
        ' top value, so values set in one case never carry into another.
        Dim captions1 As PanelBuilder.PassSectionWriter
        Dim top2 As Integer
        Dim captions2 As PanelBuilder.PassSectionWriter
        Dim top3 As Integer
        Dim captions3 As PanelBuilder.PassSectionWriter
        ' There is no Case Else, so an unhandled identifier builds nothing and leaves caption and
        ' maxIndex at whatever the caller passed in.
        Select Case testId
            Case 43
                ' All three cases use the same caption resource; the differences between cases lie
                ' only in the layout below.
                caption = StringTable.GetResourceString(840950)
                ' maxIndex must be at least the highest slot written below; in this case that is
                ' items(659) for the last list item, so 659 is exact.
                maxIndex = 659
                ' ReDim without Preserve throws away the caller's array and makes a new one of
                ' maxIndex + 1 slots, 0 to 659. A slot that no call below writes stays Nothing.
                ' Index 0 is never set by this method, though the array is also passed to helpers
                ' that may write to it.
                ReDim items(maxIndex)
                ' Opens the first section. The third argument True is used only on the first panel
                ' and on the later AddPanel(235, 130, 0, True) sections; the other panels are
                ' opened without it.
                panel.AddPanel(173, 270, True)
                part1 = StringTable.GetResourceString(841120)
                part2 = StringTable.GetResourceString(841243)
                part3 = StringTable.GetResourceString(841364)
                ' Joins the three parts with the resource 39637 text between each pair, so with
                ' parts A, B and C the result is A, separator, B, separator, C: three parts and
                ' two separators.
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
                ' The joined text goes through FormatList before it reaches BuildSummary, which
                ' therefore receives the formatted version and not the raw join.
                txt = panel.FormatList(txt, "")
                ' The summary goes into items(1), the lowest slot this method fills; later calls
                ' write to scattered slots that do not follow call order.
                items(1) = panel.BuildSummary(1, 1149, txt, 250)
                items(303) = panel.AddHeader(StringTable.GetResourceString(841401))
                ' items(10) and items(7) both use width 175 in this case. Case 44 narrows both to
                ' 140, and there items(7) becomes a ListBox2 instead of List_42.
                items(10) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841442), StringTable.GetResourceString(841463), 175)
                items(7) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(841484), StringTable.GetResourceString(841505), 175)
                items(163) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
                ' This is the only BuildLinkedControl call. It takes the two extra numbers 3347
                ' and 2371 before the same width 120 that the ComboBox2 in items(163) uses.
                items(39) = panel.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                items(38) = panel.AddHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeader(StringTable.GetResourceString(841678))
                ' The label resources 841709 and 841731 used by these two range boxes come back as
                ' labels of items(20)/items(608), items(21)/items(610) and the second-text combos
                ' items(157)/items(154). Changing one of these resource IDs changes only the place
                ' where it is edited.
                items(9) = panel.BuildRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 239)
                items(8) = panel.BuildRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)
                items(293) = panel.AddHeader(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(841753)
                part2 = StringTable.GetResourceString(841802)
                part3 = StringTable.GetResourceString(841837)
                part4 = StringTable.GetResourceString(841874)
                ' The same separator join as above, but with four parts, which gives three
                ' separators.
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' The list's second text is resource 841932 followed directly by the joined parts,
                ' with nothing between them. items(623) below uses the same 841932 prefix with a
                ' different part list.
                items(613) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & txt, 325)
                ' The first argument of each range box picks its kind. All NGroup and N_GE3 boxes
                ' here use 2701 as their second text and 1794 as the first number; only the last
                ' number differs from box to box.
                items(6) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(617) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(629) = panel.BuildRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(630) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(842117)
                part3 = StringTable.GetResourceString(842156)
                part4 = StringTable.GetResourceString(842185)
                part5 = StringTable.GetResourceString(842214)
                ' Joins part1, part3, part4 and part5: four parts with three separators. part2
                ' still holds its value from the previous join but is not used in this one.
                txt = part1 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(623) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & txt, 325)

                ' This second group uses the same labels and kinds as items(617), items(117),
                ' items(118) and items(630), but ends in 1064, 3284, 3285 and 3287. When copying a
                ' line between the groups, only the last number keeps the two groups apart.
                items(620) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(621) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(622) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(628) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddHeader(StringTable.GetResourceString(824698))
                ' items(323) is placed with 120 and items(324) with 380. The EndUpdate/BeginUpdate
                ' pair around items(324) means that label alone is built outside the bracket.
                items(323) = panel.AddTitleLabel(StringTable.GetResourceString(842266), 120)
                panel.EndUpdate()
                items(324) = panel.AddTitleLabel(StringTable.GetResourceString(842299), 380)
                panel.BeginUpdate()

                ' SetSize takes effect for the combos after it. items(2) and items(179) use the
                ' default extra arguments, while items(4) and items(180), each built between
                ' EndUpdate and BeginUpdate, pass 0 and 348.
                panel.SetSize(88, 245)
                items(2) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842332), StringTable.GetResourceString(842375))
                panel.EndUpdate()
                items(4) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842474), StringTable.GetResourceString(842517), 0, 348)
                panel.BeginUpdate()
                ' items(179) reuses the label resource of items(2) but a different second text.
                ' The two pairs items(2)/items(4) and items(179)/items(180) follow the same
                ' pattern.
                items(179) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842332), StringTable.GetResourceString(842590))
                panel.EndUpdate()
                items(180) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842681), StringTable.GetResourceString(842724), 0, 348)
                panel.BeginUpdate()
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(842793))
                ' Remembers the position before this group so that RestoreCursor can return to it
                ' for the second group. Removing either call would stack the second group under
                ' the first.
                panel.SaveCursor()
                panel.SetSize(105, 200)
                items(306) = panel.AddTitleLabel(StringTable.GetResourceString(842840))
                panel.EndUpdate()
                ' items(321) and items(322) use the same label resource 842861 and differ only in
                ' top (138 and 425). The same holds for items(306) and items(311), which share
                ' 842840.
                items(321) = panel.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                panel.BeginUpdate()
                items(161) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                items(3) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)

                ' Returns to the position saved above. SetPosition then moves placement before the
                ' second group's title labels.
                panel.RestoreCursor()
                panel.SetPosition(3, 356, 60)
                items(311) = panel.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                panel.EndUpdate()
                items(322) = panel.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                panel.BeginUpdate()

                items(168) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                panel.EndUpdate()
                ' Each Unbounded box in this group passes the extra arguments "", 200, 3, 425. The
                ' final 425 matches the top given to title label items(322) above. items(162) and
                ' items(165) use 307 and items(164) uses 308 as the first number.
                items(162) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                panel.BeginUpdate()
                items(169) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                panel.EndUpdate()
                items(164) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                panel.BeginUpdate()
                items(170) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                panel.EndUpdate()
                items(165) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                panel.BeginUpdate()
                ' The integers are items slots filled just above, in build order: the two range
                ' boxes, then three pairs of one list and one range box. Only the indices are
                ' passed, so if any of those controls moves to another slot this list must change
                ' to match.
                panel.AddRow({161, 3, 168, 162, 169, 164, 170, 165})

                ' Starts a new section with the 0, True form of AddPanel. Case 44 and case 45 open
                ' a section the same way at the same point.
                panel.AddPanel(235, 130, 0, True)
                items(343) = panel.AddHeader(StringTable.GetResourceString(843459))
                txt = panel.FormatList(StringTable.GetResourceString(843500), "")
                ' The list's second text is resource 843689 followed by the formatted list in txt,
                ' the same prefix-and-formatted-list pattern used for items(331) and items(435).
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & txt)
                ' Saves the position before the two sub-rows built from items(345) to items(340).
                ' The RestoreCursor after them sends the subheader items(346) back to this spot.
                panel.SaveCursor()
                items(345) = panel.AddSubHeader(StringTable.GetResourceString(843768))
                items(325) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                items(332) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                panel.EndUpdate()
                ' items(333) and items(340) pass the extra numbers 75, 455, 25 and the same
                ' second-text resource 844040. Each is built outside the update bracket.
                items(333) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                items(336) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                items(328) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                items(339) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                panel.EndUpdate()
                items(340) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                panel.RestoreCursor() ' Reset
                items(346) = panel.AddSubHeader(StringTable.GetResourceString(844382))
                ' The list text is resource 844444 joined to the formatted result of
                ' GetListChoices(). The extra arguments 60, 0, 115 match those of items(432),
                ' which uses GetListChoices2() instead.
                items(349) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844477), "")
                ' The check box takes the formatted txt built on the line above, and txt is
                ' rebuilt right after for items(331). Moving either FormatList call would give the
                ' wrong text to one of these controls.
                items(330) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 240)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844686), "")
                items(331) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & txt, 170, 0, 170)
                ' Gets the items array and the panel after all controls of this section exist, so
                ' it can see every slot filled above.
                FillTextTable(1, items, panel)
                ' CurrentIndex is stepped back by one right after AddPanel, so it holds one less
                ' than the value it had after AddPanel returned. The order of these two calls
                ' matters.
                panel.AddPanel(140, 235)
                panel.CurrentIndex = panel.CurrentIndex - 1

                ' items(431) reuses the header resource 843459 of items(343), and items(432)
                ' reuses the label 844423 of items(349). Only the choice source and the following
                ' texts differ.
                items(431) = panel.AddHeader(StringTable.GetResourceString(843459))
                items(432) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices2(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844946), "")
                items(433) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 230)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(845126), "")
                items(435) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & txt)
                ' Called with the same arguments as FillTextTable above, after the controls of
                ' this section are built.
                FillStrings(1, items, panel)
                panel.AddPanel(250, 100)
                items(295) = panel.AddHeader(StringTable.GetResourceString(845362))
                ' Each of the three headers here is followed by one ComboBox2 built with default
                ' extra arguments.
                items(45) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                items(304) = panel.AddHeader(StringTable.GetResourceString(845523))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
                items(521) = panel.AddHeader(StringTable.GetResourceString(845638))
                items(335) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))

                ' The width of this section differs per case: 145 here, 168 in case 44 and 155 in
                ' case 45. The 60 stays the same.
                panel.AddPanel(145, 60)

                items(296) = panel.AddHeader(StringTable.GetResourceString(845779))
                ' AddCheckBox is called with two kinds of fourth argument: a resource string here
                ' and for items(307), and a number from panel.BaseTop for items(524) and
                ' items(178).
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(845836), 1, 1032, StringTable.GetResourceString(845877))
                ' The top is BaseTop + 20, read when the call runs; a BaseTop of 100 would give
                ' 120.
                items(524) = panel.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, panel.BaseTop + 20)
                items(112) = panel.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                items(307) = panel.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                items(178) = panel.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, panel.BaseTop + 20)
                ' The numbered check-box builders are called in the order First, Third, Position,
                ' Second, Fourth, and they fill slots 181, 90, 656, 47 and 300. The numbers in
                ' their names follow neither the call order nor the slot order.
                items(181) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(656) = panel.AddPositionCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFourthCheckBox()
                ' All six list items share 5, 3361, 2331, 0, 0, 0 and differ only in label. The
                ' later AddListOption rows use 2332 in the same place.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(608) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
                items(643) = panel.AddListItem(StringTable.GetResourceString(846049), 5, 3361, 2331, 0, 0, 0)
                items(523) = panel.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                items(659) = panel.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeader(StringTable.GetResourceString(846160))

                ' A TextBox2 with the extra arguments 510, 0, 80, in items(13). It is the only
                ' TextBox2 built here.
                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Sets five caption identifiers on the writer before it is handed to
                ' AddPlainButtons. Only these five fields are set, with the same values 56, 57,
                ' 65, 66, 67 in every case.
                captions1.CaptionId15 = 56
                captions1.CaptionId16 = 57
                captions1.CaptionId28 = 65
                captions1.CaptionId29 = 66
                captions1.CaptionId30 = 67

                ' Adds buttons through the shared PanelBuilder with the first value 1859, the
                ' captions, the items array, the panel, 150 and the Code1 section kind. Case 45
                ' passes 1875 as the first value; case 44 keeps 1859.
                PanelBuilder.AddPlainButtons(1859, captions1, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                items(298) = panel.AddHeader(StringTable.GetResourceString(846215))
                items(522) = panel.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
                panel.SaveCursor()
                ' First title-and-button group: the label is at 58 and the button uses its default
                ' placement, then the check box items(51), built outside the bracket, is placed at
                ' 166.
                items(49) = panel.AddTitleLabel(StringTable.GetResourceString(846283), 58)
                items(50) = panel.BuildScatterPlotGSButton()
                panel.EndUpdate()
                items(51) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()
                panel.RestoreCursor() ' Reset
                ' The second group is placed from top1: label at 250 + 20 = 270, button at 250 +
                ' 22 = 272 and check box at 250 + 129 = 379. Changing top1 moves all three
                ' together.
                top1 = 250
                items(53) = panel.AddTitleLabel(StringTable.GetResourceString(846312), top1 + 20)
                ' BuildScatterPlotGSButton is called here with an explicit top, while items(50)
                ' uses the version with no argument.
                items(54) = panel.BuildScatterPlotGSButton(top1 + 22)
                panel.EndUpdate()
                items(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, top1 + 129)
                panel.BeginUpdate()

                panel.AddPanel(130, 60)

                ' items(18) is the list header, and each option below shares 5, 3361, 2332, 0, 0,
                ' 0. Options 611 and 639/640 are the ones whose labels differ between cases.
                items(18) = panel.AddListHeader()
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(610) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(611) = panel.AddListOption(StringTable.GetResourceString(846339), 5, 3361, 2332, 0, 0, 0)
                items(612) = panel.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                items(639) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(640) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeader(StringTable.GetResourceString(846438))
                ' Saves the position, sets the size and builds four combos in one column.
                ' RestoreCursor and SetPosition then start a second column of four at the same
                ' saved spot.
                panel.SaveCursor()
                panel.SetSize(80, 140)
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                items(636) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' The second texts of items(657) and items(658) are the resources 842014 and
                ' 842021, which are the labels of range boxes items(617) and items(117).
                ' items(637) likewise uses 842028.
                items(657) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(658) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                panel.RestoreCursor() ' Reset
                panel.SetPosition(315, 70, 140)
                items(637) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(638) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))


            ' Follows case 43 except where noted. The first panel is wider (245), items(10) and
            ' items(7) are narrower ListBox2 lists, and the block of title labels with the AddRow
            ' call is replaced by two subheaders of range boxes with a tool button.
            Case 44
                caption = StringTable.GetResourceString(840950)
                maxIndex = 659
                ReDim items(maxIndex)
                ' A width of 245 instead of 173. The rest of the summary block matches case 43
                ' step for step.
                panel.AddPanel(245, 270, True)
                part1 = StringTable.GetResourceString(841120)
                part2 = StringTable.GetResourceString(841243)
                part3 = StringTable.GetResourceString(841364)
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
                txt = panel.FormatList(txt, "")
                items(1) = panel.BuildSummary(1, 1149, txt, 250)
                items(303) = panel.AddHeader(StringTable.GetResourceString(841401))
                items(10) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841442), StringTable.GetResourceString(841463), 140)
                ' items(7) here is a ListBox2 with its own label and second text (846769, 846788),
                ' not the List_42 of cases 43 and 45.
                items(7) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(846769), StringTable.GetResourceString(846788), 140)
                items(163) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
                items(39) = panel.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)

                items(38) = panel.AddHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeader(StringTable.GetResourceString(841678))

                items(9) = panel.BuildRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 239)
                items(8) = panel.BuildRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)
                items(293) = panel.AddHeader(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(841753)
                part2 = StringTable.GetResourceString(841802)
                part3 = StringTable.GetResourceString(841837)
                part4 = StringTable.GetResourceString(841874)
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                items(613) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & txt, 325)
                items(6) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(617) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                items(629) = panel.BuildRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(630) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(842117)
                part3 = StringTable.GetResourceString(842156)
                part4 = StringTable.GetResourceString(842185)
                part5 = StringTable.GetResourceString(842214)
                txt = part1 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(623) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & txt, 325)
                items(620) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(621) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(622) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(628) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddHeader(StringTable.GetResourceString(824698))
                ' This subheader opens a block of three Unbounded range boxes in slots 161, 525
                ' and 3, which use 1237, 1239 and 1238 as their first numbers.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(846823))
                items(161) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(846888), StringTable.GetResourceString(9743), 1237, 212)
                items(525) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(846955), StringTable.GetResourceString(21503), 1239, 334)
                panel.EndUpdate()
                ' The check box items(526) is built between EndUpdate and BeginUpdate with 0, 340,
                ' 555. It sits between range boxes items(525) and items(3).
                items(526) = panel.AddCheckBox(StringTable.GetResourceString(847014), 0, 340, 555)
                panel.BeginUpdate()
                items(3) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(847083), StringTable.GetResourceString(9743), 1238, 213)
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(819895))
                ' The StdDev tool button fills items(168). In case 43 that slot holds a ListBox2,
                ' so code that reads items(168) sees a different control type depending on the
                ' case.
                items(168) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                ' A StdDevRange box in items(162) with 1158 and 214. Case 45 builds the same box,
                ' while case 43 has an Unbounded box in this slot.
                items(162) = panel.BuildRangeBox(Enums._RangeType.StdDevRange, StringTable.GetResourceString(202501), StringTable.GetResourceString(21503), 1158, 214)

                panel.AddPanel(235, 130, 0, True)
                items(343) = panel.AddHeader(StringTable.GetResourceString(843459))
                txt = panel.FormatList(StringTable.GetResourceString(843500), "")
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & txt)
                panel.SaveCursor()
                items(345) = panel.AddSubHeader(StringTable.GetResourceString(843768))
                items(325) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                items(332) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                panel.EndUpdate()
                items(333) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                items(336) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                items(328) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                items(339) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                panel.EndUpdate()
                items(340) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                panel.RestoreCursor() ' Reset
                items(346) = panel.AddSubHeader(StringTable.GetResourceString(844382))
                items(349) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844477), "")
                items(330) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 240)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844686), "")
                items(331) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & txt, 170, 0, 170)
                FillTextTable(1, items, panel)
                panel.AddPanel(140, 235)
                panel.CurrentIndex = panel.CurrentIndex - 1

                items(431) = panel.AddHeader(StringTable.GetResourceString(843459))
                items(432) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices2(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844946), "")
                items(433) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 230)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(845126), "")
                items(435) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & txt)
                FillStrings(1, items, panel)
                panel.AddPanel(250, 100)
                items(295) = panel.AddHeader(StringTable.GetResourceString(845362))
                items(45) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                items(304) = panel.AddHeader(StringTable.GetResourceString(845523))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
                items(521) = panel.AddHeader(StringTable.GetResourceString(845638))
                items(335) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))

                panel.AddPanel(168, 60)

                items(296) = panel.AddHeader(StringTable.GetResourceString(845779))
                ' The label resource is 847154 here and in case 45, while case 43 uses 845836. The
                ' rest of this check box matches.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845877))
                items(524) = panel.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, panel.BaseTop + 20)
                items(112) = panel.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                items(307) = panel.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                items(178) = panel.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, panel.BaseTop + 20)
                items(181) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(656) = panel.AddPositionCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFourthCheckBox()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(608) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' items(22) gets its own label here (847193), and items(527) replaces the
                ' items(643) of cases 43 and 45. Code that reads items(643) finds it empty in this
                ' case.
                items(22) = panel.AddListItem(StringTable.GetResourceString(847193), 5, 3361, 2331, 0, 0, 0)
                items(527) = panel.AddListItem(StringTable.GetResourceString(847242), 5, 3361, 2331, 0, 0, 0)
                items(523) = panel.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                items(659) = panel.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeader(StringTable.GetResourceString(846160))

                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                captions2.CaptionId15 = 56
                captions2.CaptionId16 = 57
                captions2.CaptionId28 = 65
                captions2.CaptionId29 = 66
                captions2.CaptionId30 = 67

                ' Same call and first value 1859 as case 43, with this case's own caption writer.
                PanelBuilder.AddPlainButtons(1859, captions2, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150)
                items(298) = panel.AddHeader(StringTable.GetResourceString(846215))
                items(522) = panel.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
                ' top2 is set to 250 before SaveCursor and again after RestoreCursor, with the
                ' same value. The label, button and check box placements below use the value read
                ' at that point: 270, 272 and 379.
                top2 = 250
                panel.SaveCursor()
                items(49) = panel.AddTitleLabel(StringTable.GetResourceString(846283), 58)
                items(50) = panel.BuildScatterPlotGSButton()
                panel.EndUpdate()
                items(51) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()

                panel.RestoreCursor() ' Reset
                top2 = 250
                items(53) = panel.AddTitleLabel(StringTable.GetResourceString(846312), top2 + 20)
                items(54) = panel.BuildScatterPlotGSButton(top2 + 22)
                panel.EndUpdate()
                items(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, top2 + 129)
                panel.BeginUpdate()

                panel.AddPanel(130, 60)

                items(18) = panel.AddListHeader()
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(610) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' Option items(611) uses label 847269 here and in case 45, while case 43 uses
                ' 846339.
                items(611) = panel.AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
                items(612) = panel.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                items(639) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(640) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(80, 140)
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                items(636) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(657) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(658) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                panel.RestoreCursor() ' Reset
                panel.SetPosition(315, 70, 140)
                items(637) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(638) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

            ' Follows case 44 in structure with these changes: the first panel is wider (280),
            ' three extra combos fill slots 660 to 662, and the closing two-column block splits
            ' its combos six and five.
            Case 45
                caption = StringTable.GetResourceString(840950)
                ' Raised to 662 so that items(660), items(661) and items(662), built at the end of
                ' this case, fit in the array.
                maxIndex = 662
                ReDim items(maxIndex)
                ' A width of 280 for the first panel, compared with 173 in case 43 and 245 in case
                ' 44.
                panel.AddPanel(280, 270, True)
                part1 = StringTable.GetResourceString(841120)
                part2 = StringTable.GetResourceString(841243)
                part3 = StringTable.GetResourceString(841364)
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
                txt = panel.FormatList(txt, "")
                items(1) = panel.BuildSummary(1, 1149, txt, 250)
                items(303) = panel.AddHeader(StringTable.GetResourceString(841401))
                ' The labels of items(10) and items(7) are 847282 and 847303 here, while the
                ' second texts are the same as in case 43.
                items(10) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(847282), StringTable.GetResourceString(841463), 175)
                items(7) = panel.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(847303), StringTable.GetResourceString(841505), 175)
                items(163) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
                items(39) = panel.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)

                items(38) = panel.AddHeader(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeader(StringTable.GetResourceString(841678))

                items(9) = panel.BuildRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 239)
                items(8) = panel.BuildRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)
                items(293) = panel.AddHeader(StringTable.GetResourceString(301357))
                part1 = StringTable.GetResourceString(841753)
                part2 = StringTable.GetResourceString(841802)
                part3 = StringTable.GetResourceString(841837)
                part4 = StringTable.GetResourceString(841874)
                txt = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                items(613) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & txt, 325)
                items(6) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(617) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

                items(629) = panel.BuildRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(630) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(842117)
                part3 = StringTable.GetResourceString(842156)
                part4 = StringTable.GetResourceString(842185)
                part5 = StringTable.GetResourceString(842214)
                txt = part1 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(623) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & txt, 325)
                items(620) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(621) = panel.BuildRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(622) = panel.BuildRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(628) = panel.BuildRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(294) = panel.AddHeader(StringTable.GetResourceString(824698))
                ' This subheader uses resource 118263. Only two Unbounded boxes follow, items(161)
                ' and items(3), with no items(525) or check box items(526) as in case 44.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(118263))

                items(161) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(846888), StringTable.GetResourceString(2675), 1157, 212)

                ' items(3) uses 308 and 213 here, while case 44 uses 1238 and 213, and items(161)
                ' above uses 1157 instead of 1237.
                items(3) = panel.BuildRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(847324), StringTable.GetResourceString(21503), 308, 213)
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(819895))
                items(168) = panel.BuildToolButton(Enums._ToolButton.StdDev)
                items(162) = panel.BuildRangeBox(Enums._RangeType.StdDevRange, StringTable.GetResourceString(202501), StringTable.GetResourceString(21503), 1158, 214)

                panel.AddPanel(235, 130, 0, True)
                items(343) = panel.AddHeader(StringTable.GetResourceString(843459))
                txt = panel.FormatList(StringTable.GetResourceString(843500), "")
                items(326) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & txt)
                panel.SaveCursor()
                items(345) = panel.AddSubHeader(StringTable.GetResourceString(843768))
                items(325) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                items(332) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                panel.EndUpdate()
                items(333) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                items(336) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                items(328) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                items(339) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                panel.EndUpdate()
                items(340) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                panel.BeginUpdate()
                panel.RestoreCursor() ' Reset
                items(346) = panel.AddSubHeader(StringTable.GetResourceString(844382))
                items(349) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844477), "")
                items(330) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 240)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844686), "")
                items(331) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & txt, 170, 0, 170)
                FillTextTable(1, items, panel)
                panel.AddPanel(140, 235)
                panel.CurrentIndex = panel.CurrentIndex - 1

                items(431) = panel.AddHeader(StringTable.GetResourceString(843459))
                items(432) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & panel.FormatList(GetListChoices2(), ""), 60, 0, 115)
                panel.EndUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(844946), "")
                items(433) = panel.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, txt, 230)
                panel.BeginUpdate()
                txt = panel.FormatList(StringTable.GetResourceString(845126), "")
                items(435) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & txt)
                FillStrings(1, items, panel)
                panel.AddPanel(250, 100)
                items(295) = panel.AddHeader(StringTable.GetResourceString(845362))
                items(45) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                items(304) = panel.AddHeader(StringTable.GetResourceString(845523))
                items(153) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589))
                items(521) = panel.AddHeader(StringTable.GetResourceString(845638))
                items(335) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))

                ' A width of 155 for the checks section in this case.
                panel.AddPanel(155, 60)

                items(296) = panel.AddHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845877))
                items(524) = panel.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, panel.BaseTop + 20)
                items(112) = panel.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                items(307) = panel.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                items(178) = panel.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, panel.BaseTop + 20)
                items(181) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(656) = panel.AddPositionCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFourthCheckBox()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(608) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' items(22) uses label 847405, and items(643) takes label 202501, the same
                ' resource used for the StdDevRange box and option items(612).
                items(22) = panel.AddListItem(StringTable.GetResourceString(847405), 5, 3361, 2331, 0, 0, 0)
                items(643) = panel.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                items(523) = panel.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                items(659) = panel.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeader(StringTable.GetResourceString(846160))

                items(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                captions3.CaptionId15 = 56
                captions3.CaptionId16 = 57
                captions3.CaptionId28 = 65
                captions3.CaptionId29 = 66
                captions3.CaptionId30 = 67

                ' The same button call as the other cases, but with first value 1875 in place of
                ' 1859.
                PanelBuilder.AddPlainButtons(1875, captions3, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150)
                items(298) = panel.AddHeader(StringTable.GetResourceString(846215))
                items(522) = panel.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
                top3 = 250
                panel.SaveCursor()
                items(49) = panel.AddTitleLabel(StringTable.GetResourceString(846283), 58)
                items(50) = panel.BuildScatterPlotGSButton()
                panel.EndUpdate()
                items(51) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                panel.BeginUpdate()

                panel.RestoreCursor() ' Reset
                top3 = 250
                items(53) = panel.AddTitleLabel(StringTable.GetResourceString(846312), top3 + 20)
                items(54) = panel.BuildScatterPlotGSButton(top3 + 22)
                panel.EndUpdate()
                items(55) = panel.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, top3 + 129)
                panel.BeginUpdate()

                panel.AddPanel(130, 60)

                items(18) = panel.AddListHeader()
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(610) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(611) = panel.AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
                items(612) = panel.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                items(639) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(640) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeader(StringTable.GetResourceString(846438))

                ' Here the first column after SetSize holds six combos, because items(637) and
                ' items(638) move in from the second column. The second column then starts at the
                ' saved spot and holds five.
                panel.SaveCursor()
                panel.SetSize(80, 140)
                items(150) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                items(636) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(657) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(658) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(637) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(638) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                panel.RestoreCursor() ' Reset
                panel.SetPosition(315, 70, 140)
                items(154) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(157) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' Slots 660 to 662 are filled only in this case; with maxIndex 662 they are the
                ' last three slots of the array.
                items(660) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(847450), StringTable.GetResourceString(847475))
                items(661) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(847488), StringTable.GetResourceString(847513))
                items(662) = panel.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(847526), StringTable.GetResourceString(847551))
        End Select
    End Sub

End Module
