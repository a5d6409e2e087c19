''' <summary>
''' Lays out one sectioned input page by driving a PanelBuilder.PanelContext through a long, fixed
''' sequence of calls and storing each call's result in a numbered slot of textL. sectionNo picks
''' one of three layouts: 46 alone, the family 51 to 53, or the family 55 to 57. Each layout resizes
''' textL, opens seven panels with AddPanel, and places headings, inputs, lists and check boxes in
''' call order. SaveCursor and RestoreCursor pairs let a later block start from an earlier position,
''' and EndUpdate and BeginUpdate pairs bracket single controls. textL is passed, partly filled, to
''' DialogLayouts2.FillTextTable, FillStrings and PanelBuilder.AddPlainButtons, so where each call
''' sits decides which slots it sees.
''' </summary>
Module StageLayouts
    ''' <summary>
    ''' Builds the caption and control table for one input page. sectionNo picks the layout: 46
    ''' stands alone, 51 to 53 form one family and 55 to 57 another. Any other value matches no
    ''' Case, so nothing is assigned and strTitle, highNum and textL come back exactly as they were
    ''' passed in.
    ''' </summary>
    Public Sub BuildStagePage(ByRef sectionNo As Integer, ByRef strTitle As String, ByRef highNum As Integer, ByRef textL() As String, ByRef OBJ As PanelBuilder.PanelContext)
        ' sectionNo is passed ByRef but is only read, here and in the nested Selects, so the
        ' caller's value is never changed. Results leave through strTitle, highNum and textL, and
        ' through whatever state the calls leave on OBJ. The value 54 lies between the two
        ' families' ranges and is handled by neither of them.
        Select Case sectionNo
            ' Single-section layout. Its effect block builds five inputs (Prop01,
            ' PDiff_Full_LEP5_NE0, two Ratio_NE1, Prop01), then a spacer, four title labels and
            ' one label. It never sets textL(530), textL(531) or textL(532).
            Case Is = 46

                ' All three arms assign the same resource 840950, so the page caption does not
                ' depend on the section. Only the controls built below differ.
                strTitle = StringTable.GetResourceString(840950)
                ' Every arm sets 659. For any handled section the caller therefore gets highNum =
                ' 659 and a textL whose upper bound is 659. Because textL is ByRef, the ReDim
                ' replaces the caller's array rather than a local copy.
                highNum = 659
                ' ReDim without Preserve drops whatever textL held and gives 660 slots, 0 through
                ' 659, all Nothing. highNum must stay at least the largest index assigned below
                ' (659, for textL(659)), or that assignment raises IndexOutOfRangeException. Slots
                ' a layout never sets, such as 0, stay Nothing.
                ReDim textL(highNum)
                ' This is the first of seven AddPanel calls. Each family also makes seven, in the
                ' same order, and changes only some widths and, once, the argument list. The calls
                ' up to the next AddPanel build the summary, the Power and Alpha inputs, both
                ' group-size sets and the effect block.
                OBJ.AddPanel(195, 270, True)
                ' s holds three joined option strings in turn: the summary text, then the option
                ' text for list textL(613), then the option text for list textL(623). Each join
                ' overwrites the previous value, so every string must be used before the next join
                ' runs.
                Dim s As String
                ' a610boxX, ab0boxX and ab1boxX are inferred as String and are reassigned twice
                ' more below. What each one holds at a given join depends on where in the sequence
                ' it is read.
                Dim a610boxX = StringTable.GetResourceString(841120)
                Dim ab0boxX = StringTable.GetResourceString(841243)
                Dim ab1boxX = StringTable.GetResourceString(841364)
                ' Joins three option strings with separator 39637, so three items carry two
                ' separators: A, sep, B, sep, C. FormatList then formats the joined text for the
                ' summary.
                s = a610boxX & StringTable.GetResourceString(39637) & ab0boxX & StringTable.GetResourceString(39637) & ab1boxX
                ' Every FormatList call in this method passes "" as its second argument. The only
                ' thing that varies is the text being formatted.
                s = OBJ.FormatList(s, "")
                ' BuildSummary gets the same arguments (1, 1149, the formatted join, 260) in every
                ' layout, and its result always goes to textL(1).
                textL(1) = OBJ.BuildSummary(1, 1149, s, 260)
                ' Two labels share x 550; their y values of -3 and 17 put them 20 apart.
                textL(88) = OBJ.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                textL(89) = OBJ.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)

                ' Headings are stored in textL just like inputs, so slots 303, 38, 292, 293 and
                ' 294 hold heading results rather than controls. The same slots carry the same
                ' heading captions in all three layouts.
                textL(303) = OBJ.AddGroupHeading(StringTable.GetResourceString(841401))
                ' In 46, textL(10) has width 210 and textL(7) has width 165, both with fixed
                ' captions. The families choose these two captions per section and use widths 220
                ' and 120 instead. textL(163), built next, is identical everywhere.
                textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867387), StringTable.GetResourceString(841463), 210)
                textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(867408), StringTable.GetResourceString(841505), 165)
                textL(163) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)

                ' The linked combo box passes two extra ids, 3347 and 2371, ahead of its width of
                ' 120. All three layouts pass the same values.
                textL(39) = OBJ.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                ' These are two headings in a row with no control between them. textL(38) and
                ' textL(292) keep this order in all three layouts.
                textL(38) = OBJ.AddGroupHeading(StringTable.GetResourceString(247586))
                textL(292) = OBJ.AddGroupHeading(StringTable.GetResourceString(841678))
                ' The Power and Alpha inputs carry the id pairs 1286/239 and 908/241 in every
                ' layout, with the same captions.
                textL(9) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 239)
                textL(8) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)
                textL(293) = OBJ.AddGroupHeading(StringTable.GetResourceString(301357))
                ' The summary's three variables are reused for the first list's options, and
                ' ab2boxX is added. From here on, those names no longer hold the summary strings.
                a610boxX = StringTable.GetResourceString(841753)
                ab0boxX = StringTable.GetResourceString(841802)
                ab1boxX = StringTable.GetResourceString(841837)
                Dim ab2boxX = StringTable.GetResourceString(841874)
                ' Four strings joined by three separators. This text is passed on with 841932 in
                ' front rather than through FormatList.
                s = a610boxX & StringTable.GetResourceString(39637) & ab0boxX & StringTable.GetResourceString(39637) & ab1boxX & StringTable.GetResourceString(39637) & ab2boxX
                ' Both lists, textL(613) and textL(623), get width 325 and the same 841932 prefix
                ' in every layout.
                textL(613) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & s, 325)
                ' Group-size inputs that follow list textL(613): textL(6), textL(617) and
                ' textL(117) as NGroup, textL(118) as an allocation ratio, textL(629) as N_GE3 and
                ' textL(630) as a percent.
                textL(6) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Across both group-size sets, textL(617) and its mirror textL(620) are the only
                ' inputs whose last id, 1064, lies outside the run 3282 to 3289 used by all the
                ' others.
                textL(617) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(117) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' The allocation-ratio input uses 1795 with unit caption 89550. The NGroup and
                ' N_GE3 inputs share 1794 with caption 2701, and the percent input uses 1877 with
                ' 2696. This pairing holds in both sets and in all three layouts.
                textL(118) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                textL(629) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textL(630) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' This is the third join. a610boxX, ab1boxX and ab2boxX get new strings and
                ' ab3boxX is added. ab0boxX is neither reassigned nor included, so the list gets
                ' a610boxX, ab1boxX, ab2boxX and ab3boxX, in that order.
                a610boxX = StringTable.GetResourceString(842117)
                ab1boxX = StringTable.GetResourceString(842156)
                ab2boxX = StringTable.GetResourceString(842185)
                Dim ab3boxX = StringTable.GetResourceString(842214)
                s = a610boxX & StringTable.GetResourceString(39637) & ab1boxX & StringTable.GetResourceString(39637) & ab2boxX & StringTable.GetResourceString(39637) & ab3boxX
                ' This list is built like textL(613), with the same 841932 prefix and width 325.
                ' Only its caption 842243 and the joined options differ.
                textL(623) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & s, 325)
                ' This second group-size set sits under list textL(623) and mirrors textL(617),
                ' textL(117), textL(118) and textL(630) with the same captions. The ratio input
                ' uses 3285 instead of 3283 and the percent input 3287 instead of 3289, while 1064
                ' and 3284 repeat unchanged. There is no counterpart of textL(6) or textL(629) in
                ' this set.
                textL(620) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(621) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                textL(622) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                textL(628) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                textL(294) = OBJ.AddGroupHeading(StringTable.GetResourceString(824698))
                ' The OddsRatio tool button goes to textL(527) in every layout, directly before
                ' the effect block that varies most between sections.
                textL(527) = OBJ.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)
                ' The option list ends with caption 867457 and width 110. Sections 51 and 55 keep
                ' the width 110 but switch the trailing caption to 869081.
                textL(31) = OBJ.BuildOptionControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2326, 3173, StringTable.GetResourceString(867457), 110)
                ' The meaning of a slot depends on the section. Here textL(3) is a Prop01 input,
                ' textL(2) is a PDiff input and textL(4) and textL(5) are Ratio_NE1 inputs. In 51
                ' to 57, textL(3) holds a PDiff or Ratio_GT0 input and textL(4) a Prop01 one. An
                ' index does not name the same kind of input across sections.
                textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(867734), 1240, 524)
                ' PDiff_Full_LEP5_NE0 appears only in this layout. Sections 51 and 55 use
                ' PDiff_Full_LEP5 for their PDiff inputs.
                textL(2) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(867741), StringTable.GetResourceString(89536), 1241, 528)
                ' Both Ratio_NE1 inputs share id 1243, which 52, 53, 56 and 57 also use for their
                ' first Ratio_GT0 input. Only their range ids, 529 and 530, and their captions set
                ' them apart.
                textL(4) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(867841), 1243, 529)
                textL(5) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867848), StringTable.GetResourceString(867905), 1243, 530)
                textL(161) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 1240, 523)

                ' textL(40) is the vertical-spacer slot in every layout. It is given 5 here and in
                ' 53, and 10 in the other sections.
                textL(40) = OBJ.BuildVertSpacer(5)

                ' Four title labels are followed by one plain label, in slots 540 to 544.
                ' textL(544) is set by no other layout. The families reuse 540 to 543 for
                ' subheadings and labels chosen per section.
                textL(540) = OBJ.AddTitleLabel(StringTable.GetResourceString(867961))
                textL(541) = OBJ.AddTitleLabel(StringTable.GetResourceString(868062))
                textL(542) = OBJ.AddTitleLabel(StringTable.GetResourceString(868153))
                textL(543) = OBJ.AddTitleLabel(StringTable.GetResourceString(868244))
                textL(544) = OBJ.AddLabel(StringTable.GetResourceString(868390))
                ' Second panel. Upper and lower output blocks follow, each headed by caption
                ' 843459 (textL(343) and textL(431)).
                OBJ.AddPanel(235, 130, True)

                textL(343) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                ' us is declared here and reused for every formatted list in the next two panels.
                ' Each FormatList result is passed to the next control before us is overwritten,
                ' so reordering these lines would pair a list with the wrong control.
                Dim us As String = OBJ.FormatList(StringTable.GetResourceString(843500), "")
                ' textL(326) is built with caption arguments only and no width, unlike the sized
                ' controls in the sub-block that follows.
                textL(326) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & us)
                ' SaveCursor here and RestoreCursor after textL(340) enclose the sub-block from
                ' textL(345) to textL(340). textL(346) is built after RestoreCursor, so it starts
                ' from the position saved here rather than from the end of that sub-block.
                OBJ.SaveCursor()
                textL(345) = OBJ.AddSubHeading(StringTable.GetResourceString(843768))
                ' The sub-block alternates combo box and list: 325, 332, 333, 336, 328, 339, 340.
                ' The two combo boxes of width 75 with extra arguments 455 and 25, textL(333) and
                ' textL(340), both take second caption 844040.
                textL(325) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                textL(332) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                ' This EndUpdate/BeginUpdate pair wraps only textL(333), one of the two combo
                ' boxes given the extra 455, 25 arguments; textL(340), the check boxes textL(330)
                ' and textL(433), and the plot check boxes are wrapped the same way. When moving
                ' one of these controls, move its pair with it so every EndUpdate is still
                ' followed by its BeginUpdate.
                OBJ.EndUpdate()
                textL(333) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                textL(336) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                textL(328) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                textL(339) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                OBJ.EndUpdate()
                textL(340) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()
                textL(346) = OBJ.AddSubHeading(StringTable.GetResourceString(844382))
                ' textL(349) and textL(432) share a caption, the 844444 prefix and the sizes 60,
                ' 0, 115. They differ only in their list text, which comes from GetUpperListText
                ' and GetLowerListText respectively.
                textL(349) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetUpperListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                us = OBJ.FormatList(StringTable.GetResourceString(844477), "")
                ' Check box width 240 here; its lower-block counterpart textL(433) uses 230. Both
                ' take id 256 and a list built through FormatList.
                textL(330) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, us, 240)
                OBJ.BeginUpdate()

                us = OBJ.FormatList(StringTable.GetResourceString(844686), "")
                ' textL(331) passes 170, 0, 170, and its list text is the formatted 844686 with
                ' the 844891 prefix.
                textL(331) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & us, 170, 0, 170)

                ' FillTextTable receives textL after the upper panel's slots up to textL(331) are
                ' set and before the next AddPanel. Moving the call changes which slots are
                ' already filled when it runs.
                DialogLayouts2.FillTextTable(1, textL, OBJ)
                ' This is the third panel. Unlike the first two AddPanel calls, it passes no True
                ' argument, and all three layouts call it the same way.
                OBJ.AddPanel(140, 235)


                ' Steps CurrentIndex back by one directly after AddPanel(140, 235) and before the
                ' lower block is built. Keep it between those two steps in all three layouts,
                ' which do the same.
                OBJ.CurrentIndex -= 1
                ' textL(431) reuses caption 843459 from textL(343), so the upper and lower output
                ' blocks share a heading caption but keep separate slots.
                textL(431) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                textL(432) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetLowerListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                us = OBJ.FormatList(StringTable.GetResourceString(844946), "")
                textL(433) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, us, 230)
                OBJ.BeginUpdate()

                us = OBJ.FormatList(StringTable.GetResourceString(845126), "")
                ' Like textL(326), textL(435) is built with caption arguments only. After it,
                ' FillStrings runs.
                textL(435) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & us)

                ' FillStrings likewise sees textL with the lower block up to textL(435) already
                ' set. It runs before AddPanel(250, 100).
                DialogLayouts2.FillStrings(1, textL, OBJ)
                ' The fourth panel is 250 by 100 in every layout. It holds the combo boxes
                ' textL(45) and textL(335) under their headings, then the textL(529) group.
                OBJ.AddPanel(250, 100)

                textL(295) = OBJ.AddGroupHeading(StringTable.GetResourceString(845362))
                ' textL(45) and textL(335) are combo boxes built from caption arguments only, each
                ' under its own group heading.
                textL(45) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                textL(521) = OBJ.AddGroupHeading(StringTable.GetResourceString(845638))
                textL(335) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))

                ' textL(529) heads a list and a combo box that both get width 160. The three calls
                ' repeat unchanged in every layout.
                textL(529) = OBJ.AddGroupHeading(StringTable.GetResourceString(868463))
                textL(525) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(868506), StringTable.GetResourceString(868527), 160)
                textL(526) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868604), StringTable.GetResourceString(868629), 160)
                OBJ.AddPanel(160, 60)

                ' textL(296) heads a block of ten check-box calls followed by five list items.
                ' Slot numbers in this block do not follow call order, so an index says nothing
                ' about position on the page.
                textL(296) = OBJ.AddGroupHeading(StringTable.GetResourceString(845779))

                ' The fourth argument is a caption id for textL(11) and textL(307) and an offset
                ' of OBJ.BaseTop + 20 for textL(524) and textL(178). BaseTop is read when each of
                ' those lines runs, so the offset reflects the layout state at that moment.
                textL(11) = OBJ.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845877))
                textL(524) = OBJ.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, OBJ.BaseTop + 20)
                ' textL(112) passes only a caption, 1 and id 1483, with no fourth argument.
                ' textL(11), textL(524) and textL(178) share id 1032, and textL(307) uses 1450.
                textL(112) = OBJ.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                textL(307) = OBJ.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                textL(178) = OBJ.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, OBJ.BaseTop + 20)

                ' The five argument-free check boxes are added in the order First, Third, Extra,
                ' Second, Final. The call order, not the method names, sets the order in which
                ' they are added; their slots are 181, 90, 656, 47 and 300.
                textL(181) = OBJ.AddFirstCheckBox()
                textL(90) = OBJ.AddThirdCheckBox()
                textL(656) = OBJ.AddExtraCheckBox()
                textL(47) = OBJ.AddSecondCheckBox()
                textL(300) = OBJ.AddFinalCheckBox()
                ' These five AddListItem calls (id 2331) and the five AddListOption calls further
                ' down (id 2332) share their first three captions: 841709, 841731, then the
                ' section's own caption. The last two captions differ: 846084 and 846127 here,
                ' 846370 and 846405 there.
                textL(20) = OBJ.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textL(608) = OBJ.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textL(22) = OBJ.AddListItem(StringTable.GetResourceString(868686), 5, 3361, 2331, 0, 0, 0)
                textL(523) = OBJ.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                ' textL(659) is the highest slot assigned in any layout and equals highNum.
                textL(659) = OBJ.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                ' textL(301) heads the only text box on the page. That box is the last slot set
                ' before AddPlainButtons receives textL.
                textL(301) = OBJ.AddGroupHeading(StringTable.GetResourceString(846160))

                ' This is the only TextBox2 in any layout, with trailing values 510, 0, 80 that
                ' are the same everywhere.
                textL(13) = OBJ.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Declared without New and then filled field by field, which only works if
                ' PassSectionWriter is a Structure. Any field not set here keeps its default
                ' value. The five caption ids are 56, 57, 65, 66 and 67 in every layout.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId15 = 56
                    .CaptionId16 = 57
                    .CaptionId28 = 65
                    .CaptionId29 = 66
                    .CaptionId30 = 67
                End With
                ' The first argument is the only part of this call that changes between layouts:
                ' 1358 here, and 1363 to 1365 in the other families. The 150 and Code1 arguments
                ' are the same everywhere.
                PanelBuilder.AddPlainButtons(1358, sectionWriter, textL, OBJ, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The sixth panel is 170 by 150 in every layout. It holds check box textL(522) and
                ' the two plot groups, each made of a title, a scatter-plot button and a check
                ' box.
                OBJ.AddPanel(170, 150)

                textL(298) = OBJ.AddGroupHeading(StringTable.GetResourceString(846215))
                ' This check box passes 1 as its second argument, like the option check boxes in
                ' the earlier panel. Both plot check boxes below pass 0.
                textL(522) = OBJ.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)

                ' In case 46, shiftR2015 is read only by the second plot group. The first group
                ' uses fixed offsets of 58 for the title and 166 for the check box.
                Dim shiftR2015 = 250
                ' The position is saved before the first plot group so that RestoreCursor, after
                ' that group, takes the second group back to the same start. The second group is
                ' then shifted by explicit offsets.
                OBJ.SaveCursor()
                textL(49) = OBJ.AddTitleLabel(StringTable.GetResourceString(846283), 58)

                ' The first scatter-plot button is called without an argument, while the second
                ' gets shiftR2015 + 22. The first button's position therefore comes from the
                ' builder's current state, not from an offset here.
                textL(50) = OBJ.BuildScatterPlotGSButton()
                OBJ.EndUpdate()
                ' Both plot check boxes use second argument 0, id 1045 and caption 313414. They
                ' differ only in offset: 166 here and 379 for the second plot.
                textL(51) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()

                ' Offsets are measured from 250: the title goes at 270, the button at 272 and the
                ' check box at 379.
                shiftR2015 = 250
                textL(53) = OBJ.AddTitleLabel(StringTable.GetResourceString(846312), shiftR2015 + 20)
                textL(54) = OBJ.BuildScatterPlotGSButton(shiftR2015 + 22)
                OBJ.EndUpdate()
                textL(55) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, shiftR2015 + 129)
                OBJ.BeginUpdate()
                ' This seventh and last panel is 160 wide here and 115 in both families. A
                ' horizontal spacer, textL(18), comes first in it.
                OBJ.AddPanel(160, 60)
                textL(18) = OBJ.BuildHorizSpacer()
                textL(21) = OBJ.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textL(610) = OBJ.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textL(611) = OBJ.AddListOption(StringTable.GetResourceString(868686), 5, 3361, 2332, 0, 0, 0)
                textL(639) = OBJ.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textL(640) = OBJ.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                ' textL(19) heads the two-column combo block that ends every layout. Saving the
                ' cursor right after it lets the right column be placed once the left column is
                ' done.
                textL(19) = OBJ.AddGroupHeading(StringTable.GetResourceString(846438))
                OBJ.SaveCursor()

                ' SetSize(80, 140) comes after SaveCursor and before the left column is built. The
                ' right column is placed by SetPosition after RestoreCursor.
                OBJ.SetSize(80, 140)

                ' Left column of eight combo boxes, sized by the SetSize(80, 140) call above.
                ' Several second arguments repeat resource ids used as input captions on the first
                ' panel: 841709 and 841731 as on textL(9) and textL(8), and 842014, 842021 and
                ' 842028 as on the group-size inputs. These are separate literals, so a caption id
                ' changed above is not picked up here.
                textL(150) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                textL(157) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                textL(154) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' textL(636) is the only left-column combo box whose second caption, 14668, is
                ' used nowhere else on the page. The others either repeat input captions or use
                ' ids from the 8465xx to 8467xx range.
                textL(636) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                textL(657) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                textL(658) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                textL(637) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                textL(638) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                OBJ.RestoreCursor()
                ' The right column starts at a fixed position once the cursor is restored. 46 and
                ' 51 to 53 use (305, 45, 140); 55 to 57 use (315, 70, 140).
                OBJ.SetPosition(305, 45, 140)
                ' The right column has five combo boxes, 641 to 645. In 46, textL(642), textL(643)
                ' and textL(644) take second captions 868787, 868819 and 868853. Each family uses
                ' these same three ids for textL(642) in its first, second and third section
                ' respectively.
                textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868762), StringTable.GetResourceString(868787))
                textL(643) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868794), StringTable.GetResourceString(868819))
                textL(644) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868826), StringTable.GetResourceString(868853))
                ' textL(645) uses the same captions in every layout. It is the last assignment in
                ' 46.
                textL(645) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))

            ' Second family. It builds the same page as 46 except where a nested Select on
            ' sectionNo chooses per-section captions, panel widths, ids and the AddPlainButtons
            ' id. The outer Case limits sectionNo to 51, 52 or 53, so every nested Select hits
            ' exactly one branch and box1363 is always assigned.
            Case 51, 52, 53
                ' These are the same caption, bound and ReDim as in 46. In each arm they run
                ' before any call on OBJ, so textL is freshly sized before FillTextTable or
                ' AddPlainButtons receives it.
                strTitle = StringTable.GetResourceString(840950)
                highNum = 659
                ReDim textL(highNum)
                ' Here only the first panel's width depends on the section. The height of 270 and
                ' the True argument are the same for all seven sections.
                Select Case sectionNo
                    Case Is = 51
                        ' The first panel is 220 wide for 51 and 53 and 180 for 52; 46 uses 195.
                        OBJ.AddPanel(220, 270, True)
                    Case Is = 52
                        OBJ.AddPanel(180, 270, True)
                    Case Is = 53
                        OBJ.AddPanel(220, 270, True)
                End Select
                ' Each Case block is its own scope, so str1, usb, sectionWriter, box1363 and
                ' shiftR2015 are separate variables in each family even though they share names.
                Dim a0boxX1 = StringTable.GetResourceString(841120)
                Dim a1boxX1 = StringTable.GetResourceString(841243)
                Dim a2boxX1 = StringTable.GetResourceString(841364)
                ' The summary join and the BuildSummary call repeat 46 exactly, using this
                ' family's own variable names.
                Dim str1 As String = a0boxX1 & StringTable.GetResourceString(39637) & a1boxX1 & StringTable.GetResourceString(39637) & a2boxX1
                str1 = OBJ.FormatList(str1, "")
                textL(1) = OBJ.BuildSummary(1, 1149, str1, 260)
                ' textL(88) is identical to 46. Only textL(89) changes its caption in this family.
                textL(88) = OBJ.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                ' Same position as in 46 (550, 17), but with caption 868885 instead of 867364.
                textL(89) = OBJ.AddLabel(StringTable.GetResourceString(868885), 550, 17, 0, 1)
                textL(303) = OBJ.AddGroupHeading(StringTable.GetResourceString(841401))
                ' Only the captions of textL(10) and textL(7) depend on the section. The control
                ' types, the second captions and the widths are shared by all three branches.
                Select Case sectionNo
                    Case Is = 51
                        ' Per-section captions for textL(10) and textL(7). The second arguments
                        ' 841463 and 868950 and the widths 220 and 120 are the same in all three
                        ' sections.
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(868912), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(868931), StringTable.GetResourceString(868950), 120)
                    Case Is = 52
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(869005), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(869024), StringTable.GetResourceString(868950), 120)
                    Case Is = 53
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(869043), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(869062), StringTable.GetResourceString(868950), 120)
                End Select

                ' From textL(163) through textL(293), this family repeats 46 call for call, with
                ' the same ids.
                textL(163) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)

                textL(39) = OBJ.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                textL(38) = OBJ.AddGroupHeading(StringTable.GetResourceString(247586))
                textL(292) = OBJ.AddGroupHeading(StringTable.GetResourceString(841678))
                textL(9) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 239)    'power
                textL(8) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)     'alpha
                textL(293) = OBJ.AddGroupHeading(StringTable.GetResourceString(301357))

                ' The second join mirrors 46 under new names: ab0box, ab1boxX, ab2boxX and
                ' ab3boxX1, joined in that order.
                Dim ab0box = StringTable.GetResourceString(841753)
                Dim ab1boxX = StringTable.GetResourceString(841802)
                Dim ab2boxX = StringTable.GetResourceString(841837)
                Dim ab3boxX1 = StringTable.GetResourceString(841874)
                str1 = ab0box & StringTable.GetResourceString(39637) & ab1boxX & StringTable.GetResourceString(39637) & ab2boxX & StringTable.GetResourceString(39637) & ab3boxX1
                textL(613) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & str1, 325)
                ' Both group-size sets below match 46 slot for slot, including their ids and unit
                ' captions.
                textL(6) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textL(617) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(117) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                textL(118) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)  'Allocation ratio
                textL(629) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textL(630) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)  'Percent

                ' Unlike 46, the first name, ab0box, is also reassigned here. The third join
                ' therefore combines 842117, 842156, 842185 and 842214, the same four ids that 46
                ' joins for textL(623).
                ab0box = StringTable.GetResourceString(842117)
                ab1boxX = StringTable.GetResourceString(842156)
                ab2boxX = StringTable.GetResourceString(842185)
                Dim ab3boxX2 = StringTable.GetResourceString(842214)
                str1 = ab0box & StringTable.GetResourceString(39637) & ab1boxX & StringTable.GetResourceString(39637) & ab2boxX & StringTable.GetResourceString(39637) & ab3boxX2
                textL(623) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & str1, 325)
                textL(620) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(621) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                textL(622) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)  'Allocation ratio
                textL(628) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)  'Percent

                textL(294) = OBJ.AddGroupHeading(StringTable.GetResourceString(824698))
                textL(527) = OBJ.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)      'OR info button
                ' The effect block differs most between sections. 51 builds two PDiff_Full_LEP5
                ' inputs under one subheading and two Prop01 inputs under another. 52 and 53 build
                ' two Ratio_GT0 inputs under a single subheading. The option list textL(31) is
                ' built only for 51, so for 52 and 53 it stays Nothing, as do textL(540),
                ' textL(541) and textL(4).
                Select Case sectionNo
                    Case Is = 51
                        ' Option ids 2333 and 3183 here. 46 uses 2326 and 3173, and 55 uses 2333
                        ' and 3188.
                        textL(31) = OBJ.BuildOptionControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 3183, StringTable.GetResourceString(869081), 110)
                        ' textL(540) heads the PDiff pair. Section 51 passes no offset to either
                        ' of its subheadings, whereas 55 passes 570 to its second subheading.
                        textL(540) = OBJ.AddSubHeading(StringTable.GetResourceString(869132))
                        ' The PDiff_Full_LEP5 pair uses ids 1241 and 1242 with range ids 537 and
                        ' 538. textL(530) is set here and never in 46.
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869175), StringTable.GetResourceString(869240), 1241, 537)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(869251), StringTable.GetResourceString(2675), 1242, 538)
                        textL(541) = OBJ.AddSubHeading(StringTable.GetResourceString(869298))
                        ' The Prop01 pair uses id 1240, as 46's Prop01 inputs do, with range ids
                        ' 531 and 532 in slots 531 and 4.
                        textL(531) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869337), StringTable.GetResourceString(869406), 1240, 531)
                        textL(4) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(869415), StringTable.GetResourceString(89543), 1240, 532)

                        ' 51 uses a spacer of 10 followed by plain label 869466. 55 repeats the
                        ' same pair.
                        textL(40) = OBJ.BuildVertSpacer(10)
                        textL(542) = OBJ.AddLabel(StringTable.GetResourceString(869466))

                    Case Is = 52
                        ' For 52 and 53, the subheading goes into textL(531) with offset 570,
                        ' while textL(531) holds a Prop01 input in 51.
                        textL(531) = OBJ.AddSubHeading(StringTable.GetResourceString(230367), 570)
                        ' The Ratio_GT0 inputs use ids 1243 and 1244, with range ids 546 and 547
                        ' for 52 and 550 and 551 for 53. Their second captions 867427 and 89550
                        ' are shared by both sections.
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869616), StringTable.GetResourceString(867427), 1243, 546)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 1244, 547)
                        textL(40) = OBJ.BuildVertSpacer(10)
                        ' Section 52 ends with a plain label and leaves textL(543) as Nothing.
                        textL(542) = OBJ.AddLabel(StringTable.GetResourceString(869708))
                    Case Is = 53
                        textL(531) = OBJ.AddSubHeading(StringTable.GetResourceString(869850), 570)
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869873), StringTable.GetResourceString(867427), 1243, 550)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869940), StringTable.GetResourceString(89550), 1244, 551)
                        ' 53 uses a spacer of 5, then a title label and a plain label, so
                        ' textL(543) is set only for 53 in this family.
                        textL(40) = OBJ.BuildVertSpacer(5)
                        ' textL(542) is a title label in 53 but a plain label in 51 and 52, so the
                        ' same slot holds different kinds of control.
                        textL(542) = OBJ.AddTitleLabel(StringTable.GetResourceString(869989))
                        textL(543) = OBJ.AddLabel(StringTable.GetResourceString(870102))

                End Select
                ' textL(161) sits under its own subheading textL(532) and uses range id 533. In 46
                ' it has no subheading and uses 523.
                textL(532) = OBJ.AddSubHeading(StringTable.GetResourceString(870215))
                textL(161) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 1240, 533)


                ' This call passes four arguments, with 0 before True. Both 46 and 55 to 57 call
                ' AddPanel(235, 130, True) at this point.
                OBJ.AddPanel(235, 130, 0, True)

                textL(343) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                ' usb plays the role that us has in 46. From here to FillStrings, the two output
                ' panels repeat 46 call for call, including every EndUpdate and BeginUpdate pair.
                Dim usb As String = OBJ.FormatList(StringTable.GetResourceString(843500), "")
                textL(326) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & usb)
                OBJ.SaveCursor()
                textL(345) = OBJ.AddSubHeading(StringTable.GetResourceString(843768))
                textL(325) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                textL(332) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                OBJ.EndUpdate()
                textL(333) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                textL(336) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                textL(328) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                textL(339) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                OBJ.EndUpdate()
                textL(340) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()
                textL(346) = OBJ.AddSubHeading(StringTable.GetResourceString(844382))
                textL(349) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetUpperListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                usb = OBJ.FormatList(StringTable.GetResourceString(844477), "")
                textL(330) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, usb, 240)
                OBJ.BeginUpdate()

                usb = OBJ.FormatList(StringTable.GetResourceString(844686), "")
                textL(331) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & usb, 170, 0, 170)

                ' In this family the slots FillTextTable sees depend on the section. textL(31),
                ' textL(540), textL(541), textL(4) and textL(543) may each be set or Nothing.
                DialogLayouts2.FillTextTable(1, textL, OBJ)
                OBJ.AddPanel(140, 235)


                OBJ.CurrentIndex -= 1
                textL(431) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                textL(432) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetLowerListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                usb = OBJ.FormatList(StringTable.GetResourceString(844946), "")
                textL(433) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, usb, 230)
                OBJ.BeginUpdate()

                usb = OBJ.FormatList(StringTable.GetResourceString(845126), "")
                textL(435) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & usb)

                DialogLayouts2.FillStrings(1, textL, OBJ)
                ' From this AddPanel(250, 100) up to the next AddPanel, this family matches 46
                ' exactly.
                OBJ.AddPanel(250, 100)
                textL(295) = OBJ.AddGroupHeading(StringTable.GetResourceString(845362))
                textL(45) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                textL(521) = OBJ.AddGroupHeading(StringTable.GetResourceString(845638))
                textL(335) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))
                textL(529) = OBJ.AddGroupHeading(StringTable.GetResourceString(868463))
                textL(525) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(868506), StringTable.GetResourceString(868527), 160)
                textL(526) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868604), StringTable.GetResourceString(868629), 160)
                ' This panel is 145 wide here and in 55 to 57, against 160 in 46. The last panel
                ' below is 115 wide, against 160 in 46.
                OBJ.AddPanel(145, 60)


                textL(296) = OBJ.AddGroupHeading(StringTable.GetResourceString(845779))
                ' The check-box block repeats 46, including the OBJ.BaseTop + 20 offsets, which
                ' are read when each line runs.
                textL(11) = OBJ.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845877))
                textL(524) = OBJ.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, OBJ.BaseTop + 20)
                textL(112) = OBJ.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                textL(307) = OBJ.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                textL(178) = OBJ.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, OBJ.BaseTop + 20)
                textL(181) = OBJ.AddFirstCheckBox()
                textL(90) = OBJ.AddThirdCheckBox()
                textL(656) = OBJ.AddExtraCheckBox()
                textL(47) = OBJ.AddSecondCheckBox()
                textL(300) = OBJ.AddFinalCheckBox()
                textL(20) = OBJ.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textL(608) = OBJ.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Only textL(22)'s caption depends on the section. The 5, 3361, 2331 and zero
                ' arguments match its neighbours.
                Select Case sectionNo
                    Case Is = 51
                        ' Per-section caption for textL(22). textL(611) below uses the same three
                        ' ids in the same order, 870254, 870287 and 870322, keeping the two lists
                        ' aligned.
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870254), 5, 3361, 2331, 0, 0, 0)
                    Case Is = 52
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870287), 5, 3361, 2331, 0, 0, 0)
                    Case Is = 53
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870322), 5, 3361, 2331, 0, 0, 0)
                End Select
                ' textL(523) and textL(659) keep 46's captions, so only the middle list item
                ' varies.
                textL(523) = OBJ.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                textL(659) = OBJ.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                textL(301) = OBJ.AddGroupHeading(StringTable.GetResourceString(846160))

                textL(13) = OBJ.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The writer is filled with the same five values as in 46, so the only
                ' section-dependent argument to AddPlainButtons is box1363.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId15 = 56
                    .CaptionId16 = 57
                    .CaptionId28 = 65
                    .CaptionId29 = 66
                    .CaptionId30 = 67
                End With
                ' One id per section. 51 and 55 both use 1363, 52 and 56 use 1364, and 53 and 57
                ' use 1365, so the two families share these ids section for section. The outer
                ' Case guarantees one branch runs.
                Dim box1363 As Integer
                Select Case sectionNo
                    Case Is = 51
                        box1363 = 1363
                    Case Is = 52
                        box1363 = 1364
                    Case Is = 53
                        box1363 = 1365
                End Select
                PanelBuilder.AddPlainButtons(box1363, sectionWriter, textL, OBJ, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The sixth panel and its plot groups repeat 46 unchanged, using the fixed offsets
                ' 58 and 166 for the first group.
                OBJ.AddPanel(170, 150)
                textL(298) = OBJ.AddGroupHeading(StringTable.GetResourceString(846215))
                textL(522) = OBJ.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
                Dim shiftR2015 = 250
                OBJ.SaveCursor()
                textL(49) = OBJ.AddTitleLabel(StringTable.GetResourceString(846283), 58)
                textL(50) = OBJ.BuildScatterPlotGSButton()
                OBJ.EndUpdate()
                textL(51) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()

                ' Same 250 base as the first assignment, giving 270, 272 and 379 for the title,
                ' button and check box.
                shiftR2015 = 250
                textL(53) = OBJ.AddTitleLabel(StringTable.GetResourceString(846312), shiftR2015 + 20)
                textL(54) = OBJ.BuildScatterPlotGSButton(shiftR2015 + 22)
                OBJ.EndUpdate()
                textL(55) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, shiftR2015 + 129)
                OBJ.BeginUpdate()

                OBJ.AddPanel(115, 60)
                textL(18) = OBJ.BuildHorizSpacer()
                ' The first two list options keep 46's captions. The third is chosen per section
                ' just below.
                textL(21) = OBJ.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textL(610) = OBJ.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                Select Case sectionNo
                    Case Is = 51
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870254), 5, 3361, 2332, 0, 0, 0)
                    Case Is = 52
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870287), 5, 3361, 2332, 0, 0, 0)
                    Case Is = 53
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870322), 5, 3361, 2332, 0, 0, 0)
                End Select
                textL(639) = OBJ.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textL(640) = OBJ.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textL(19) = OBJ.AddGroupHeading(StringTable.GetResourceString(846438))
                ' The two-column combo block matches 46 up to SetPosition, which uses the same
                ' (305, 45, 140).
                OBJ.SaveCursor()

                OBJ.SetSize(80, 140)
                textL(150) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                textL(157) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                textL(154) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                textL(636) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                textL(657) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                textL(658) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                textL(637) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                textL(638) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                OBJ.RestoreCursor()
                OBJ.SetPosition(305, 45, 140)
                ' Only 51 fills all of 641 to 644. For 52 and 53 only 641 and 642 are set, so 643
                ' and 644 stay Nothing. textL(645) is built for every section.
                Select Case sectionNo
                    Case Is = 51
                        ' Section 51 fills four right-column combo boxes. Its first captions,
                        ' 870351, 870383, 870408 and 870446, replace 46's 868739 to 868826.
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870351), StringTable.GetResourceString(870376))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870383), StringTable.GetResourceString(868787))
                        textL(643) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        textL(644) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case Is = 52
                        ' Sections 52 and 53 each build two right-column combo boxes with their
                        ' own first captions. The second caption of textL(642) is 868819 for 52
                        ' and 868853 for 53.
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                    Case Is = 53
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))
                End Select

                ' textL(645) uses the same captions as in 46. It is the last assignment for 51 to
                ' 53.
                textL(645) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))

            ' Third family, built like 51 to 53 but with its own captions and ids. It never sets
            ' textL(88) or textL(89), so those two slots stay Nothing for 55 to 57.
            Case 55, 56, 57
                ' The third family opens like the others: the same caption, highNum = 659, and a
                ' fresh 660-slot textL.
                strTitle = StringTable.GetResourceString(840950)
                highNum = 659
                ReDim textL(highNum)
                Select Case sectionNo
                    Case Is = 55
                        ' The first panel is 215 wide for 55, 180 for 56 and 225 for 57.
                        OBJ.AddPanel(215, 270, True)
                    Case Is = 56
                        OBJ.AddPanel(180, 270, True)
                    Case Is = 57
                        OBJ.AddPanel(225, 270, True)
                End Select

                Dim s0boxX0401 = StringTable.GetResourceString(870604)
                ' The summary join repeats 46 and 51 to 53, and BuildSummary gets the same
                ' arguments.
                Dim a0boxX1 = StringTable.GetResourceString(841120)
                Dim a1boxX1 = StringTable.GetResourceString(841243)
                Dim a2boxX1 = StringTable.GetResourceString(841364)
                Dim str1 As String = a0boxX1 & StringTable.GetResourceString(39637) & a1boxX1 & StringTable.GetResourceString(39637) & a2boxX1
                str1 = OBJ.FormatList(str1, "")
                textL(1) = OBJ.BuildSummary(1, 1149, str1, 260)
                textL(303) = OBJ.AddGroupHeading(StringTable.GetResourceString(841401))
                Select Case sectionNo
                    Case Is = 55
                        ' Sections 55 to 57 reuse 51 to 53's captions for textL(10) (868912,
                        ' 869005, 869043) but have their own textL(7) captions: 870864, 870883 and
                        ' 870902.
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(868912), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(870864), StringTable.GetResourceString(868950), 120)
                    Case Is = 56
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(869005), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(870883), StringTable.GetResourceString(868950), 120)
                    Case Is = 57
                        textL(10) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(869043), StringTable.GetResourceString(841463), 220)
                        textL(7) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(870902), StringTable.GetResourceString(868950), 120)
                End Select

                ' From textL(163) through textL(293), this family matches 46 call for call.
                textL(163) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841590), StringTable.GetResourceString(841615), 120)
                textL(39) = OBJ.BuildLinkedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                textL(38) = OBJ.AddGroupHeading(StringTable.GetResourceString(247586))
                textL(292) = OBJ.AddGroupHeading(StringTable.GetResourceString(841678))
                textL(9) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 239)    'power
                textL(8) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 908, 241)     'alpha
                textL(293) = OBJ.AddGroupHeading(StringTable.GetResourceString(301357))

                ' As in 51 to 53, all four names are reassigned for the third join below, so
                ' textL(623) gets the same four option ids in every layout.
                Dim a0boxX = StringTable.GetResourceString(841753)
                Dim a1boxX = StringTable.GetResourceString(841802)
                Dim a2boxX = StringTable.GetResourceString(841837)
                Dim a3boxX1 = StringTable.GetResourceString(841874)
                str1 = a0boxX & StringTable.GetResourceString(39637) & a1boxX & StringTable.GetResourceString(39637) & a2boxX & StringTable.GetResourceString(39637) & a3boxX1
                textL(613) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & str1, 325)
                textL(6) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textL(617) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(117) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                textL(118) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)  'Allocation ratio
                textL(629) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textL(630) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)  'Percent

                a0boxX = StringTable.GetResourceString(842117)
                a1boxX = StringTable.GetResourceString(842156)
                a2boxX = StringTable.GetResourceString(842185)
                Dim a3boxX2 = StringTable.GetResourceString(842214)
                str1 = a0boxX & StringTable.GetResourceString(39637) & a1boxX & StringTable.GetResourceString(39637) & a2boxX & StringTable.GetResourceString(39637) & a3boxX2
                textL(623) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & str1, 325)
                textL(620) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                textL(621) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                textL(622) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)  'Allocation ratio
                textL(628) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)  'Percent

                textL(294) = OBJ.AddGroupHeading(StringTable.GetResourceString(824698))
                textL(527) = OBJ.BuildToolButton(Pass2023.Enums._ToolButton.OddsRatio)      'OR info button
                ' Same split as 51 to 53. Only 55 builds textL(31), with ids 2333 and 3188 against
                ' 3183 in 51. Its input ids 556, 557, 553 and 554 replace 537, 538, 531 and 532
                ' from 51.
                Select Case sectionNo
                    Case Is = 55
                        ' Section 55's option list keeps 51's trailing caption 869081 and width
                        ' 110. Only the id 3188 differs.
                        textL(31) = OBJ.BuildOptionControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2333, 3188, StringTable.GetResourceString(869081), 110)
                        textL(540) = OBJ.AddSubHeading(StringTable.GetResourceString(869132))
                        ' The first PDiff input takes second caption 841744, the same id used for
                        ' textL(8)'s Alpha input. Its range ids are 556 and 557, and its ids 1241
                        ' and 1242 match 51's.
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(870921), StringTable.GetResourceString(841744), 1241, 556)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.PDiff_Full_LEP5, StringTable.GetResourceString(870984), StringTable.GetResourceString(871047), 1242, 557)
                        ' This is the only place where the Prop01 subheading gets offset 570.
                        ' Section 51 calls the same subheading without it.
                        textL(541) = OBJ.AddSubHeading(StringTable.GetResourceString(869298), 570)

                        textL(531) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871056), StringTable.GetResourceString(871115), 1240, 553)
                        textL(4) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(871124), StringTable.GetResourceString(867734), 1240, 554)
                        textL(40) = OBJ.BuildVertSpacer(10)
                        textL(542) = OBJ.AddLabel(StringTable.GetResourceString(869466))
                    Case Is = 56
                        ' Section 56 repeats 52's subheading caption 230367 and offset 570. Its
                        ' Ratio_GT0 inputs take range ids 559 and 560.
                        textL(531) = OBJ.AddSubHeading(StringTable.GetResourceString(230367), 570)
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871183), StringTable.GetResourceString(871232), 1243, 559)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871239), StringTable.GetResourceString(867905), 1244, 560)
                        textL(40) = OBJ.BuildVertSpacer(10)
                        textL(542) = OBJ.AddLabel(StringTable.GetResourceString(869708))
                    ' 57 uses a spacer of 10, whereas 53 uses 5. The title label textL(542) and
                    ' label textL(543) come from the same resource ids as in 53.
                    Case Is = 57
                        textL(531) = OBJ.AddSubHeading(StringTable.GetResourceString(869850), 570)
                        ' Section 57 uses range ids 562 and 563. The second caption 89557 on
                        ' textL(3) appears nowhere else on the page.
                        textL(530) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871288), StringTable.GetResourceString(871349), 1243, 562)
                        textL(3) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(871356), StringTable.GetResourceString(89557), 1244, 563)
                        textL(40) = OBJ.BuildVertSpacer(10)
                        textL(542) = OBJ.AddTitleLabel(StringTable.GetResourceString(869989))
                        textL(543) = OBJ.AddLabel(StringTable.GetResourceString(870102))
                End Select
                ' This is the same subheading and textL(161) input as in 51 to 53, with range id
                ' 533.
                textL(532) = OBJ.AddSubHeading(StringTable.GetResourceString(870215))
                textL(161) = OBJ.BuildRangeControl(Pass2023.Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 1240, 533)

                ' This uses the three-argument form, matching 46.
                OBJ.AddPanel(235, 130, True)

                textL(343) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                ' From here to FillStrings, the output panels repeat 46 and 51 to 53 unchanged.
                Dim usb As String = OBJ.FormatList(StringTable.GetResourceString(843500), "")
                textL(326) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843668), StringTable.GetResourceString(843689) & usb)
                OBJ.SaveCursor()
                textL(345) = OBJ.AddSubHeading(StringTable.GetResourceString(843768))
                textL(325) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(843809), StringTable.GetResourceString(843828), 60)
                textL(332) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(843891), StringTable.GetResourceString(843912), 170)
                OBJ.EndUpdate()
                textL(333) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844019), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                textL(336) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844045), StringTable.GetResourceString(844066), 150)
                textL(328) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844147), StringTable.GetResourceString(844168), 60)
                textL(339) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844235), StringTable.GetResourceString(844256), 170)
                OBJ.EndUpdate()
                textL(340) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(844361), StringTable.GetResourceString(844040), 75, 455, 25)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()
                textL(346) = OBJ.AddSubHeading(StringTable.GetResourceString(844382))
                textL(349) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetUpperListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                usb = OBJ.FormatList(StringTable.GetResourceString(844477), "")
                textL(330) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, usb, 240)
                OBJ.BeginUpdate()

                usb = OBJ.FormatList(StringTable.GetResourceString(844686), "")
                textL(331) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844870), StringTable.GetResourceString(844891) & usb, 170, 0, 170)

                ' FillTextTable runs at the same point as in the other layouts. The slots set by
                ' the section-dependent effect block differ among 55, 56 and 57.
                DialogLayouts2.FillTextTable(1, textL, OBJ)
                OBJ.AddPanel(140, 235)


                OBJ.CurrentIndex -= 1
                textL(431) = OBJ.AddGroupHeading(StringTable.GetResourceString(843459))
                textL(432) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(844423), StringTable.GetResourceString(844444) & OBJ.FormatList(DialogLayouts2.GetLowerListText(), ""), 60, 0, 115)
                OBJ.EndUpdate()
                usb = OBJ.FormatList(StringTable.GetResourceString(844946), "")
                textL(433) = OBJ.AddCheckBox(StringTable.GetResourceString(844657), 1, 256, usb, 230)
                OBJ.BeginUpdate()

                usb = OBJ.FormatList(StringTable.GetResourceString(845126), "")
                textL(435) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(845298), StringTable.GetResourceString(845319) & usb)

                ' FillStrings again sees the lower block up to textL(435).
                DialogLayouts2.FillStrings(1, textL, OBJ)
                OBJ.AddPanel(250, 100)
                textL(295) = OBJ.AddGroupHeading(StringTable.GetResourceString(845362))
                textL(45) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845419), StringTable.GetResourceString(845448))
                textL(521) = OBJ.AddGroupHeading(StringTable.GetResourceString(845638))
                textL(335) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845705), StringTable.GetResourceString(845734))

                textL(529) = OBJ.AddGroupHeading(StringTable.GetResourceString(868463))
                textL(525) = OBJ.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(868506), StringTable.GetResourceString(868527), 160)
                textL(526) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868604), StringTable.GetResourceString(868629), 160)
                ' This panel is 145 wide, matching 51 to 53.
                OBJ.AddPanel(145, 60)


                textL(296) = OBJ.AddGroupHeading(StringTable.GetResourceString(845779))
                ' The check-box block repeats 46, including the BaseTop offsets.
                textL(11) = OBJ.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032, StringTable.GetResourceString(845877))
                textL(524) = OBJ.AddCheckBox(StringTable.GetResourceString(845888), 1, 1032, OBJ.BaseTop + 20)
                textL(112) = OBJ.AddCheckBox(StringTable.GetResourceString(314272), 1, 1483)
                textL(307) = OBJ.AddCheckBox(StringTable.GetResourceString(845929), 1, 1450, StringTable.GetResourceString(845964))
                textL(178) = OBJ.AddCheckBox(StringTable.GetResourceString(845975), 1, 1032, OBJ.BaseTop + 20)
                textL(181) = OBJ.AddFirstCheckBox()
                textL(90) = OBJ.AddThirdCheckBox()
                textL(656) = OBJ.AddExtraCheckBox()
                textL(47) = OBJ.AddSecondCheckBox()
                textL(300) = OBJ.AddFinalCheckBox()
                textL(20) = OBJ.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textL(608) = OBJ.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The textL(22) captions match 51 to 53 section for section: 870254, 870287 and
                ' 870322.
                Select Case sectionNo
                    Case Is = 55
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870254), 5, 3361, 2331, 0, 0, 0)
                    Case Is = 56
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870287), 5, 3361, 2331, 0, 0, 0)
                    Case Is = 57
                        textL(22) = OBJ.AddListItem(StringTable.GetResourceString(870322), 5, 3361, 2331, 0, 0, 0)
                End Select
                textL(523) = OBJ.AddListItem(StringTable.GetResourceString(846084), 5, 3361, 2331, 0, 0, 0)
                textL(659) = OBJ.AddListItem(StringTable.GetResourceString(846127), 5, 3361, 2331, 0, 0, 0)
                textL(301) = OBJ.AddGroupHeading(StringTable.GetResourceString(846160))

                textL(13) = OBJ.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The writer gets the same five caption values as in the other layouts.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                With sectionWriter
                    .CaptionId15 = 56
                    .CaptionId16 = 57
                    .CaptionId28 = 65
                    .CaptionId29 = 66
                    .CaptionId30 = 67
                End With
                Dim box1363 As Integer
                Select Case sectionNo
                    Case Is = 55
                        box1363 = 1363
                    Case Is = 56
                        box1363 = 1364
                    Case Is = 57
                        box1363 = 1365
                End Select
                PanelBuilder.AddPlainButtons(box1363, sectionWriter, textL, OBJ, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                OBJ.AddPanel(170, 150)
                textL(298) = OBJ.AddGroupHeading(StringTable.GetResourceString(846215))
                textL(522) = OBJ.AddCheckBox(StringTable.GetResourceString(846244), 1, 1033)
                ' The plot groups repeat 46, with the second group again based at 250.
                Dim shiftR2015 = 250
                OBJ.SaveCursor()
                textL(49) = OBJ.AddTitleLabel(StringTable.GetResourceString(846283), 58)
                textL(50) = OBJ.BuildScatterPlotGSButton()
                OBJ.EndUpdate()
                textL(51) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                OBJ.BeginUpdate()
                OBJ.RestoreCursor()

                shiftR2015 = 250
                textL(53) = OBJ.AddTitleLabel(StringTable.GetResourceString(846312), shiftR2015 + 20)
                textL(54) = OBJ.BuildScatterPlotGSButton(shiftR2015 + 22)
                OBJ.EndUpdate()
                textL(55) = OBJ.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, shiftR2015 + 129)
                OBJ.BeginUpdate()

                ' The last panel is 115 wide, as in 51 to 53.
                OBJ.AddPanel(115, 60)
                textL(18) = OBJ.BuildHorizSpacer()
                textL(21) = OBJ.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textL(610) = OBJ.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)

                ' As in the second family, textL(611)'s caption follows textL(22)'s for the same
                ' section.
                Select Case sectionNo
                    Case Is = 55
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870254), 5, 3361, 2332, 0, 0, 0)
                    Case Is = 56
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870287), 5, 3361, 2332, 0, 0, 0)
                    Case Is = 57
                        textL(611) = OBJ.AddListOption(StringTable.GetResourceString(870322), 5, 3361, 2332, 0, 0, 0)
                End Select
                textL(639) = OBJ.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textL(640) = OBJ.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textL(19) = OBJ.AddGroupHeading(StringTable.GetResourceString(846438))
                ' The left column of eight combo boxes matches the other layouts. Only the
                ' SetPosition after RestoreCursor differs.
                OBJ.SaveCursor()

                OBJ.SetSize(80, 140)
                textL(150) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846527), StringTable.GetResourceString(846552))
                textL(157) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                textL(154) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                textL(636) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                textL(657) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                textL(658) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                textL(637) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                textL(638) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                OBJ.RestoreCursor()
                OBJ.SetPosition(315, 70, 140)
                ' Same split as the second family: 55 sets 641 to 644, while 56 and 57 set only
                ' 641 and 642 and leave 643 and 644 as Nothing.
                Select Case sectionNo
                    Case Is = 55
                        ' Section 55 reuses 51's four right-column captions exactly, and 56 and 57
                        ' reuse 52's and 53's. Only the SetPosition above differs from the second
                        ' family.
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870351), StringTable.GetResourceString(870376))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870383), StringTable.GetResourceString(868787))
                        textL(643) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870408), StringTable.GetResourceString(870435))
                        textL(644) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870446), StringTable.GetResourceString(870473))
                    Case Is = 56
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870484), StringTable.GetResourceString(870509))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870516), StringTable.GetResourceString(868819))
                    Case Is = 57
                        textL(641) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870541), StringTable.GetResourceString(870568))
                        textL(642) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870577), StringTable.GetResourceString(868853))
                End Select
                ' textL(645) is the last assignment for 55 to 57, with the same captions as in the
                ' other layouts.
                textL(645) = OBJ.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))

        End Select
    End Sub
End Module
