''' <summary>
''' Builds one of five screens, chosen by screenId, on the given panel and hands back each control's
''' result string through numbered slots of the ByRef items array. Every case follows the same
''' pipeline: set the title and bound, ReDim items, open a panel with AddPanel, and join command
''' lines with resource string 39637 into summary and list texts. It then adds headings, fields,
''' check boxes, lists and options, storing each return value in a fixed slot. The panel carries
''' state from call to call: saved cursor, SetSize, SetPosition, PushState/PopState and
''' EndUpdate/BeginUpdate brackets. Reordering calls inside a case changes the state each later call
''' sees. Every case also calls at least one PanelBuilder helper that receives both items and panel
''' partway through.
''' </summary>
Module ControlBuilder
    ''' <summary>
    ''' Sets title, itemCount and items for one of five screens (361, 362, 363, 367, 368) and places
    ''' that screen's controls on panel. Any other screenId matches no Case, so nothing is built and
    ''' the caller's title, itemCount and items keep the values they came in with.
    ''' </summary>
    Public Sub BuildScreen(ByRef screenId As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)

        ' Only one Case runs per call, so these locals start as Nothing on every call. Within a
        ' case, each text is rebuilt before it is read again.
        Dim summaryText As String, line1 As String, line2 As String, line3 As String, line4 As String, line5 As String, line6 As String
        ' derivedText and part1 to part6 are used only by case 362, which rebuilds the same texts
        ' that case 361 builds with summaryText and line1 to line6.
        Dim derivedText As String, part1 As String, part2 As String, part3 As String, part4 As String, part5 As String, part6 As String
        ' panelHeight is set only in case 363, to 290. Screens 367 and 368 declare their own
        ' height locals inside their Case blocks instead.
        Dim panelHeight As Integer
        ' Used only by case 363. combinedText first holds the three-part summary text and is then
        ' overwritten with the formatted survival text before the results list reads it, so each
        ' value is read once before being replaced.
        Dim combinedText As String, corrTitle As String, regressLine As String, thirdLine As String
        ' survival1 to survival6 belong to case 363's survival block. survival6 is read from
        ' resource string 1044942 rather than written inline.
        Dim survival1 As String, survival2 As String, survival3 As String, survival4 As String, survival5 As String, survival6 As String


        ' screenId is ByRef but only read here. No case assigns it, so the caller gets back the
        ' same value it passed.
        Select Case screenId

            ' Screens 361 and 362 share most of their layout. The differences are listed at case
            ' 362.
            Case 361
                ' All five cases assign the identical title text, so only screenId tells the
                ' screens apart, not the title.
                title = "CI for  simil Corr between  two reliable measures"
                itemCount = 342
                ' ReDim without Preserve replaces the caller's array, because items is ByRef, and
                ' drops whatever it held. itemCount is the upper bound, not a length: 342 gives
                ' slots 0 to 342, and items(342) below is the highest slot written. itemCount must
                ' never fall under the largest index used in the case, or that assignment throws
                ' IndexOutOfRangeException. Slots never assigned, slot 0 among them, stay Nothing.
                ReDim items(itemCount)
                ' The panel is opened before any text is built or control added. Screens 361 and
                ' 362 call AddPanel with three arguments here, while 363, 367 and 368 pass a
                ' fourth, 0, between the height and True.
                panel.AddPanel(190, 270, True)

                ' Texts for the first summary. Only the joined result reaches the panel, through
                ' FormatList and then BuildSummary, so editing one of these lines changes the
                ' summary control's content.
                line1 = "(Pearson's) Correlation R"
                line2 = "regress Rater2 ic.Rater1"
                line3 = "predict f1, xb"
                line4 = "Bland_Altman f1, xlabel(500(100)1350) ylabel(-300(100)200)"
                line5 = "correcti Rater2 Rater1 c.f1 <---   approximate "
                line6 = "rci Rater2 Rater1 <--- exact confidence Interval"
                ' The lines are joined with resource string 39637 between them and none at either
                ' end, so four lines give three separators.
                summaryText = line1 & StringTable.GetResourceString(39637) & line4 & StringTable.GetResourceString(39637) & line5 & StringTable.GetResourceString(39637) & line6

                ' FormatList gets the joined text and an empty second argument, and its result is
                ' BuildSummary's fourth argument. On screens 363, 367 and 368 BuildSummary takes
                ' one number fewer before the formatted text.
                items(1) = panel.BuildSummary(2, 2299, 1022, panel.FormatList(summaryText, ""), 160)
                ' On screens 361 and 362 most headings go in slots 290 to 306, while 363, 367 and
                ' 368 keep theirs in the 120s. Code that reads a heading by slot has to know which
                ' screen built it.
                items(302) = panel.AddHeading("Analysis & derived variables")
                ' The scatter list gets an empty text and a last argument of 100. Screen 363
                ' passes 150 and screens 367 and 368 pass 110 in that place, all with an empty
                ' text.
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Scatter_Diagramm", 0, 1780, 3612, "", 100)
                items(291) = panel.AddHeading("Rater1")
                items(295) = panel.AddHeading("Rater1")
                items(292) = panel.AddHeading("Rater2")
                ' Power and Alpha appear with identical arguments on all five screens (range type,
                ' name, caption and the id pairs 1286/2747 and 311/1029), always in slots 9 and 8.
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, "Power", "1 - beta", 1286, 2747)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, "Alpha", "Alpha", 311, 1029)
                items(293) = panel.AddHeading("Sample size")

                ' Second text block. line1 to line4 are reassigned and joined in order line1 to
                ' line4, so summaryText now holds this text and the first summary text is gone
                ' from it.
                line1 = "predict f1, xb"
                line2 = "Bland_Altman f1 Rater2,xlabel(100(1000)14400) ylabel(-4500(500)4500)"
                line3 = "correctir Rater2 Rater1 f1 Rater1w  <---   approximate"
                line4 = "rcir Rater2 Rater1  <---   exact Confidence Interval"
                summaryText = line1 & StringTable.GetResourceString(39637) & line2 & StringTable.GetResourceString(39637) & line3 & StringTable.GetResourceString(39637) & line4

                ' The control text is resource string 841932 followed directly by the joined
                ' lines, with no separator between them.
                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "2.Scatter_Diagramm", StringTable.GetResourceString(841932) & summaryText, 325)

                ' Slots 6 and 117 share name and caption but carry ids 3282 and 3284. Slot 317
                ' uses id 1064, the same pair as slot 320 further down.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3282)
                items(317) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "True rater (observable)", "", 1794, 1064)
                items(117) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3284)
                ' The Ratio Alloc.Groups field here uses 1795/3283. Its twin in slot 322 uses
                ' 3285, so the two are distinguished by id, not by name.
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, "Ratio Alloc.Groups", "", 1795, 3283)

                ' N_GE3 and Percent fields. Their names reappear in the list items in slots 342
                ' and 331 and in the Assumed_agreement option in slot 338.
                items(329) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE3, "Number of Rater", "", 1794, 3288)
                items(330) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, "Assumed  Agreement", "", 1877, 3289)

                ' Third text block. Five lines are joined in order with four separators and get
                ' the same 841932 prefix as the second block when passed to BuildControl.
                line1 = "estat icc"
                line2 = "list f2 f22 if inrange(f2,3,4)"
                line3 = "regress Rater21 Rater22"
                line4 = "predict f21, xb"
                line5 = "rci Rater21 Rater22"
                summaryText = line1 & StringTable.GetResourceString(39637) & line2 & StringTable.GetResourceString(39637) & line3 & StringTable.GetResourceString(39637) & line4 & StringTable.GetResourceString(39637) & line5

                ' Same list type, resource prefix and final 325 as slot 313. Only the control name
                ' and the joined lines differ.
                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "correlation Jackson", StringTable.GetResourceString(841932) & summaryText, 325)

                ' Second set of group fields. Slot 320 repeats slot 317's arguments and slot 321
                ' repeats slot 117's, while slots 322 and 328 use ids 3285 and 3287 where their
                ' counterparts use 3283 and 3289.
                items(320) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "True rater (observable)", "", 1794, 1064)
                items(321) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3284)
                items(322) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, "Ratio Alloc.Groups", "", 1795, 3285)
                items(328) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, "Assumed  Agreement", "", 1877, 3287)

                items(294) = panel.AddHeading("Bounds")
                ' Here R_null is an Unbounded field in slot 2. Screen 363 makes R_null a
                ' Prop_GE0_LE1 field in slot 20, and screens 367 and 368 make it a GT0 field in
                ' slot 20.
                items(2) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, "R_null", "", 1793, 3613)

                ' This EndUpdate/BeginUpdate pair brackets only the R_alt control, so every
                ' control after it in this case is again added after a BeginUpdate. In every case,
                ' each EndUpdate is followed by a BeginUpdate before the case ends. Keep the two
                ' paired when adding or removing controls around them.
                panel.EndUpdate()
                ' The text argument is the plain string R_null with no resource prefix, unlike
                ' slots 313 and 323, and the last argument is 105 instead of 325.
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "R_alt", "R_null", 105)
                panel.BeginUpdate()

                ' Estimate heading, followed by the StdDev tool button in slot 123. On screens
                ' 363, 367 and 368, slot 123 holds the Sample size heading instead.
                items(305) = panel.AddHeading("Estimate")

                items(123) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                ' Slots 5, 4 and 112 hold standard-deviation fields here. On screen 363, slots 4
                ' and 112 hold the Accrual and Follow-up fields.
                items(5) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Rater1_sd", "Rater1_sd", 1773, 3616)
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Rater2_sd", "Rater2_sd", 1773, 3615)
                items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Error_sd", "Rater2_sd", 1773, 3615)

                ' Second panel, called with two arguments, opens the check-box block. The order
                ' that follows is the same on all five screens: plain, numbered, linked, then
                ' first, third, extra, second and last check box.
                panel.AddPanel(185, 60)
                items(296) = panel.AddHeading("Rater correlation")
                ' This check box has the same name, 1 and 1032 on every screen and always goes in
                ' slot 11.
                items(11) = panel.AddCheckBox("dlg_Consistancy Measures Between_a_Rater_Three", 1, 1032)
                ' The number passed here is the slot the linked check box is stored in two lines
                ' down: 144 here, 46 on screens 363, 367 and 368. If either number moves, move the
                ' other with it.
                items(28) = panel.AddNumberedCheckBox(144)
                ' Only AddLinkedCheckBox runs between this EndUpdate and the next BeginUpdate.
                ' That is the same one-control bracket used around the R_alt control.
                panel.EndUpdate()
                items(144) = panel.AddLinkedCheckBox()
                panel.BeginUpdate()


                ' Runs after the fields and the linked check box exist and before the remaining
                ' check boxes and lists are built. When it is called, the slots filled further
                ' down in this case are still Nothing. Screen 363 has no such call, and screens
                ' 367 and 368 pass OneGroupN instead of TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                ' The first check box is in slot 161 and the second in slot 47 on all five
                ' screens. Only the third, extra and last check boxes change slot between screens.
                items(161) = panel.AddFirstCheckBox()

                ' The same check-box role lands in a different slot on each screen. The third
                ' check box is in 90 here, 75 on screen 363 and 98 on screens 367 and 368, while
                ' slot 90 on those screens holds a list option. Slot numbers carry meaning only
                ' within one screen.
                items(90) = panel.AddThirdCheckBox()
                ' The extra check box takes slot 341 on screens 361 and 362 and slot 200 on 363,
                ' 367 and 368. Each screen's bound is at least that slot.
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()

                panel.SaveCursor()
                ' SetSize(102, 60) applies to the list items below. Screen 363 uses 65, and 367
                ' and 368 use 86, each with 60.
                panel.SetSize(102, 60)

                ' Every list item in this case passes 5, 3361, 2331 and three zeros, so only name
                ' and slot change. The list options later pass 2332 in place of 2331, and screen
                ' 367's list items pass 4 instead of 5.
                items(20) = panel.AddListItem("Power", 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem("Alpha", 5, 3361, 2331, 0, 0, 0)

                ' The list-item names reappear in the same order as list options after the next
                ' AddPanel. Number_of_Rater is the exception and has no list option.
                items(22) = panel.AddListItem("R_null", 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem("R_alt", 5, 3361, 2331, 0, 0, 0)
                items(307) = panel.AddListItem("N", 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem("Ratio Alloc.Groups", 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem("Assumed_agreement", 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem("Number_of_Rater", 5, 3361, 2331, 0, 0, 0)
                ' The Descriptive List heading is added after its list items, in slot 301. The
                ' Power list heading in slot 19 likewise comes after its options.
                items(301) = panel.AddHeading("Descriptive List")


                ' A text box with the same name passed twice and trailing 510, 0, 80. It is
                ' identical on every screen and always in slot 13.
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, "prg_Power_Caculator_CSI_Assessment_Value", "prg_Power_Caculator_CSI_Assessment_Value", 510, 0, 80)

                ' AddPlainButtons receives items and panel together with 150 and the Code1 section
                ' kind. Screen 363 uses AddCompactButtons with 200 and a prepared
                ' PassSectionWriter, and 367 and 368 use AddSmallButtons with 150 and no section
                ' kind.
                PanelBuilder.AddPlainButtons(2246, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' Third panel, holding the frame, list options and combo options. Its frame goes
                ' to slot 290 here and to slot 18 on screens 363, 367 and 368.
                panel.AddPanel(170, 150, True)
                items(290) = panel.AddFrame()
                ' SetSize(80, 60) sizes the list options. SetSize(80, 120) later sizes the combo
                ' options, with the same width of 80 and twice the height.
                panel.SetSize(80, 60)

                ' All list options on all five screens pass 5, 3361, 2332 and three zeros, so only
                ' name and slot vary.
                items(21) = panel.AddListOption("Power", 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption("Alpha", 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption("R_null", 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption("R_alt", 5, 3361, 2332, 0, 0, 0)
                items(314) = panel.AddListOption("N", 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption("Ratio Alloc.Groups", 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption("Assumed_agreement", 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading("Power list")

                panel.SaveCursor()
                panel.SetSize(80, 120)

                ' Options in this case pass ComboBox2, a name, a caption, an id and 1132. The
                ' options after the third panel on screens 363, 367 and 368 pass 2774 in that last
                ' place.
                items(160) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "yescompactlet", "yescompactlet", 2511, 1132)
                items(336) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "compact level", "compact level", 1853, 1132)
                items(157) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "True rater (observable)", "true Rater (observable)", 2504, 1132)
                items(158) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "true Rater (unobservable)", "true Rater (unobservable)", 2505, 1132)
                items(337) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Ratio Alloc.Groups", "Ratio Alloc.Groups", 1856, 1132)
                items(338) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Assumed_agreement", "Assumed  Agreement", 1857, 1132)
                ' Options added before and after this point start from the same saved cursor. The
                ' ones after it are placed through SetPosition(300, 70, 120).
                panel.RestoreCursor()
                panel.SetPosition(300, 70, 120)

                ' The Power and Alpha options carry captions Rater1 and Rater2 with ids 397 and
                ' 395. Screens 363, 367 and 368 use the same caption-and-id pairs.
                items(159) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Power", "Rater1", 397, 1132)
                items(155) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Alpha", "Rater2", 395, 1132)

                ' Slots 153, 154 and 156 keep ids 2501, 2502 and 2503 on screen 362 as well. The
                ' caption error belongs to the option named R_alt.
                items(151) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "R_null", "Rater1w", 2506, 1132)
                items(153) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Rater21", "Rater21", 2501, 1132)
                items(154) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Rater22", "Rater22", 2502, 1132)
                items(156) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "R_alt", "error", 2503, 1132)

            ' Builds the same screen as 361, with these differences: first AddPanel argument 205
            ' instead of 190, R_null id 3618, and a "Derived" block with Rater22w and Rater21w. It
            ' also adds extra R_alt entries in slots 315 and 316, button id 2508, option id 2507
            ' for slot 151, the withpindle and gridlines options, and places the Power/Rater1
            ' option before RestoreCursor. Every part the two cases share has to be edited in
            ' both.
            Case 362
                title = "CI for  simil Corr between  two reliable measures"
                ' Same bound as case 361, so slots run 0 to 342 and items(342) is again the
                ' highest slot written, by the Number_of_Rater list item.
                itemCount = 342
                ReDim items(itemCount)
                panel.AddPanel(205, 270, True)
                ' part1 to part6 hold the same text as line1 to line6 on screen 361. The join uses
                ' the same order: first, fourth, fifth, sixth.
                part1 = "(Pearson's) Correlation R"
                part2 = "regress Rater2 ic.Rater1"
                part3 = "predict f1, xb"
                part4 = "Bland_Altman f1, xlabel(500(100)1350) ylabel(-300(100)200)"
                part5 = "correcti Rater2 Rater1 c.f1 <---   approximate "
                part6 = "rci Rater2 Rater1 <--- exact confidence Interval"
                derivedText = part1 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5 & StringTable.GetResourceString(39637) & part6

                ' derivedText goes through FormatList into BuildSummary with the same numbers as
                ' screen 361's summary, 2, 2299, 1022 and 160.
                items(1) = panel.BuildSummary(2, 2299, 1022, panel.FormatList(derivedText, ""), 160)
                items(302) = panel.AddHeading("Analysis & derived variables")
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Scatter_Diagramm", 0, 1780, 3612, "", 100)
                items(291) = panel.AddHeading("Rater1")
                items(295) = panel.AddHeading("Rater1")
                items(292) = panel.AddHeading("Rater2")
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, "Power", "1 - beta", 1286, 2747)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, "Alpha", "Alpha", 311, 1029)
                items(293) = panel.AddHeading("Sample size")

                ' Only part1 to part4 are reassigned, and the join reads just those four. part5
                ' and part6 still hold first-block values that this join does not use.
                part1 = "predict f1, xb"
                part2 = "Bland_Altman f1 Rater2,xlabel(100(1000)14400) ylabel(-4500(500)4500)"
                part3 = "correctir Rater2 Rater1 f1 Rater1w  <---   approximate"
                part4 = "rcir Rater2 Rater1  <---   exact Confidence Interval"
                derivedText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4

                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "2.Scatter_Diagramm", StringTable.GetResourceString(841932) & derivedText, 325)

                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3282)
                items(317) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "True rater (observable)", "", 1794, 1064)
                items(117) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3284)
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, "Ratio Alloc.Groups", "", 1795, 3283)

                items(329) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE3, "Number of Rater", "", 1794, 3288)
                items(330) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, "Assumed  Agreement", "", 1877, 3289)

                ' part5 is reassigned here before it is read, so the third text never contains
                ' first-block content.
                part1 = "estat icc"
                part2 = "list f2 f22 if inrange(f2,3,4)"
                part3 = "regress Rater21 Rater22"
                part4 = "predict f21, xb"
                part5 = "rci Rater21 Rater22"
                derivedText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5

                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "correlation Jackson", StringTable.GetResourceString(841932) & derivedText, 325)

                items(320) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "True rater (observable)", "", 1794, 1064)
                items(321) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, "true Rater (unobservable)", "", 1794, 3284)
                items(322) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, "Ratio Alloc.Groups", "", 1795, 3285)
                items(328) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, "Assumed  Agreement", "", 1877, 3287)

                items(294) = panel.AddHeading("Bounds")
                items(2) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, "R_null", "", 1793, 3618)

                ' Same single-control bracket as on screen 361. The Derived block below is added
                ' after BeginUpdate, between the R_alt control and the Estimate heading.
                panel.EndUpdate()
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, "R_alt", "R_null", 105)
                panel.BeginUpdate()

                ' The Derived block exists only on this screen. Slots 303, 304 and 306 stay
                ' Nothing on screen 361. Both fields share the ids 1772 and 3617.
                items(306) = panel.AddHeading("Derived")
                items(303) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, "Rater22w", "", 1772, 3617)
                items(304) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, "Rater21w", "", 1772, 3617)

                items(305) = panel.AddHeading("Estimate")

                items(123) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                items(5) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Rater1_sd", "Rater1_sd", 1773, 3616)
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Rater2_sd", "Rater2_sd", 1773, 3615)
                items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, "Error_sd", "Rater2_sd", 1773, 3615)

                panel.AddPanel(185, 60)
                items(296) = panel.AddHeading("Rater correlation")
                items(11) = panel.AddCheckBox("dlg_Consistancy Measures Between_a_Rater_Three", 1, 1032)
                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddLinkedCheckBox()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                items(161) = panel.AddFirstCheckBox()

                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddLastCheckBox()

                panel.SaveCursor()
                panel.SetSize(102, 60)

                items(20) = panel.AddListItem("Power", 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem("Alpha", 5, 3361, 2331, 0, 0, 0)

                items(22) = panel.AddListItem("R_null", 5, 3361, 2331, 0, 0, 0)
                ' The list items are added in the order 22, 315, 309. Slot 315 is written only on
                ' this screen and stays Nothing on screen 361.
                items(315) = panel.AddListItem("R_alt", 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem("R_alt", 5, 3361, 2331, 0, 0, 0)
                items(307) = panel.AddListItem("N", 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem("Ratio Alloc.Groups", 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem("Assumed_agreement", 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem("Number_of_Rater", 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading("Descriptive List")

                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, "prg_Power_Caculator_CSI_Assessment_Value", "prg_Power_Caculator_CSI_Assessment_Value", 510, 0, 80)

                PanelBuilder.AddPlainButtons(2508, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)
                items(290) = panel.AddFrame()
                panel.SetSize(80, 60)

                items(21) = panel.AddListOption("Power", 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption("Alpha", 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption("R_null", 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption("R_alt", 5, 3361, 2332, 0, 0, 0)
                items(314) = panel.AddListOption("N", 5, 3361, 2332, 0, 0, 0)
                ' The second R_alt list option in slot 316 comes after N, whereas the second R_alt
                ' list item comes before slot 309. The two lists differ in order from this point.
                items(316) = panel.AddListOption("R_alt", 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption("Ratio Alloc.Groups", 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption("Assumed_agreement", 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading("Power list")
                panel.SaveCursor()
                panel.SetSize(80, 120)

                items(160) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "yescompactlet", "yescompactlet", 2511, 1132)
                items(336) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "compact level", "compact level", 1853, 1132)
                items(157) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "True rater (observable)", "true Rater (observable)", 2504, 1132)
                items(158) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "true Rater (unobservable)", "true Rater (unobservable)", 2505, 1132)
                items(337) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Ratio Alloc.Groups", "Ratio Alloc.Groups", 1856, 1132)
                items(338) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Assumed_agreement", "Assumed  Agreement", 1857, 1132)
                ' This option is added before the cursor is restored and repositioned. On screen
                ' 361 the same option is added after SetPosition.
                items(159) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Power", "Rater1", 397, 1132)

                panel.RestoreCursor()
                panel.SetPosition(300, 70, 120)

                items(155) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Alpha", "Rater2", 395, 1132)

                items(151) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "R_null", "Rater1w", 2507, 1132)
                ' The withpindle and gridlines options sit between the R_null/Rater1w option and
                ' Rater21. On screen 361, slots 150 and 152 stay Nothing.
                items(150) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "withpindle", "withpindle", 2509, 1132)
                items(152) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "gridlines", "gridlines", 2510, 1132)

                items(153) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Rater21", "Rater21", 2501, 1132)
                items(154) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Rater22", "Rater22", 2502, 1132)
                items(156) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "R_alt", "error", 2503, 1132)

            ' Screen 363 adds accrual, follow-up, loss-rate, rate-ratio and Weibull fields. Its
            ' lists and options are laid out in three column groups from saved cursor positions.
            Case 363

                title = "CI for  simil Corr between  two reliable measures"
                itemCount = 200
                ' Same bound rule with 200: slots 0 to 200, and items(200) is written further down
                ' by AddExtraCheckBox.
                ReDim items(itemCount)
                panelHeight = 290
                ' panelHeight is passed here and again to the results list control further down,
                ' so changing it changes both calls.
                panel.AddPanel(235, panelHeight, 0, True)
                ' corrTitle is assigned first but goes second in the join. regressLine leads the
                ' text.
                corrTitle = "(Pearson's) Correlation R"
                regressLine = "regress Rater2 c.Rater1 (Rater) i.Subjects_GRP"
                thirdLine = StringTable.GetResourceString(1044482)
                ' thirdLine comes from resource string 1044482 and goes last. Three parts give two
                ' separators.
                combinedText = regressLine & StringTable.GetResourceString(39637) & corrTitle & StringTable.GetResourceString(39637) & thirdLine

                ' BuildSummary here takes 1 and 2369, no third number, the formatted text and 150.
                ' Screens 367 and 368 use this same call shape.
                items(1) = panel.BuildSummary(1, 2369, panel.FormatList(combinedText, ""), 150)

                ' Two labels share the 500 argument and differ in the next one, -3 and 17. Screens
                ' 367 and 368 use 360 for their first two labels with the same -3 and 17, and 470
                ' and -3 for a third.
                items(40) = panel.AddLabel("Matrix: Covariance", 500, -3, 0, 1)
                items(41) = panel.AddLabel("Matrix: Correlation", 500, 17, 0, 1)
                items(120) = panel.AddHeading("Scatter_Diagramm")

                ' The scatter list uses ids 1224 and 3621 here. Screens 367 and 368 use 1224 and
                ' 3629.
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Scatter_Diagramm", 0, 1224, 3621, "", 150)
                items(122) = panel.AddHeading("Rater1")
                items(121) = panel.AddHeading("Rater2")
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, "Power", "1 - beta", 1286, 2747)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, "Alpha", "Alpha", 311, 1029)

                items(123) = panel.AddHeading("Sample size")
                ' N_GE2 field with empty name and caption in slot 10. Screens 367 and 368 put a
                ' CountFrom4To1000 field with a caption in slot 10.
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE2, "", "", 1794, 3533)

                items(124) = panel.AddSubHeading("Sample size before / after follow-up")
                ' Accrual and Follow-up share id 339 and go in slots 4 and 112, which hold
                ' standard-deviation fields on screens 361 and 362.
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.GE0_Accrual, "Accrual", "", 339, 3530)
                items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.Times_FollowUp, "Follow-up", "Rater2_sd", 339, 3531)

                items(125) = panel.AddHeading("Cluster size ")
                items(19) = panel.AddSubHeading("Matrix: Group Ratio ")
                ' Prop_GE0_LE1 fields with ids 3619 and 3620 in slots 20 and 21. On screen 361
                ' those slots hold the Power list item and the Power list option.
                items(20) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop_GE0_LE1, "R_null", "Corr. under null", 346, 3619)
                items(21) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop_GE0_LE1, "R_alt", "Corr. under alternative", 346, 3620)

                items(110) = panel.AddSubHeading("Surival data")
                ' BuildToolButton takes a second argument, 605, here. Screens 361 and 362 call it
                ' with the tool-button type alone.
                items(102) = panel.BuildToolButton(Pass2023.Enums._ToolButton.Survival, 605)

                survival1 = "corr Rater1 Rater2 if munder_0 & munder_1"
                survival2 = "drop if out_0 ==  1"
                survival3 = "regress Rater2 c.Rater1#(i.Subjects_GRP i.out_0)"
                survival4 = "Bland_Altman Rater2 Rater1 if  munder_0 || munder_1"
                survival5 = "rci Rater1 Rater2 if munder_0 & munder_1 <---   exact"
                survival6 = StringTable.GetResourceString(1044942)
                ' The six survival lines are joined in order with five separators and passed
                ' through FormatList, so combinedText ends up holding the formatted result, not
                ' the raw join.
                With panel
                    combinedText = .FormatList(survival1 & StringTable.GetResourceString(39637) & survival2 & StringTable.GetResourceString(39637) & survival3 & StringTable.GetResourceString(39637) & survival4 & StringTable.GetResourceString(39637) & survival5 & StringTable.GetResourceString(39637) & survival6, "")
                End With

                ' This list control passes 2, the formatted text and panelHeight, then two zeros.
                ' The other list controls on this screen pass 0, an empty text and 120.
                items(6) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "prg_siml_Corr_safet_Primary_Results_ModelbasedTriang", 2, 2207, 3534, combinedText, panelHeight, 0, 0)

                ' HR fields for the null and alternative hypotheses share id 938. Slots 30 and 31
                ' hold Ratio_icc and Average_cluster_size on screen 367.
                items(30) = panel.AddRangeField(Pass2023.Enums._RangeType.HR, "Under_Null_Hypo", "", 938, 3535)
                items(31) = panel.AddRangeField(Pass2023.Enums._RangeType.HR, "Under_Alter_Hypo", "Under_Alter_Hypo", 938, 3536)

                ' Each list control in this block comes right after the field whose name it
                ' shares. Under_Alter_Hypo follows slot 31, True_Follow_Up follows slot 33,
                ' False_loss_Rate follows slot 3 and Rate_Ratio follows slot 34.
                items(35) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Under_Alter_Hypo", 0, 2209, 3537, "", 120)
                items(32) = panel.AddRangeField(Pass2023.Enums._RangeType.Times, "False_Follow_UP", "", 938, 3540)
                items(33) = panel.AddRangeField(Pass2023.Enums._RangeType.Times, "True_Follow_Up", "True_Follow_Up", 938, 3541)
                items(39) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "True_Follow_Up", 0, 2211, 3542, "", 120)

                ' Loss rates are Prop01 fields with ids 3543 and 3544. Slots 2 and 3 hold them
                ' only on this screen.
                items(2) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop01, "True_loss_Rate", "", 346, 3543)
                items(3) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop01, "False_loss_Rate", "False_loss_Rate", 346, 3544)
                items(37) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "False_loss_Rate", 0, 2212, 3545, "", 120)
                items(34) = panel.AddRangeField(Pass2023.Enums._RangeType.RateRatio, "Rate_Ratio", "", 1225, 3538)

                items(36) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Rate_Ratio", 0, 2210, 3539, "", 120)
                ' This option passes the id pair 339/3546 and a trailing 120, and it is added
                ' before the check-box panel, unlike every other option in this case.
                items(45) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "censor levels", "", 339, 3546, 120)
                items(111) = panel.AddSubHeading("Tools")
                ' The Weibull_K field in slot 42 reappears as a list item in slot 140 and a list
                ' option in slot 90.
                items(42) = panel.AddRangeField(Pass2023.Enums._RangeType.WeibullK, "Weibull_K", "", 2213, 3547)

                ' The check-box panel has the same arguments, 90 and 60, as on screens 367 and
                ' 368.
                panel.AddPanel(90, 60)
                items(126) = panel.AddHeading("Rater correlation")
                items(11) = panel.AddCheckBox("dlg_Consistancy Measures Between_a_Rater_Three", 1, 1032)
                ' Same pairing as on the other screens: 46 here is the slot the linked check box
                ' is stored in two lines down.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddLinkedCheckBox()

                panel.BeginUpdate()
                items(161) = panel.AddFirstCheckBox()
                items(75) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(127) = panel.AddLastCheckBox()

                panel.SaveCursor()
                panel.SetSize(65, 60)

                items(131) = panel.AddListItem("Power", 5, 3361, 2331, 0, 0, 0)
                items(132) = panel.AddListItem("Alpha", 5, 3361, 2331, 0, 0, 0)
                ' Number_of_groups passes 1 where every other list item on this screen passes 5.
                items(133) = panel.AddListItem("Number_of_groups", 1, 3361, 2331, 0, 0, 0)
                items(134) = panel.AddListItem("R_null", 5, 3361, 2331, 0, 0, 0)
                items(135) = panel.AddListItem("R_alt", 5, 3361, 2331, 0, 0, 0)
                ' This PushState is matched by the PopState before the heading. Between them the
                ' cursor goes back to the point saved above, and the second group of list items
                ' starts from SetPosition(235, 65, 60).
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(235, 65, 60)
                items(136) = panel.AddListItem("Accrual", 5, 3361, 2331, 0, 0, 0)
                items(137) = panel.AddListItem("Follow_up", 5, 3361, 2331, 0, 0, 0)
                ' Weibull_K is added before the two loss rates even though it takes the higher
                ' slot 140. Controls follow call order, not slot number.
                items(140) = panel.AddListItem("Weibull_K", 5, 3361, 2331, 0, 0, 0)
                items(138) = panel.AddListItem("True_loss_Rate", 5, 3361, 2331, 0, 0, 0)
                items(139) = panel.AddListItem("False_loss_Rate", 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(129) = panel.AddHeading("Descriptive List")

                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, "prg_Power_Caculator_CSI_Assessment_Value", "prg_Power_Caculator_CSI_Assessment_Value", 510, 0, 80)

                ' The writer is created with New inside this Case, so each call gets a new one and
                ' caption ids set on one call do not carry into the next.
                Dim sectionWriter As New PanelBuilder.PassSectionWriter

                ' Both caption ids are set before the writer is passed to AddCompactButtons.
                sectionWriter.CaptionId32 = 86
                sectionWriter.CaptionId31 = 14

                ' As on every screen, the button helper runs after the Descriptive List heading
                ' and the slot 13 text box.
                PanelBuilder.AddCompactButtons(2512, sectionWriter, items, panel, 200)

                ' The third panel takes 110, 160 and 0 here and on screens 367 and 368. Screens
                ' 361 and 362 call AddPanel(170, 150, True) instead.
                panel.AddPanel(110, 160, 0)


                ' Column geometry shared by the list block and the option block below. The first
                ' column uses firstWidth, the second secondLeft and secondWidth, and the third
                ' thirdLeft and thirdWidth. listHeight 60 sizes the result lists and optionHeight
                ' 130 the options.
                Dim firstWidth As Integer, optionHeight As Integer, listHeight As Integer, thirdWidth As Integer, secondWidth As Integer, secondLeft As Integer, thirdLeft As Integer

                listHeight = 60
                optionHeight = 130
                firstWidth = 62
                thirdWidth = 70
                secondWidth = 44
                secondLeft = 235
                thirdLeft = 430

                items(18) = panel.AddFrame()
                panel.SaveCursor()

                ' The first list column gets SetSize only and no SetPosition, so it is never
                ' repositioned from the saved point.
                panel.SetSize(firstWidth, listHeight)
                items(91) = panel.AddListOption("Power", 5, 3361, 2332, 0, 0, 0)
                items(92) = panel.AddListOption("Alpha", 5, 3361, 2332, 0, 0, 0)
                items(93) = panel.AddListOption("Number_of_groups", 5, 3361, 2332, 0, 0, 0)
                ' Weibull_K goes in slot 90 after slots 91 to 93, so slot numbers inside a column
                ' do not follow the order of the calls.
                items(90) = panel.AddListOption("Weibull_K", 5, 3361, 2332, 0, 0, 0)

                ' Both RestoreCursor calls in this block come after the single SaveCursor taken
                ' right after the frame, with no other SaveCursor between them. The second and
                ' third columns are therefore positioned from the same saved point. The PushState
                ' here must stay matched by the PopState after the third column.
                panel.PushState(True)
                panel.RestoreCursor()
                ' With secondLeft 235 and secondWidth 44 this call is SetPosition(215, 64, 60),
                ' and the options column below uses (235, 44, 130). Both 215 + 64 and 235 + 44
                ' come to 279. The -20 and +20 have to change together to keep that sum.
                panel.SetPosition(secondLeft - 20, secondWidth + 20, listHeight)
                items(94) = panel.AddListOption("R_null", 5, 3361, 2332, 0, 0, 0)
                items(95) = panel.AddListOption("Accrual", 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption("Follow_up", 5, 3361, 2332, 0, 0, 0)


                panel.RestoreCursor()
                ' With the values above this is SetPosition(430, 70, 60), the third list column.
                panel.SetPosition(thirdLeft, thirdWidth, listHeight)
                items(97) = panel.AddListOption("True_loss_Rate", 5, 3361, 2332, 0, 0, 0)
                items(98) = panel.AddListOption("Rate_Ratio", 5, 3361, 2332, 0, 0, 0)
                items(99) = panel.AddListOption("R_alt", 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)
                items(130) = panel.AddHeading("Power list")

                ' Both RestoreCursor calls in the option block come after this save with no other
                ' SaveCursor between them, the same shape as the list block.
                panel.SaveCursor()

                ' The first option column is 62 wide and 130 high, from firstWidth and
                ' optionHeight.
                panel.SetSize(firstWidth, optionHeight)
                items(150) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "drop", "", 1401, 2774)
                items(158) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Power", "Rater1", 397, 2774)
                items(157) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Alpha", "Rater2", 395, 2774)
                items(155) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "compact level", "compact level", 2225, 2774)

                items(166) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Number_of_groups", "alpha line mod xt marker", 1848, 2774)
                items(153) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "without marginal", "without marginal", 2216, 2774)
                items(149) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "nogrid", "nogrid", 2370, 2774)

                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(secondLeft, secondWidth, optionHeight)
                items(154) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "color line", "", 2217, 2774)
                items(156) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "R_alt", "alpha line mod xt marker", 2218, 2774)

                items(165) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "True_loss_Rate", "largest", 2224, 2774)
                items(159) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "m marginal", "m marginal", 2219, 2774)
                items(160) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Right_Right", "Right_Right", 2220, 2774)
                items(162) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Number_of_groups", "Number_of_groups", 2221, 2774)
                items(148) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "minimal", "minimal", 2371, 2774)

                panel.RestoreCursor()
                ' The third option column is SetPosition(430, 70, 130): the same left and width as
                ' the third list column, with the option height.
                panel.SetPosition(thirdLeft, thirdWidth, optionHeight)
                items(163) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "label xt value", "", 2222, 2774)
                items(151) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "box marginal", "box marginal", 2215, 2774)
                items(152) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "angle45", "angle45", 2214, 2774)
                items(164) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "False_loss_Rate", "Number_of_Rater", 2223, 2774)


                ' These two options come before PopState and after the third column's SetPosition,
                ' with no other positioning call between them.
                items(167) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "supp label phrase", "supp label phrase", 1414, 2774)
                items(168) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "supp NameofTrtGRS", "supp NameofTrtGRS", 1415, 2774)
                ' This PopState closes the PushState taken before the second option column. It is
                ' the last call in the case, so no control is added after it.
                panel.PopState(True)

            ' Screen 367 takes cluster-size, icc and variability fields in place of the survival
            ' block, and uses a single column for its lists and options.
            Case 367

                title = "CI for  simil Corr between  two reliable measures"
                itemCount = 200
                ' Slots 0 to 200. items(200) is again the highest slot written, by
                ' AddExtraCheckBox.
                ReDim items(itemCount)

                ' Declared inside this Case, so these names are visible only in this branch.
                ' Screen 368 uses its own pairs-prefixed set.
                Dim clusterPanelHeight As Integer, clusterText As String, taylorLine As String, vectorLine As String

                ' clusterPanelHeight is read only by AddPanel here. On screen 363 the height also
                ' reaches a list control.
                clusterPanelHeight = 290
                panel.AddPanel(160, clusterPanelHeight, 0, True)
                vectorLine = "vectorize geo  - 3"
                taylorLine = "taylor simil  -"
                ' taylorLine comes first in the text even though vectorLine is assigned first. Two
                ' lines give one separator.
                clusterText = taylorLine & StringTable.GetResourceString(39637) & vectorLine

                items(1) = panel.BuildSummary(1, 2369, panel.FormatList(clusterText, ""), 150)
                items(40) = panel.AddLabel("Example 1 unb  R_null, R_alt ", 360, -3, 0, 1)
                items(41) = panel.AddLabel("Example 2 unb b2f", 360, 17, 0, 1)
                items(42) = panel.AddLabel("Example 3 unb  R_null, kappa1 ", 470, -3, 0, 1)

                items(120) = panel.AddHeading("Scatter_Diagramm")

                ' The scatter list passes ids 1224 and 3629 and a last argument of 110, the same
                ' as on screen 368.
                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Scatter_Diagramm", 0, 1224, 3629, "", 110)
                items(122) = panel.AddHeading("Rater1")
                items(121) = panel.AddHeading("Rater2")
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, "Power", "1 - beta", 1286, 2747)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, "Alpha", "Alpha", 311, 1029)
                items(123) = panel.AddHeading("Sample size")
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.CountFrom4To1000, "", "total Number of  pairs", 1794, 3630)

                items(125) = panel.AddHeading("Cluster size ")
                items(19) = panel.AddSubHeading("Icc under Null-Hyp.")
                ' GT0 fields with ids 3622 and 3623. Screen 368 gives R_null id 3628 and makes
                ' R_alt a Prop01 field.
                items(20) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, "R_null", "Under Null ", 346, 3622)
                items(21) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, "R_alt", "Under Alternative", 346, 3623)
                items(110) = panel.AddSubHeading("nogrid")
                ' Ratio_icc uses Prop_GE0_LT1 with id 3624, the same as on screen 368.
                items(30) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop_GE0_LT1, "Ratio_icc", "Similarity in icc between rater", 346, 3624)
                items(111) = panel.AddSubHeading("Variability in cluster size ")
                ' Both cluster-size fields are GT0 with id 938, in slots 31 and 32.
                items(31) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, "Average_cluster_size", "", 938, 3625)
                items(32) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, "Variability_csize", "Variability_csize", 938, 3626)

                panel.AddPanel(90, 60)
                items(126) = panel.AddHeading("Rater correlation")
                items(11) = panel.AddCheckBox("dlg_Consistancy Measures Between_a_Rater_Three", 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddLinkedCheckBox()

                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(98) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(127) = panel.AddLastCheckBox()

                panel.SaveCursor()
                panel.SetSize(86, 60)

                items(131) = panel.AddListItem("Power", 4, 3361, 2331, 0, 0, 0)
                items(132) = panel.AddListItem("Alpha", 4, 3361, 2331, 0, 0, 0)
                items(133) = panel.AddListItem("Similarity_icc", 4, 3361, 2331, 0, 0, 0)
                items(134) = panel.AddListItem("Ratio_icc", 4, 3361, 2331, 0, 0, 0)
                items(135) = panel.AddListItem("Ratio_icc", 4, 3361, 2331, 0, 0, 0)
                items(136) = panel.AddListItem("Average_cluster_size", 4, 3361, 2331, 0, 0, 0)
                items(137) = panel.AddListItem("Variability_csize", 4, 3361, 2331, 0, 0, 0)

                items(129) = panel.AddHeading("Descriptive List")

                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, "prg_Power_Caculator_CSI_Assessment_Value", "prg_Power_Caculator_CSI_Assessment_Value", 510, 0, 80)
                ' AddSmallButtons receives 2513, items, panel and 150, with no section kind and no
                ' writer.
                PanelBuilder.AddSmallButtons(2513, items, panel, 150)

                panel.AddPanel(110, 160, 0)

                Dim clusterOptionHeight As Integer, clusterListHeight As Integer, clusterWidth As Integer

                clusterListHeight = 60
                clusterOptionHeight = 130
                clusterWidth = 77

                ' Unlike screen 363, there is no saved cursor and no SetPosition here. Lists and
                ' options are added in one run and share clusterWidth 77, with heights 60 and then
                ' 130.
                items(18) = panel.AddFrame()

                panel.SetSize(clusterWidth, clusterListHeight)
                items(90) = panel.AddListOption("Power", 5, 3361, 2332, 0, 0, 0)
                items(91) = panel.AddListOption("Alpha", 5, 3361, 2332, 0, 0, 0)
                items(92) = panel.AddListOption("Similarity_icc", 5, 3361, 2332, 0, 0, 0)
                items(93) = panel.AddListOption("Ratio_icc", 5, 3361, 2332, 0, 0, 0)
                items(94) = panel.AddListOption("Ratio_icc", 5, 3361, 2332, 0, 0, 0)

                items(95) = panel.AddListOption("Average_cluster_size", 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption("Variability_csize", 5, 3361, 2332, 0, 0, 0)

                items(130) = panel.AddHeading("Power list")
                panel.SetSize(clusterWidth, clusterOptionHeight)
                ' The drop option uses id 2521 here. The options on this screen run in slot order
                ' 150 to 158, unlike screen 363.
                items(150) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "drop", "", 2521, 2774)
                items(151) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Power", "Rater1", 397, 2774)
                items(152) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Alpha", "Rater2", 395, 2774)
                items(153) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "compact level", "compact level", 2225, 2774)

                ' Ids 2514, 2515, 2517 and 2518 appear only on this screen, while 2516 is shared
                ' with screen 368's Ratio_icc option. The case has no PushState, so it ends
                ' without a PopState.
                items(154) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "alpha line mod xt marker", "alpha line mod xt marker", 2514, 2774)
                items(155) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "without marginal", "without marginal", 2515, 2774)
                items(156) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Ratio_icc", "nogrid", 2516, 2774)

                items(157) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Average_cluster_size", "", 2517, 2774)
                items(158) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Variability_csize", "color  xt line", 2518, 2774)


            ' Differs from screen 367 in these ways: first AddPanel argument 235 instead of 160,
            ' and an R_alt field under Sample size with its own id 3627. It drops the
            ' variability-in-cluster-size block and has five list items starting with
            ' Number_of_groups, passed 5 rather than 4. It also uses button id 2523 and option id
            ' 1401 for "drop".
            Case 368
                title = "CI for  simil Corr between  two reliable measures"
                itemCount = 200
                ReDim items(itemCount)

                Dim pairsPanelHeight As Integer, pairsText As String, pairsTaylorLine As String, pairsVectorLine As String

                ' pairsPanelHeight, like clusterPanelHeight on screen 367, is read only by
                ' AddPanel.
                pairsPanelHeight = 290
                panel.AddPanel(235, pairsPanelHeight, 0, True)
                pairsVectorLine = "vectorize geo  - 3"
                pairsTaylorLine = "taylor simil  -"
                pairsText = pairsTaylorLine & StringTable.GetResourceString(39637) & pairsVectorLine

                items(1) = panel.BuildSummary(1, 2369, panel.FormatList(pairsText, ""), 150)

                items(40) = panel.AddLabel("Example 1 unb  R_null, R_alt ", 360, -3, 0, 1)
                items(41) = panel.AddLabel("Example 2 unb b2f", 360, 17, 0, 1)
                items(42) = panel.AddLabel("Example 3 unb  R_null, kappa1 ", 470, -3, 0, 1)

                items(120) = panel.AddHeading("Scatter_Diagramm")

                items(7) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, "Scatter_Diagramm", 0, 1224, 3629, "", 110)
                items(122) = panel.AddHeading("Rater1")
                items(121) = panel.AddHeading("Rater2")
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, "Power", "1 - beta", 1286, 2747)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, "Alpha", "Alpha", 311, 1029)
                items(123) = panel.AddHeading("Sample size")
                ' This is the same CountFrom4To1000 field with the same ids as on screen 367, but
                ' with a different caption.
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.CountFrom4To1000, "", "NO_Pairs 1000s", 1794, 3630)
                items(21) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop01, "R_alt", "", 346, 3627)

                items(125) = panel.AddHeading("Cluster size ")
                items(20) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, "R_null", "Under Null ", 346, 3628)
                ' The case goes from Ratio_icc straight to the check-box panel, so slots 19, 31,
                ' 32, 110 and 111 stay Nothing on this screen.
                items(30) = panel.AddRangeField(Pass2023.Enums._RangeType.Prop_GE0_LT1, "Ratio_icc", "Similarity in iccc between rater", 346, 3624)

                panel.AddPanel(90, 60)
                items(126) = panel.AddHeading("Rater correlation")
                items(11) = panel.AddCheckBox("dlg_Consistancy Measures Between_a_Rater_Three", 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddLinkedCheckBox()
                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                items(161) = panel.AddFirstCheckBox()
                items(98) = panel.AddThirdCheckBox()
                items(200) = panel.AddExtraCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(127) = panel.AddLastCheckBox()

                panel.SaveCursor()
                panel.SetSize(86, 60)

                ' Slot 133 holds Number_of_groups here but Similarity_icc on screen 367, so the
                ' same slot carries a different name on the two screens.
                items(131) = panel.AddListItem("Power", 5, 3361, 2331, 0, 0, 0)
                items(132) = panel.AddListItem("Alpha", 5, 3361, 2331, 0, 0, 0)
                items(133) = panel.AddListItem("Number_of_groups", 5, 3361, 2331, 0, 0, 0)
                items(134) = panel.AddListItem("Similarity_icc", 5, 3361, 2331, 0, 0, 0)
                items(135) = panel.AddListItem("Ratio_icc", 5, 3361, 2331, 0, 0, 0)

                items(129) = panel.AddHeading("Descriptive List")

                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, "prg_Power_Caculator_CSI_Assessment_Value", "prg_Power_Caculator_CSI_Assessment_Value", 510, 0, 80)
                PanelBuilder.AddSmallButtons(2523, items, panel, 150)

                panel.AddPanel(110, 160, 0)

                Dim pairsListHeight As Integer, pairsOptionHeight As Integer, pairsWidth As Integer

                pairsListHeight = 60
                pairsOptionHeight = 130
                pairsWidth = 77

                items(18) = panel.AddFrame()

                panel.SetSize(pairsWidth, pairsListHeight)
                ' Five list options that match the five list items by name and order.
                items(90) = panel.AddListOption("Power", 5, 3361, 2332, 0, 0, 0)
                items(91) = panel.AddListOption("Alpha", 5, 3361, 2332, 0, 0, 0)
                items(92) = panel.AddListOption("Number_of_groups", 5, 3361, 2332, 0, 0, 0)
                items(93) = panel.AddListOption("Similarity_icc", 5, 3361, 2332, 0, 0, 0)
                items(94) = panel.AddListOption("Ratio_icc", 5, 3361, 2332, 0, 0, 0)

                items(130) = panel.AddHeading("Power list")
                panel.SetSize(pairsWidth, pairsOptionHeight)
                ' Options fill slots 150 to 156 in order. Slots 157 and 158, which screen 367
                ' fills, stay Nothing here.
                items(150) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "drop", "", 1401, 2774)
                items(151) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Power", "Rater1", 397, 2774)
                items(152) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Alpha", "Rater2", 395, 2774)
                items(153) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "compact level", "compact level", 2225, 2774)

                items(154) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Number_of_groups", "color line", 2520, 2774)
                items(155) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Similarity_icc", "-", 2519, 2774)


                ' The last option reuses id 2516 with the same name and caption as on screen 367.
                ' The Select then ends with no PopState or RestoreCursor on this screen.
                items(156) = panel.AddOption(Pass2023.Enums._ButtonType.ComboBox2, "Ratio_icc", "nogrid", 2516, 2774)

        End Select
    End Sub
End Module
