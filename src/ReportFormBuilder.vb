''' <summary>
''' Lays out a parameter form for one of three procedure ids (41, 671 and 40). It calls a
''' PanelBuilder.PanelContext to create panels, headers, range inputs, combos, check boxes and
''' lists, and stores each returned string in a numbered slot of the caller's fields array. Through
''' its ByRef arguments the caller gets a title looked up in StringTable, the array's upper bound
''' and a freshly resized array; any other id leaves all three untouched. Slot numbers are sparse
''' and fixed per case, and several lists in case 671 carry other controls' slot numbers as text, so
''' the numbering and the bound must agree. EndUpdate/BeginUpdate pairs around particular controls,
''' and the ParseFieldValues and AddSmallButtons calls made part-way through, make the order of
''' calls significant.
''' </summary>
Friend Module ReportFormBuilder
    ''' <summary>
    ''' Every parameter is ByRef, but only title, upperBound and fields are written. procedureId is
    ''' only copied, and panel is used through its methods. Because fields is re-dimensioned without
    ''' Preserve, the array the caller passed in is replaced, and any slot not assigned in the
    ''' chosen case holds Nothing.
    ''' </summary>
    Public Sub BuildFormLayout(ByRef procedureId As Integer, ByRef title As String, ByRef upperBound As Integer, ByRef fields() As String, ByRef panel As PanelBuilder.PanelContext)
        Dim sectionWriter As PanelBuilder.PassSectionWriter
        Dim plotBase As Integer
        Dim pairBase As Integer
        Dim withinBase As Integer
        Dim items As String
        Dim groupCount As Integer
        Dim rankBase As Integer
        Dim mainCol As Integer
        Dim angleCol As Integer
        Dim propCol As Integer
        Dim rankStart As Integer
        Dim rankCol As Integer
        Dim sensCol As Integer
        Dim rankRow As Integer
        Dim plotFirst As Integer
        Dim plotStart As Integer
        Dim plotCol As Integer
        Dim plotLabelCol As Integer
        Dim plotRow As Integer
        Dim pairFirst As Integer
        Dim withinFirst As Integer
        Dim withinSecond As Integer
        Dim pairStart As Integer
        Dim pairCol As Integer
        Dim pairLabelCol As Integer
        Dim pairRow As Integer
        Dim withinStart As Integer
        Dim withinCol As Integer
        Dim withinLabelCol As Integer
        Dim withinRow As Integer
        Dim groupSectionWriter As PanelBuilder.PassSectionWriter
        ' The Select works on this local copy. An id other than 41, 671 or 40 matches no Case, so
        ' no panel call is made and title, upperBound and fields keep whatever the caller passed.
        Dim procedureCase As Integer = procedureId

        Select Case procedureCase

            Case 41

                title = StringTable.GetResourceString(878039)
                ' 311 is the highest slot this case assigns (the footnote option further down), so
                ' the array spans indexes 0 through 311. Slot 0 and every number not assigned
                ' below stay Nothing.
                upperBound = 311

                ' ReDim must run before the first slot assignment, since it creates a new
                ' 312-element array. A bound below 311 would make the highest assignments throw
                ' IndexOutOfRangeException.
                ReDim fields(upperBound)

                panel.AddPanel(152, 273, True)

                ' The summary's item text goes through FormatList with an empty second argument,
                ' the same step every list in this method takes before it reaches a control.
                fields(1) = panel.BuildSummary(1, 1308, panel.FormatList(StringTable.GetResourceString(892325), ""), 150)
                fields(309) = panel.AddSectionHeader(StringTable.GetResourceString(177716))

                ' Slots are filled in layout order, not numeric order: slot 10 is set before 38
                ' and 292, so a slot's number says nothing about its position on the form.
                fields(10) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 1309, 3014, "", 180)
                fields(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))

                fields(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))

                ' The Power and Alpha ranges are created with exactly the same resources and
                ' numbers (1286/2747 and 311/1029) in case 40.
                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744),
                                                     311, 1029)

                fields(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))

                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(892374), 351, 1027)
                fields(294) = panel.AddSectionHeader(StringTable.GetResourceString(892401))

                fields(308) = panel.AddSubHeader(StringTable.GetResourceString(165274))
                ' This tool button is built with two extra numbers, while the InputSpreadsheet
                ' button below is built from the enum value alone.
                fields(41) = panel.BuildToolButton(Pass2023.Enums._ToolButton.Kappa, 604, 3445)
                fields(9) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_Kappa_NE0, StringTable.GetResourceString(892444), StringTable.GetResourceString(892473), 1310, 3011)
                fields(144) = panel.AddRangeInput(Pass2023.Enums._RangeType.Corr_Kappa, StringTable.GetResourceString(892480), StringTable.GetResourceString(879719), 1311, 3012)

                fields(310) = panel.AddSubHeader(StringTable.GetResourceString(892509))
                fields(128) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet)

                fields(4) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(892562), 0, 2048, 3013, StringTable.GetResourceString(892591), 210)

                ' Both combos share caption resource 892612; they differ in control type,
                ' default-text resource and the two trailing numbers.
                fields(6) = panel.AddComboInput(Pass2023.Enums._ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(892612), StringTable.GetResourceString(892645), 2050, 3436)
                fields(3) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892612), StringTable.GetResourceString(892664), 2051, 3437)


                panel.AddPanel(90, 60)

                fields(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The number passed here, 46, is the same as the slot that AddZeroOptionRow fills
                ' just below.
                fields(28) = panel.AddNumberedCheckBox(46)

                ' EndUpdate and BeginUpdate bracket the single AddZeroOptionRow call. In every
                ' case of this method each EndUpdate is matched by a later BeginUpdate, so keep
                ' them paired when moving controls in or out of a bracket.
                panel.EndUpdate()

                fields(46) = panel.AddZeroOptionRow()

                panel.BeginUpdate()

                ' ParseFieldValues receives the array while only the slots assigned above hold
                ' values. Slots 161, 90, 311, 47, 300 and everything below are still Nothing at
                ' this point, so moving a control across this call changes what the helper
                ' receives.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, fields, panel)


                ' The no-argument check boxes are created in the order first, third, footnote
                ' option, second, footnote check box. Case 40 uses the same order but stores the
                ' footnote option in slot 305.
                fields(161) = panel.AddFirstCheckBox()


                fields(90) = panel.AddThirdCheckBox()
                fields(311) = panel.AddFootnoteOption()

                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFootnoteCheckBox()

                ' The three list items differ only in caption resource. Each passes 5, 3361 and
                ' 2331 followed by three zeros.
                fields(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                fields(22) = panel.AddListItem(StringTable.GetResourceString(892687), 5, 3361, 2331, 0, 0, 0)
                fields(118) = panel.AddListItem(StringTable.GetResourceString(892712), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))

                fields(13) = panel.BuildTextControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)

                ' Five caption ids are set on a local writer that is handed to AddSmallButtons.
                ' The first, third and fourth share one value and the second and fifth another;
                ' case 40 follows the same pattern with 1619 and 1302.
                sectionWriter.CaptionId01 = 1618
                sectionWriter.CaptionId02 = 1303
                sectionWriter.CaptionId03 = 1618
                sectionWriter.CaptionId04 = 1618
                sectionWriter.CaptionId05 = 1303

                ' The last argument, 150, is repeated as the second argument of the AddPanel call
                ' that follows; case 40 does the same with 160.
                PanelBuilder.AddSmallButtons(0, sectionWriter, fields, panel, 150)

                panel.AddPanel(170, 150)


                fields(18) = panel.AddCriticalValueRow()


                panel.SetSize(90, 60)

                ' Same arguments as the list items above except 2332 in place of 2331, built with
                ' AddListOption.
                fields(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                fields(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                ' The cursor is saved before SetSize(145, 140) and the block of combos that closes
                ' this case; case 40 uses 170 instead of 145.
                panel.SaveCursor()
                panel.SetSize(145, 140)

                ' These seven combos all pass 1132 last. Each pairs a caption already used by an
                ' earlier input (841731 with Alpha, 841709 with Power, 202540 with the count
                ' range) with a second resource. They occupy slots 150 to 157 and leave 154
                ' unused.
                fields(150) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(892725), 44, 1132)
                fields(152) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1306, 1132)
                fields(153) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                fields(157) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                fields(155) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892480), StringTable.GetResourceString(892738), 1304, 1132)
                fields(156) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892444), StringTable.GetResourceString(892743), 1305, 1132)
                fields(151) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(892748), StringTable.GetResourceString(86682), 1307, 1132)

            ' Case 671 builds repeated per-group rows whose slots are computed from four base
            ' values rather than written out.
            Case 671

                title = StringTable.GetResourceString(892791)

                ' 350 = withinBase + 2 * 25 = 300 + 50, the last slot written by the within-group
                ' row loop. Every fixed slot in this case is below 100, so none collides with the
                ' computed rows, which start at 101.
                upperBound = 350

                ReDim fields(upperBound)

                ' An extra -3 comes before the flag. The second panel further down is opened with
                ' exactly these four arguments.
                panel.AddPanel(195, 130, -3, True)


                fields(56) = panel.AddSectionHeader(StringTable.GetResourceString(892918))

                items = panel.FormatList(StringTable.GetResourceString(892965), "")
                fields(21) = panel.AddListControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(893337), 0, 1313, 3023, items, 380)

                fields(39) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371)
                fields(57) = panel.AddSubHeader(StringTable.GetResourceString(893386))
                fields(38) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(893427), StringTable.GetResourceString(315927), 3348, 2372)

                fields(41) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(893478), 0, 3349, 2373, StringTable.GetResourceString(893529))

                panel.EndUpdate()

                ' Like most AddComboDetail calls here, this one sits between EndUpdate and
                ' BeginUpdate. Every AddComboDetail call in the method ends with the same "", 0,
                ' 0, 0 arguments.
                fields(40) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(893548),
                                                   StringTable.GetResourceString(893625), 3350, 2408, 150, 190, 0, "", 0, 0, 0)

                panel.BeginUpdate()
                fields(37) = panel.AddCheckBox(StringTable.GetResourceString(893636), 0, 2374)

                fields(27) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(893934), StringTable.GetResourceString(893955), 1318, 3026)
                fields(23) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(893964), StringTable.GetResourceString(894017), 1314, 3027)
                fields(26) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894024), StringTable.GetResourceString(2678), 1317, 3028)
                fields(24) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894059), StringTable.GetResourceString(2675), 1315, 3029)
                fields(25) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894076), StringTable.GetResourceString(21503), 1316, 3030)

                fields(44) = panel.AddSubHeader(StringTable.GetResourceString(176101))
                fields(22) = panel.AddCheckBox(StringTable.GetResourceString(894093), 0, 3024)

                fields(28) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894373), StringTable.GetResourceString(2722), 1323, 3025)

                fields(53) = panel.AddSectionHeader(StringTable.GetResourceString(301357))

                items = StringTable.GetResourceString(894426)

                ' groupCount sets the row count of all four computed blocks. With 25 groups, rank
                ' slots run 101..175 (three per group), plotBase = 100 + 75 = 175, and plot slots
                ' run 176..250. pairBase = 175 + 75 = 250 gives pair slots 251..300 (two per
                ' group), and withinBase = 250 + 50 = 300 gives within slots 301..350. Each block
                ' starts at its base plus one, so the blocks touch without overlapping.
                groupCount = 25
                rankBase = 100
                plotBase = rankBase + groupCount * 3
                pairBase = plotBase + groupCount * 3
                ' Changing groupCount or rankBase shifts every later base. upperBound must move
                ' with them, or the within-row loop writes past the end of the array.
                withinBase = pairBase + groupCount * 2

                ' The list text names slots, not captions. For group 1 this loop appends 103 and
                ' 178 (third rank slot, third plot slot), each followed by the resource 71756
                ' string; for group 25 it appends 175 and 250.
                For mainCol = 1 To groupCount
                    items = items & CStr(rankBase + 3 * (mainCol - 1) + 3) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (mainCol - 1) + 3) & StringTable.GetResourceString(71756)
                Next
                items &= StringTable.GetResourceString(894523)

                ' Same walk, but pairing the second rank slot with the third plot slot: 102 and
                ' 178 for group 1.
                For angleCol = 1 To groupCount
                    items = items & CStr(rankBase + 3 * (angleCol - 1) + 2) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (angleCol - 1) + 3) & StringTable.GetResourceString(71756)
                Next
                items &= StringTable.GetResourceString(894598)

                ' Third walk, pairing the third rank slot with the second plot slot: 103 and 177
                ' for group 1.
                For propCol = 1 To groupCount
                    items = items & CStr(rankBase + 3 * (propCol - 1) + 3) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (propCol - 1) + 2) & StringTable.GetResourceString(71756)
                Next

                ' The text built by all three walks and their separating resources goes through
                ' FormatList once, and only then is given to the list control.
                items = panel.FormatList(items, "")

                fields(70) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(894655), 0, 3351, 2375, items, 330)

                ' Slots 71 and 85 are built with the same type, default resource 2701 and numbers
                ' 3352/2376. They differ in caption and in that slot 85 is created inside an
                ' EndUpdate/BeginUpdate bracket.
                fields(71) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894702), StringTable.GetResourceString(2701), 3352, 2376)


                panel.EndUpdate()
                fields(85) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(894755), StringTable.GetResourceString(2701), 3352, 2376)

                fields(52) = panel.AddLabel(StringTable.GetResourceString(894702))
                ' The second and fourth labels take an extra position, BaseTop plus OffsetBase,
                ' read from the panel at the moment of each call.
                fields(68) = panel.AddLabel(StringTable.GetResourceString(894810), panel.BaseTop + panel.OffsetBase)
                fields(65) = panel.AddLabel(StringTable.GetResourceString(894702))
                fields(69) = panel.AddLabel(StringTable.GetResourceString(894933), panel.BaseTop + panel.OffsetBase)

                panel.BeginUpdate()
                fields(66) = panel.AddTitleLabel(StringTable.GetResourceString(895073))
                fields(67) = panel.AddTitleLabel(StringTable.GetResourceString(895293))

                fields(54) = panel.AddSectionHeader(StringTable.GetResourceString(895398))

                ' items is cleared because the previous list has already been handed to its
                ' control.
                items = ""
                ' Triangular walk: pass rankStart lists all three slots of groups rankStart..25,
                ' then appends resource 39637. The first pass lists groups 3 to 25 (69 slots) and
                ' the last lists only group 25 (173, 174, 175), giving 23 passes and 276 group
                ' entries in all.
                For rankStart = 3 To groupCount
                    For rankCol = rankStart To groupCount
                        items = items & CStr(rankBase + 3 * (rankCol - 1) + 1) & StringTable.GetResourceString(71756)
                        items = items & CStr(rankBase + 3 * (rankCol - 1) + 2) & StringTable.GetResourceString(71756)
                        items = items & CStr(rankBase + 3 * (rankCol - 1) + 3) & StringTable.GetResourceString(71756)
                    Next
                    items &= StringTable.GetResourceString(39637)
                Next

                ' A literal 0 ends the text after the final 39637 string. No control in this case
                ' is stored in slot 0.
                items &= CStr(0)

                items = panel.FormatList(items, "")


                fields(1) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(895431), 0, 3353, 2377, items, 60, 0, 195)

                ' Slots 8 and 9 are built with the same caption 895486, numbers 3354/2378 and 200,
                ' and differ only in default resource. Slots 10 and 11 reuse that caption and pair
                ' of numbers through AddComboDetail.
                fields(8) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895486),
                                                          StringTable.GetResourceString(895515), 3354, 2378, 200)


                fields(50) = panel.AddSubHeader(StringTable.GetResourceString(895534))
                fields(51) = panel.AddSubHeader(StringTable.GetResourceString(895623))

                items = StringTable.GetResourceString(895716)

                ' Lists the second and third slot of every rank group, from 102 and 103 for group
                ' 1 to 174 and 175 for group 25, between the 895716 and 895729 strings.
                For sensCol = 1 To groupCount
                    items = items & CStr(rankBase + 3 * (sensCol - 1) + 2) & StringTable.GetResourceString(71756)
                    items = items & CStr(rankBase + 3 * (sensCol - 1) + 3) & StringTable.GetResourceString(71756)
                Next

                items &= StringTable.GetResourceString(895729)

                items = panel.FormatList(items, "")

                ' The check box takes the formatted list as its extra argument, so the list must
                ' be fully built before this call.
                fields(19) = panel.AddCheckBox(StringTable.GetResourceString(895740), 1, 2379, items)

                panel.EndUpdate()


                fields(20) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895839), StringTable.GetResourceString(2696), 1319, 2380, 100, 400, 130, "", 0, 0, 0)
                panel.BeginUpdate()
                fields(42) = panel.BuildVertSpacer(-3)

                fields(90) = panel.AddTitleLabel(StringTable.GetResourceString(895876))


                ' The column headings at 100 and 320 are inside an EndUpdate/BeginUpdate bracket;
                ' the section title label above them is not.
                panel.EndUpdate()
                fields(91) = panel.AddTitleLabel(StringTable.GetResourceString(55186), 100)
                fields(92) = panel.AddTitleLabel(StringTable.GetResourceString(846370), 320)
                fields(93) = panel.AddTitleLabel(StringTable.GetResourceString(895889), 320)
                panel.BeginUpdate()

                ' SetSize(58, 200) is called before each of the four row loops in this case.
                panel.SetSize(58, 200)

                ' Each pass writes rankBase + 3 * (row - 1) + 1 through + 3, so row 1 fills
                ' 101..103 and row 25 fills 173..175. The caption is resource 895914, the row
                ' number, resource 895953 and the row number again. The default text is Chr(64 +
                ' row): "A" for row 1 through "Y" for row 25.
                For rankRow = 1 To groupCount
                    fields(rankBase + 3 * (rankRow - 1) + 1) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895914) & CStr(rankRow) & StringTable.GetResourceString(895953) & CStr(rankRow), CStr(Chr(64 + rankRow)), 1320, 2381)

                    ' Each row's two detail combos are created inside the bracket, and BeginUpdate
                    ' is restored before the next row's input combo.
                    panel.EndUpdate()

                    ' The second and third slots of a row differ in caption suffix (895974 or
                    ' 896017), default resource (21503 or 2696) and numbers (3355/2382 or
                    ' 1319/2383).
                    fields(rankBase + 3 * (rankRow - 1) + 2) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895914) & CStr(rankRow) & StringTable.GetResourceString(895974),
                                                           StringTable.GetResourceString(21503), 3355, 2382, 100, 322, 1, "", 0, 0, 0)

                    fields(rankBase + 3 * (rankRow - 1) + 3) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895914) & CStr(rankRow) & StringTable.GetResourceString(896017),
                                                            StringTable.GetResourceString(2696), 1319, 2383, 100, 322, 1, "", 0, 0, 0)
                    panel.BeginUpdate()

                Next

                ' Second panel, with the same arguments as the first; the plot and pair sections
                ' follow it.
                panel.AddPanel(195, 130, -3, True)

                fields(55) = panel.AddSectionHeader(StringTable.GetResourceString(896050))

                items = StringTable.GetResourceString(896083)


                ' A loop that runs once, with plotFirst = 1, appending 176, 177 and 178, the three
                ' slots of the first plot group.
                For plotFirst = 1 To 1
                    items = items & CStr(plotBase + 3 * (plotFirst - 1) + 1) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (plotFirst - 1) + 2) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (plotFirst - 1) + 3) & StringTable.GetResourceString(71756)
                Next

                ' Triangular walk like the rank list but starting at group 2. Pass 2 lists groups
                ' 2..25 and the last pass only group 25 (248, 249, 250). Resource 896136 follows
                ' the first pass and 896149 every later one.
                For plotStart = 2 To groupCount
                    For plotCol = plotStart To groupCount
                        items = items & CStr(plotBase + 3 * (plotCol - 1) + 1) & StringTable.GetResourceString(71756)
                        items = items & CStr(plotBase + 3 * (plotCol - 1) + 2) & StringTable.GetResourceString(71756)
                        items = items & CStr(plotBase + 3 * (plotCol - 1) + 3) & StringTable.GetResourceString(71756)
                    Next
                    If plotStart = 2 Then
                        items &= StringTable.GetResourceString(896136)
                    Else
                        items &= StringTable.GetResourceString(896149)
                    End If
                Next

                items &= StringTable.GetResourceString(896168)

                items = panel.FormatList(items, "")

                fields(2) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(896185), 0, 3357, 2384, items, 135, 0, 195)

                fields(9) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895486),
                                                        StringTable.GetResourceString(229581), 3354, 2378, 200)

                fields(48) = panel.AddSubHeader(StringTable.GetResourceString(896240))
                fields(49) = panel.AddSubHeader(StringTable.GetResourceString(896331))

                items = StringTable.GetResourceString(896426)

                ' Second and third slot of each plot group: 177 and 178 for group 1 through 249
                ' and 250 for group 25.
                For plotLabelCol = 1 To groupCount
                    items = items & CStr(plotBase + 3 * (plotLabelCol - 1) + 2) & StringTable.GetResourceString(71756)
                    items = items & CStr(plotBase + 3 * (plotLabelCol - 1) + 3) & StringTable.GetResourceString(71756)
                Next

                items &= StringTable.GetResourceString(896439)

                items = panel.FormatList(items, "")

                fields(17) = panel.AddCheckBox(StringTable.GetResourceString(896450), 1, 2385, items)

                panel.EndUpdate()


                fields(18) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(896549), StringTable.GetResourceString(2701), 1319, 2386, 100, 390, 135, "", 0, 0, 0)
                panel.BeginUpdate()
                fields(72) = panel.BuildVertSpacer(-3)

                fields(94) = panel.AddTitleLabel(StringTable.GetResourceString(29164))


                panel.EndUpdate()
                fields(95) = panel.AddTitleLabel(StringTable.GetResourceString(55186), 100)
                fields(96) = panel.AddTitleLabel(StringTable.GetResourceString(846370), 320)
                fields(97) = panel.AddTitleLabel(StringTable.GetResourceString(895889), 320)
                panel.BeginUpdate()

                panel.SetSize(58, 200)


                ' Plot rows fill 176..250 in threes. Unlike the rank rows, the input combo's
                ' default text is resource 896629 followed by the row number, not a letter.
                For plotRow = 1 To groupCount
                    fields(plotBase + 3 * (plotRow - 1) + 1) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(896588) & CStr(plotRow) & StringTable.GetResourceString(895953) & CStr(plotRow), StringTable.GetResourceString(896629) & CStr(plotRow), 3356, 2387)

                    panel.EndUpdate()
                    fields(plotBase + 3 * (plotRow - 1) + 2) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(896588) & CStr(plotRow) & StringTable.GetResourceString(895974),
                                                                  StringTable.GetResourceString(21503), 3355, 2388, 100, 322, 1, "", 0, 0, 0)
                    fields(plotBase + 3 * (plotRow - 1) + 3) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(896588) & CStr(plotRow) & StringTable.GetResourceString(896017),
                                                                  StringTable.GetResourceString(2701), 1319, 2389, 100, 322, 1, "", 0, 0, 0)
                    panel.BeginUpdate()

                Next

                fields(82) = panel.BuildVertSpacer(10)

                fields(64) = panel.AddSectionHeader(StringTable.GetResourceString(896644))

                items = StringTable.GetResourceString(896711)

                ' Two-element walks: pairFirst 1 and 2 add 251..254, the first two pair groups,
                ' and the within loop adds 301..304. The within slots 301..304 are appended again
                ' after the resource 896798 string.
                For pairFirst = 1 To 2
                    items = items & CStr(pairBase + 2 * (pairFirst - 1) + 1) & StringTable.GetResourceString(71756)
                    items = items & CStr(pairBase + 2 * (pairFirst - 1) + 2) & StringTable.GetResourceString(71756)
                Next

                For withinFirst = 1 To 2
                    items = items & CStr(withinBase + 2 * (withinFirst - 1) + 1) & StringTable.GetResourceString(71756)
                    items = items & CStr(withinBase + 2 * (withinFirst - 1) + 2) & StringTable.GetResourceString(71756)
                Next

                items &= StringTable.GetResourceString(896798)

                For withinSecond = 1 To 2
                    items = items & CStr(withinBase + 2 * (withinSecond - 1) + 1) & StringTable.GetResourceString(71756)
                    items = items & CStr(withinBase + 2 * (withinSecond - 1) + 2) & StringTable.GetResourceString(71756)
                Next

                items &= StringTable.GetResourceString(312094)

                items = panel.FormatList(items, "")


                fields(3) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(896841), 0, 1315, 2390, items, 60, 0, 195)

                fields(73) = panel.AddSubHeader(StringTable.GetResourceString(896900))
                items = ""

                ' Triangular walk over pair groups from 3, two slots each. Pass 3 lists groups
                ' 3..25 and the last pass only group 25 (299, 300); resource 39637 follows each
                ' pass and 2675 closes the text.
                For pairStart = 3 To groupCount
                    For pairCol = pairStart To groupCount
                        items = items & CStr(pairBase + 2 * (pairCol - 1) + 1) & StringTable.GetResourceString(71756)
                        items = items & CStr(pairBase + 2 * (pairCol - 1) + 2) & StringTable.GetResourceString(71756)
                    Next
                    items &= StringTable.GetResourceString(39637)
                Next

                items &= StringTable.GetResourceString(2675)

                items = panel.FormatList(items, "")

                ' Slots 4 and 5 are built with identical arguments apart from their item text. The
                ' combos in slots 10 and 11 likewise differ only in default resource.
                fields(4) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(896947), 0, 3353, 2391, items, 60, 0, 125)


                fields(10) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895486), StringTable.GetResourceString(896982), 3354, 2378, 0, 0, 125, "", 0, 0, 0)

                items = StringTable.GetResourceString(896999)

                ' Only the second slot of each pair group is listed: 252, 254, and so on to 300.
                For pairLabelCol = 1 To groupCount
                    items = items & CStr(pairBase + 2 * (pairLabelCol - 1) + 2) & StringTable.GetResourceString(71756)
                Next
                items &= StringTable.GetResourceString(897004)

                items = panel.FormatList(items, "")

                ' Slots 14 and 15 share caption and numbers. They differ in the slots their list
                ' names, pair slots here and within slots below, and in the closing resource,
                ' 897004 or 25162.
                fields(14) = panel.AddCheckBox(StringTable.GetResourceString(897009), 1, 2392, items)
                fields(75) = panel.AddTitleLabel(StringTable.GetResourceString(897104))

                panel.EndUpdate()

                fields(76) = panel.AddTitleLabel(StringTable.GetResourceString(55186), 100)

                fields(77) = panel.AddTitleLabel(StringTable.GetResourceString(846370), 320)
                panel.BeginUpdate()
                panel.SetSize(58, 200)

                ' Pair rows fill 251..300, two per row: the input combo at + 1, then a detail
                ' combo at + 2 built inside the bracket.
                For pairRow = 1 To groupCount
                    fields(pairBase + 2 * (pairRow - 1) + 1) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(897117) & CStr(pairRow) & StringTable.GetResourceString(895953) & CStr(pairRow), StringTable.GetResourceString(897136) & CStr(pairRow), 3358, 2393)
                    panel.EndUpdate()
                    fields(pairBase + 2 * (pairRow - 1) + 2) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(897117) & CStr(pairRow) & StringTable.GetResourceString(895974),
                                                                    StringTable.GetResourceString(21503), 3355, 2394, 100, 322, 1, "", 0, 0, 0)
                    panel.BeginUpdate()
                Next

                fields(74) = panel.AddSubHeader(StringTable.GetResourceString(897149))
                items = ""

                ' Same triangular walk over within groups; the last pass lists only 349 and 350.
                For withinStart = 3 To groupCount
                    For withinCol = withinStart To groupCount
                        items = items & CStr(withinBase + 2 * (withinCol - 1) + 1) & StringTable.GetResourceString(71756)
                        items = items & CStr(withinBase + 2 * (withinCol - 1) + 2) & StringTable.GetResourceString(71756)
                    Next
                    items &= StringTable.GetResourceString(39637)
                Next

                items &= StringTable.GetResourceString(2675)

                items = panel.FormatList(items, "")

                fields(5) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(896947), 0, 3353, 2391, items, 60, 0, 125)

                fields(11) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(895486), StringTable.GetResourceString(897196), 3354, 2378, 0, 0, 125, "", 0, 0, 0)

                items = StringTable.GetResourceString(896999)

                ' Second slot of each within group: 302, 304, and so on to 350.
                For withinLabelCol = 1 To groupCount
                    items = items & CStr(withinBase + 2 * (withinLabelCol - 1) + 2) & StringTable.GetResourceString(71756)
                Next

                items &= StringTable.GetResourceString(25162)

                items = panel.FormatList(items, "")


                fields(15) = panel.AddCheckBox(StringTable.GetResourceString(897009), 1, 2392, items)

                fields(78) = panel.AddTitleLabel(StringTable.GetResourceString(897104))

                panel.EndUpdate()

                fields(79) = panel.AddTitleLabel(StringTable.GetResourceString(55186), 100)

                fields(80) = panel.AddTitleLabel(StringTable.GetResourceString(846370), 320)
                panel.BeginUpdate()
                panel.SetSize(58, 200)


                ' Within rows use the same caption, default-text and number arguments as the pair
                ' rows, so only the target slot tells the two sets apart. The final pass writes
                ' slot 350, the array's upper bound.
                For withinRow = 1 To groupCount
                    fields(withinBase + 2 * (withinRow - 1) + 1) = panel.AddComboInput(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(897117) & CStr(withinRow) & StringTable.GetResourceString(895953) & CStr(withinRow), StringTable.GetResourceString(897136) & CStr(withinRow), 3358, 2393)
                    panel.EndUpdate()
                    fields(withinBase + 2 * (withinRow - 1) + 2) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(897117) & CStr(withinRow) & StringTable.GetResourceString(895974),
                                                                           StringTable.GetResourceString(21503), 3355, 2394, 100, 322, 1, "", 0, 0, 0)

                    panel.BeginUpdate()

                Next

                panel.AddPanel(120, 200, True)

                fields(6) = panel.AddSectionHeader(StringTable.GetResourceString(897213))

                fields(33) = panel.AddCheckBox(StringTable.GetResourceString(897288), 1, 2395)
                fields(7) = panel.AddCheckBox(StringTable.GetResourceString(897361), 1, 2396, StringTable.GetResourceString(897426))

                ' These check boxes take a position of BaseTop + 27, and the combo in slot 32 uses
                ' BaseTop + 23. Each is read from the panel at the time of its call.
                fields(36) = panel.AddCheckBox(StringTable.GetResourceString(897453), 1, 2397, panel.BaseTop + 27)
                fields(43) = panel.AddCheckBox(StringTable.GetResourceString(897540), 0, 2398, panel.BaseTop + 27)
                fields(32) = panel.AddComboDetail(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(897788), StringTable.GetResourceString(897825), 3360, 2235, 200, panel.BaseTop + 23, 0, "", 0, 0, 0)
                fields(45) = panel.AddCheckBox(StringTable.GetResourceString(897836), 1, 2399)
                fields(12) = panel.AddCheckBox(StringTable.GetResourceString(897911), 0, 2400, StringTable.GetResourceString(898010))
                fields(47) = panel.AddCheckBox(StringTable.GetResourceString(898029), 1, 2401, panel.BaseTop + 27)
                fields(59) = panel.AddCheckBox(StringTable.GetResourceString(898072), 0, 2402, StringTable.GetResourceString(898111), panel.BaseTop + 27)

                panel.EndUpdate()

                ' The list is created empty with 6, 150, 230 and 1, inside an
                ' EndUpdate/BeginUpdate bracket.
                fields(61) = panel.AddListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(898120),
                                                       6, 3359, 2403, "", 150, 230,
                                                   1)

                panel.BeginUpdate()

                fields(13) = panel.AddCheckBox(StringTable.GetResourceString(898163), 0, 2404)
                fields(16) = panel.AddCheckBox(StringTable.GetResourceString(898258), 0, 2405)

                panel.AddPanel(265, 200, True)

                fields(62) = panel.AddSectionHeader(StringTable.GetResourceString(898351))
                fields(88) = panel.BuildToolButton(Pass2023.Enums._ToolButton.OutputSpreadsheet)
                fields(34) = panel.AddCheckBox(StringTable.GetResourceString(898404), 1, 3034, StringTable.GetResourceString(898483))
                fields(35) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBoxSingleVar_49, StringTable.GetResourceString(898502), StringTable.GetResourceString(898515), panel.BaseTop + 23, 0)
                fields(46) = panel.AddCheckBox(StringTable.GetResourceString(898600), 1, 3036, panel.BaseTop + 27)

                panel.AddPanel(120, 60)

                fields(58) = panel.AddSectionHeader(StringTable.GetResourceString(898639))
                fields(29) = panel.AddCheckBox(StringTable.GetResourceString(898680), 1, 3031)
                fields(30) = panel.AddCheckBox(StringTable.GetResourceString(898705), 1, 3032)


                fields(81) = panel.AddCheckBox(StringTable.GetResourceString(898752), 0, 2406)

                ' This case ends with only the first and third no-argument check boxes and the
                ' footnote check box. The second check box and the footnote option used in cases
                ' 41 and 40 are not created.
                fields(63) = panel.AddFirstCheckBox()
                fields(87) = panel.AddThirdCheckBox()
                fields(60) = panel.AddFootnoteCheckBox()
                ' Passes 2 where the list items in cases 41 and 40 pass 5; the other numbers
                ' match.
                fields(31) = panel.AddListItem(StringTable.GetResourceString(898815), 2, 3361, 2331, 0, 0, 0)

            ' Case 40 shares title resource 878039 and bound 311 with case 41 and fills many of
            ' the same fixed slots. It builds most inputs with BuildControl and adds extra labels
            ' and combos.
            Case 40

                title = StringTable.GetResourceString(878039)
                upperBound = 311

                ReDim fields(upperBound)
                panel.AddPanel(187, 270, -1, True)

                ' Same summary call as case 41 except 33 in place of 1308 and a different item
                ' resource.
                fields(1) = panel.BuildSummary(1, 33, panel.FormatList(StringTable.GetResourceString(898848), ""), 150)
                fields(309) = panel.AddSectionHeader(StringTable.GetResourceString(177716))

                ' Slots 4 and 10 hold list-type controls built with BuildControl, both passing
                ' 215.
                fields(4) = panel.BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(898877), StringTable.GetResourceString(841463), 215)
                fields(10) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(898896), StringTable.GetResourceString(898915), 215)

                fields(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))

                fields(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))

                fields(8) = panel.AddRangeInput(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                fields(7) = panel.AddRangeInput(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                fields(293) = panel.AddSectionHeader(StringTable.GetResourceString(898972))

                fields(306) = panel.AddSubHeader(StringTable.GetResourceString(899013))
                ' The NGroup range shares resource 892374 with case 41's count range but passes
                ' 1447 where that one passes 1027.
                fields(5) = panel.AddRangeInput(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(899058), StringTable.GetResourceString(892374), 351, 1447)
                fields(307) = panel.AddSubHeader(StringTable.GetResourceString(50389))

                fields(2) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899113), StringTable.GetResourceString(899134), 100)

                fields(6) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899177), StringTable.GetResourceString(899206),
                                                           215)

                fields(294) = panel.AddSectionHeader(StringTable.GetResourceString(824698))

                fields(308) = panel.AddSubHeader(StringTable.GetResourceString(818512))
                fields(128) = panel.BuildToolButton(Pass2023.Enums._ToolButton.InputSpreadsheet)

                fields(3) = panel.BuildControl(Pass2023.Enums._ButtonType.Combo_VarSel_N_81, StringTable.GetResourceString(899259), StringTable.GetResourceString(899298))

                fields(310) = panel.AddSubHeader(StringTable.GetResourceString(899331))
                ' Slot numbers can name different kinds of control in different cases: 144 is a
                ' range input in case 41 but a check box here, and 9 is a range input there but a
                ' combo here.
                fields(144) = panel.AddCheckBox(StringTable.GetResourceString(899392), 1, 3005, StringTable.GetResourceString(899439))
                panel.EndUpdate()
                fields(9) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899446), StringTable.GetResourceString(899473), 240, 73)
                panel.BeginUpdate()

                fields(145) = panel.AddSectionHeader(StringTable.GetResourceString(899492))


                ' Labels and combos alternate in and out of brackets. Label 123 and label 117 are
                ' outside; combo 170 with label 142, and combo 171 with label 311, are each inside
                ' an EndUpdate/BeginUpdate pair.
                fields(123) = panel.AddLabel(StringTable.GetResourceString(899539))


                panel.EndUpdate()

                fields(170) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899677), StringTable.GetResourceString(899698), 80, 445, 1)

                fields(142) = panel.AddLabel(StringTable.GetResourceString(899787), 534)
                panel.BeginUpdate()

                fields(117) = panel.AddLabel(StringTable.GetResourceString(899802))

                panel.EndUpdate()

                fields(171) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899909), StringTable.GetResourceString(899940), 130, 360, 1)
                ' Slot 311 holds a label here. Case 41 stores its footnote option in this slot;
                ' this case stores it in 305.
                fields(311) = panel.AddLabel(StringTable.GetResourceString(87409), 493)


                panel.BeginUpdate()


                panel.AddPanel(110, 60)


                fields(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                fields(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' Slot 112 is filled only in this case.
                fields(112) = panel.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)
                fields(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                fields(46) = panel.AddZeroOptionRow()

                panel.BeginUpdate()


                ' As in case 41, the helper receives the array before slots 161, 90, 305, 47, 300
                ' and those below are assigned, here with the GroupSetN procedure type.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fields, panel)

                fields(161) = panel.AddFirstCheckBox()


                fields(90) = panel.AddThirdCheckBox()
                fields(305) = panel.AddFootnoteOption()

                fields(47) = panel.AddSecondCheckBox()
                fields(300) = panel.AddFootnoteCheckBox()


                fields(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)

                fields(22) = panel.AddListItem(StringTable.GetResourceString(900033), 5, 3361, 2331, 0, 0, 0)
                fields(118) = panel.AddListItem(StringTable.GetResourceString(900058), 5, 3361, 2331, 0, 0, 0)

                fields(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))

                ' The text box is built with BuildControl, two resources and 510, 0, 80. Case 41
                ' uses BuildTextControl with one caption resource and 1034.
                fields(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' A separate writer carries this case's caption ids, 1619 and 1302, in the same
                ' positional pattern as case 41.
                groupSectionWriter.CaptionId01 = 1619
                groupSectionWriter.CaptionId02 = 1302
                groupSectionWriter.CaptionId03 = 1619
                groupSectionWriter.CaptionId04 = 1619
                groupSectionWriter.CaptionId05 = 1302
                ' 160 is repeated as the second argument of the next AddPanel call, as 150 is in
                ' case 41.
                PanelBuilder.AddSmallButtons(0, groupSectionWriter, fields, panel, 160)


                panel.AddPanel(170, 160)


                fields(18) = panel.AddCriticalValueRow()

                panel.SetSize(90, 60)
                fields(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                fields(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(170, 140)

                ' Five summary combos in slots 150 to 155, leaving 154 unused. The resource naming
                ' the earlier input (899058, 841731, 841709) is passed as the second argument
                ' here.
                fields(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900093), StringTable.GetResourceString(846552))
                fields(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883927), StringTable.GetResourceString(899058))
                fields(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                fields(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                fields(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900122), StringTable.GetResourceString(900141))

        End Select

    End Sub
End Module
