Imports Pass2023

''' <summary>
''' As a Module, its members are implicitly Shared, so BuildLayout is called without creating an
''' instance. The module declares no fields of its own. Each call works only through its parameters
''' and the types StringTable, PanelBuilder, Enums and DropoutTables.
''' </summary>
Module ReportLayoutBuilder
    ''' <summary>
    ''' Lays out the input screen for one procedure and returns its title, its slot count and the
    ''' array of built items through the ByRef parameters. ReDim gives items a new array, so the
    ''' caller sees it only because items is passed ByRef. An id matching no Case leaves title,
    ''' tableCount, items and layout as they were, since there is no Case Else. After ReDim every
    ''' String slot starts as Nothing, and slots that a case does not write stay Nothing. Slot 0 is
    ''' never written. Slots 1, 18, 19, 21, 28, 38, 90 and 292 hold the same kind of item in every
    ''' case. Most other slot numbers mean different items in different cases, so a slot number
    ''' alone does not identify a control.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef title As String, ByRef tableCount As Integer, ByRef items() As String, ByRef layout As PanelBuilder.PanelContext)
        ' procedureId is declared ByRef but is only read, here and in the inner Select Case blocks
        ' of 415 to 417, so the caller's value is left unchanged. No id appears on two Case lines,
        ' so reordering the blocks would not change which one runs. After any local declarations,
        ' every block opens the same way: title, then tableCount, then ReDim, then the first
        ' AddPanel with True.
        Select Case procedureId
            ' Case 157 has four panels. The second holds only the header in slot 303 and the combo
            ' box in slot 128.
            Case 157
                ' Title string 889648 is also the title of the shared block for 415, 416 and 417.
                title = StringTable.GetResourceString(889648)
                ' 307 is the highest slot this case writes (items(307) below). ReDim's bound is
                ' inclusive, so the array gets 308 slots, numbered 0 to 307. Writing any slot
                ' above 307 throws IndexOutOfRangeException unless this number is raised with it.
                ' Slot numbers do not follow the order of the calls.
                tableCount = 307

                '~~> Resize arrays to total number of tables
                ReDim items(tableCount)

                ' In every case only the first AddPanel call passes True.
                layout.AddPanel(222, 270, True)

                ' This is the only BuildSummary call that passes no fourth value. The others pass
                ' 120, 180, 260, 160 or 177. The first value is 1 here and in cases 169, 297 and
                ' 366, 0 in the shared block, 6 in case 254 and 4 in case 255. Every FormatList
                ' call in this method passes "" as its second argument.
                items(1) = layout.BuildSummary(1, 662, layout.FormatList(StringTable.GetResourceString(966070), ""))

                ' Header 177716 sits in slot 295 here, in slot 294 in case 366 and the shared
                ' block, and in slot 302 in cases 254 and 255. Cases 169 and 297 use slot 295 for
                ' header 824698 instead.
                items(295) = layout.AddHeader(StringTable.GetResourceString(177716))
                ' This list box passes 200 as its last value. Other ListBox2 BuildControl calls
                ' pass 325, 185, 140, 115, 110 or 220, so there is no common width to assume.
                items(4) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(966109), StringTable.GetResourceString(966130), 200)

                ' In every case slot 38 holds header 247586 and slot 292 holds header 841678. Only
                ' cases 254 and 255 build header 277655, in slot 39, between them.
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                ' Label 841709 here and label 841731 on the next line come back as the second
                ' arguments of the combo boxes in slots 157 and 155 near the end of this case.
                items(8) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2749)
                ' In every case the Power input uses label 841709 with 1286, and the Alpha input
                ' uses label 841731 with 311 or 369. Their slots move: 8 and 7 here; 7 and 6 in
                ' cases 169, 297 and 254; 9 and 8 in case 366 and the shared block; 10 and 9 in
                ' case 255.
                items(7) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1605)

                ' Header 301357 goes to slot 293 here and in cases 366, 254 and 255, but to slot
                ' 39 in cases 169 and 297. Cases 254 and 255 keep slot 39 for header 277655.
                items(293) = layout.AddHeader(StringTable.GetResourceString(301357))
                ' Label 202540 is used again in case 254, for an N_GE2 input in slot 4 with a
                ' different second string.
                items(5) = layout.BuildRangeInput(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(316726), 351, 1447)
                ' The highest slot is filled here, partway through the case, well before the last
                ' call. Checking only the final lines against tableCount would miss it.
                items(307) = layout.AddHeader(StringTable.GetResourceString(50389))
                items(2) = layout.BuildRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(899134), StringTable.GetResourceString(9734), 875, 1989)
                ' This call, like every ComboBox2 BuildControl call in this method, passes no
                ' fourth value. The exceptions are slot 3 in cases 169 and 297, which pass 60.
                items(6) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(899177), StringTable.GetResourceString(899206))

                ' Header 824698 appears once in every case. It sits in slot 294 here and in cases
                ' 254 and 255, in slot 295 in cases 169 and 297, and in slot 296 in case 366 and
                ' the shared block.
                items(294) = layout.AddHeader(StringTable.GetResourceString(824698))
                ' The StdDev tool button goes to slot 10 here. It goes to slot 23 in cases 169 and
                ' 297, and to slot 164 for id 416.
                items(10) = layout.BuildToolButton(Enums._ToolButton.StdDev)
                items(3) = layout.BuildRangeInput(Enums._RangeType.GT0, StringTable.GetResourceString(966187), StringTable.GetResourceString(21503), 661, 1603)
                items(9) = layout.BuildRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(966248), StringTable.GetResourceString(21503), 349, 1082)

                ' Slots 200 to 205 form one run: a header, then three labels with
                ' BuildVertSpacer(-13) between each pair. This is the only case that passes a
                ' negative value to BuildVertSpacer. The other calls pass 20, 5 or 10.
                items(200) = layout.AddHeader(StringTable.GetResourceString(966319))
                items(201) = layout.AddLabel(StringTable.GetResourceString(966392))
                items(202) = layout.BuildVertSpacer(-13)
                items(203) = layout.AddLabel(StringTable.GetResourceString(966614))
                items(204) = layout.BuildVertSpacer(-13)
                items(205) = layout.AddLabel(StringTable.GetResourceString(966820))

                ' This second panel passes no True, unlike the first AddPanel of the case.
                layout.AddPanel(116, 120)

                items(303) = layout.AddHeader(StringTable.GetResourceString(967014))

                items(128) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967033), StringTable.GetResourceString(967068))

                ' Every case opens a panel with 60 as its second value just before header 845779.
                ' The first value changes per case: 90 here, then 160, 180, 80 or 130 elsewhere.
                layout.AddPanel(90, 60)

                ' Header 845779 goes to slot 296 here and in cases 169, 297, 254 and 255. It goes
                ' to slot 297 in case 366 and the shared block.
                items(296) = layout.AddHeader(StringTable.GetResourceString(845779))

                ' Every AddCheckBox call in the method passes 1 as its second value. A check box
                ' with label 847154 and 1032 appears in every case except 297, which builds one
                ' labelled 845836 with 226 in its place.
                items(11) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' Only case 157 builds this check box. Here slot 112 is a plain check box, while
                ' in cases 366, 255 and the shared block slot 112 holds the linked check box.
                items(112) = layout.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)

                ' The argument 46 is the slot that AddLinkedCheckBox fills three lines below.
                ' Every case keeps these two numbers equal (175 in cases 169 and 297, 112 in cases
                ' 366, 415 to 417 and 255). Change both together.
                items(28) = layout.AddNumberedCheckBox(46)

                ' In this method every EndUpdate is followed by a BeginUpdate two lines later,
                ' with one item built in between. Dropping the BeginUpdate would leave the rest of
                ' the case built after an EndUpdate, which no case in this method does.
                layout.EndUpdate()
                ' AddLinkedCheckBox takes no arguments. The slot number 46 appears only in the
                ' AddNumberedCheckBox call and in the index on this line.
                items(46) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()

                ' 105, 106 and 107 are not written as slots anywhere else in this case. This is
                ' the only case that passes a PassFieldIndexes. The other callers of
                ' ParseFieldValues use the overload without one.
                Dim fieldIndexes As New PanelBuilder.PassFieldIndexes
                ' PassFieldIndexes is created with New, so the fields not set below keep whatever
                ' value that construction gives them. Only FirstCode, ThirdCode and SixthCode are
                ' set, to three consecutive numbers.
                fieldIndexes.FirstCode = 105
                fieldIndexes.ThirdCode = 106
                fieldIndexes.SixthCode = 107

                ' The call sits after the linked check box and its BeginUpdate, and before
                ' AddFirstCheckBox. Cases 169 and 255 pass TwoGroupN here, and cases 297 and 254
                ' pass OneGroupN. Cases 366 and 415 to 417 make no such call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, items, layout)

                ' The five calls from AddFirstCheckBox to AddOptionRow run in this same order in
                ' every case. AddFirstCheckBox goes to slot 161 here and in case 254, to 299 in
                ' cases 169 and 297, and to 179 in the rest.
                items(161) = layout.AddFirstCheckBox()

                items(90) = layout.AddThirdCheckBox()

                ' The status row lands in the highest slot in cases 169, 366, 254 and the shared
                ' block, but not here, in case 297 or in case 255. Across the cases its slot
                ' ranges from 303 to 444.
                items(306) = layout.AddStatusRow()
                items(47) = layout.AddSecondCheckBox()
                ' AddOptionRow goes to slot 300 here and in cases 169, 297, 254 and 255. In case
                ' 366 and the shared block it goes to slot 301, and neither of those writes slot
                ' 300.
                items(300) = layout.AddOptionRow()
                ' Every AddListItem call in this method passes 5, 3361, 2331, 0, 0, 0 after the
                ' label. Every AddListOption call passes the same values with 2332 in place of
                ' 2331.
                items(20) = layout.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                ' Only case 157 starts its report list with labels 877397 and 847269. Every other
                ' case starts with 841709 and 841731, the labels of its Power and Alpha inputs.
                items(22) = layout.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
                items(301) = layout.AddHeader(StringTable.GetResourceString(846160))
                ' Header 846160 is followed by this text box in every case. The last value is 80
                ' except in cases 169 and 297, which pass 85. The text box is in slot 13 except in
                ' those two cases, where it is in slot 163.
                items(13) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' This is the only call that passes PassSectionKind.Code4. It passes no section
                ' writer.
                PanelBuilder.AddPlainButtons(663, items, layout, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code4)

                ' Every case opens its last panel with AddPanel(170, 150), and the chart header in
                ' slot 18 is always the first item built in it.
                layout.AddPanel(170, 150)

                ' The SetSize that follows always has 60 as its second value. Its width here
                ' equals the first value of AddPanel(90, 60). The same match holds in cases 366,
                ' 254 and 255 and for id 415, but not in cases 169 and 297 or for ids 416 and 417.
                items(18) = layout.AddChartHeader()
                layout.SetSize(90, 60)
                ' Only the first report list item has a chart option in this case. Label 847269,
                ' in slot 22, has none.
                items(21) = layout.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)
                ' In every case, header 846438 in slot 19 follows the chart options. It is
                ' followed by SaveCursor and a SetSize whose second value is 140.
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                ' SaveCursor pairs with the RestoreCursor after the first group of combo boxes.
                ' SetPosition then places the second group, so keep the save, restore and position
                ' calls in this order.
                layout.SaveCursor()
                ' The width of this combo column differs by case: 145 here, and 70, 60, 110, 130,
                ' 115 or 100 elsewhere.
                layout.SetSize(145, 140)
                ' Second string 846552 is also the second string of the combo box in slot 150 of
                ' case 254.
                items(150) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967103), StringTable.GetResourceString(846552))

                items(102) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(900310))
                items(154) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(883927), StringTable.GetResourceString(967136))
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967181), StringTable.GetResourceString(967202))
                layout.RestoreCursor()
                ' The 140 here matches the second value given to SetSize above. Every case that
                ' calls SetPosition passes 140 in both places.
                layout.SetPosition(325, 90, 140)
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(157) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967235), StringTable.GetResourceString(967256))
                ' The column placed after SetPosition holds four combo boxes in this case: slots
                ' 155, 157, 151 and 152.
                items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967283), StringTable.GetResourceString(967304))

            ' Case 169 builds two group lists of inputs. It reuses labelList and label1 to label5
            ' as working strings for the summary and for both list boxes.
            Case 169
                ' These locals are scoped to this Case block, as the sectionWriter declarations in
                ' cases 169, 297 and 255 are. That scoping lets the same name be declared again in
                ' another case.
                Dim labelList As String
                ' In Visual Basic the As clause at the end of this Dim applies to every name, so
                ' all five are String and start as Nothing. label5 is first assigned only for the
                ' second list.
                Dim label1, label2, label3, label4, label5 As String

                ' Title 967329 is shared with case 297.
                title = StringTable.GetResourceString(967329)
                ' 444 is the highest slot this case writes (the status row in items(444)). Raise
                ' it with any higher slot.
                tableCount = 444
                ' ReDim without Preserve drops the array the caller passed in and starts a new
                ' one. That is why every case runs it before any write to items. A write placed
                ' above it would go to the old array, or throw NullReferenceException if items was
                ' Nothing.
                ReDim items(tableCount)
                ' The first AddPanel passes 270 as its second value in every case except the
                ' shared block, which passes 275.
                layout.AddPanel(210, 270, True)
                label1 = StringTable.GetResourceString(967430)
                label2 = StringTable.GetResourceString(967449)
                ' The list is label1, then the separator string 39637, then label2, joined with
                ' nothing else between them. With labels A and B and separator S, the result is A,
                ' S, B run together.
                labelList = label1 & StringTable.GetResourceString(39637) & label2
                ' BuildSummary receives the result of FormatList, not labelList itself. Case 297
                ' passes the same 2074 and 120.
                items(1) = layout.BuildSummary(1, 2074, layout.FormatList(labelList, ""), 120)
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                ' Power and Alpha here pass the same numbers as in case 297: 2755, and 369 with
                ' 1112. Case 366, the shared block and case 255 use 2747, and 311 with 1029.
                items(7) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2755)
                items(6) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 369, 1112)
                items(39) = layout.AddHeader(StringTable.GetResourceString(301357))
                ' BuildSummary has already returned with the first list, so overwriting the labels
                ' and labelList from here on does not change slot 1.
                label1 = StringTable.GetResourceString(967466)
                label2 = StringTable.GetResourceString(967515)
                label3 = StringTable.GetResourceString(967554)
                label4 = StringTable.GetResourceString(967595)
                ' This builds four labels joined by three copies of the same separator.
                labelList = label1 & StringTable.GetResourceString(39637) & label2 & StringTable.GetResourceString(39637) & label3 & StringTable.GetResourceString(39637) & label4
                ' String 841932 is joined straight onto labelList with no separator between them.
                ' The list box in slot 423 further down does the same.
                items(413) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & labelList, 325)
                ' Slots 406, 417 and 317 are NGroup inputs. All pass 2701 as the second string and
                ' 1794 as the fourth value. Only their last value differs: 3282, 1064 and 3284.
                items(406) = layout.BuildRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(417) = layout.BuildRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(317) = layout.BuildRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' The allocation input passes 1795 and string 89550, unlike the NGroup inputs
                ' around it.
                items(318) = layout.BuildRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                ' The second group below has no counterpart for this input or for slot 406.
                items(429) = layout.BuildRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(430) = layout.BuildRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                ' label2 is skipped here, so the second list is built from label1, label3, label4
                ' and label5. label2 still holds string 967515 but is not read again.
                label1 = StringTable.GetResourceString(907832)
                label3 = StringTable.GetResourceString(907871)
                label4 = StringTable.GetResourceString(907900)
                label5 = StringTable.GetResourceString(907929)
                labelList = label1 & StringTable.GetResourceString(39637) & label3 & StringTable.GetResourceString(39637) & label4 & StringTable.GetResourceString(39637) & label5
                ' Both group list boxes pass 325 as their last value and put string 841932 in
                ' front of their label list.
                items(423) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & labelList, 325)
                ' The second group reuses the labels of slots 417, 317, 318 and 430 (842014,
                ' 842021, 842028, 842078) in slots 420 to 428.
                items(420) = layout.BuildRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                ' Slots 421 and 422 mirror 317 and 318 in the first group, with 3285 in place of
                ' 3283 as the last value of the allocation input.
                items(421) = layout.BuildRangeInput(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(422) = layout.BuildRangeInput(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                ' Slot 428 repeats slot 430's type and label, with 3287 in place of 3289. Slots
                ' 420 and 421 keep exactly the values of slots 417 and 317.
                items(428) = layout.BuildRangeInput(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Header 824698 takes slot 295 here. In case 157 that slot holds header 177716.
                items(295) = layout.AddHeader(StringTable.GetResourceString(824698))
                ' The three subtitles are built in the order 311, 313, 312.
                items(311) = layout.AddSubTitle(StringTable.GetResourceString(967634))
                ' This is one of the only two ComboBox2 calls with a fourth value, 60. Case 297
                ' repeats it in the same slot.
                items(3) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967671), StringTable.GetResourceString(962000), 60)
                items(313) = layout.AddSubTitle(StringTable.GetResourceString(946569))
                ' This case builds two InputSpreadsheet buttons, in slots 303 and 307. One follows
                ' subtitle 946569 and the other follows subtitle 963097.
                items(303) = layout.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' List_42 is used only in cases 169 and 297, for slots 2 and 166, with last values
                ' 230 and 285.
                items(2) = layout.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(967692), StringTable.GetResourceString(967715), 230)
                items(4) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967784), StringTable.GetResourceString(967813))
                ' BuildLinkedControl is called only here and in case 297. Both pass "" as the
                ' second text, where the other builders pass a string id, followed by 215, 0 and
                ' 255.
                items(11) = layout.BuildLinkedControl(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(967864), "", 2297, 215, 0, 255)
                items(312) = layout.AddSubTitle(StringTable.GetResourceString(967943))
                ' This input has the same type, strings and numbers as slot 5 in case 297.
                items(5) = layout.BuildRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 1710)
                ' Slot 40 is a spacer of 20 here and in case 297. It is a spacer of 5 in case 366,
                ' and a lookup list box in the shared block.
                items(40) = layout.BuildVertSpacer(20)
                ' AddLabel gets a second value, 120, only here and in case 297. The labels in case
                ' 157 pass only the string, and those in case 366 pass five values.
                items(304) = layout.AddLabel(StringTable.GetResourceString(968019), 120)
                ' Cases 169 and 297 are the only ones with an AddPanel(245, 100) between the main
                ' panel and the option panel.
                layout.AddPanel(245, 100)
                items(305) = layout.AddHeader(StringTable.GetResourceString(962770))
                ' List box 166 passes 285, the same last value as the MultiLineTextBox in slot 178
                ' below.
                items(166) = layout.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(968183), StringTable.GetResourceString(968204), 285)
                ' Restored at the RestoreCursor below with no SetPosition after it, so the
                ' subtitle in slot 314 is built straight after the restore.
                layout.SaveCursor()
                ' The six items from subtitle 309 to the list box in slot 192 are built between
                ' SaveCursor and RestoreCursor.
                items(309) = layout.AddSubTitle(StringTable.GetResourceString(819895))
                items(23) = layout.BuildToolButton(Enums._ToolButton.StdDev)
                items(164) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968370), StringTable.GetResourceString(968395))
                items(310) = layout.AddSubTitle(StringTable.GetResourceString(180616))
                items(172) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968456), StringTable.GetResourceString(904320))
                ' This list box passes 185 as its last value. Case 297 builds the same one.
                items(192) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(968481), StringTable.GetResourceString(963015), 185)
                layout.RestoreCursor()
                items(314) = layout.AddSubTitle(StringTable.GetResourceString(963097))
                items(307) = layout.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' This MultiLineTextBox passes two strings and 285. The one in slot 130 of the
                ' shared block passes two strings and no last value.
                items(178) = layout.BuildControl(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(968502), StringTable.GetResourceString(968513), 285)
                ' AddPanel(160, 60) opens the option panel here and in case 297.
                layout.AddPanel(160, 60)
                items(296) = layout.AddHeader(StringTable.GetResourceString(845779))
                ' The check box with label 847154 sits in slot 182 here. The two below pass 226
                ' where this one passes 1032.
                items(182) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(193) = layout.AddCheckBox(StringTable.GetResourceString(968582), 1, 226)
                items(183) = layout.AddCheckBox(StringTable.GetResourceString(968617), 1, 226)
                items(28) = layout.AddNumberedCheckBox(175)
                layout.EndUpdate()
                items(175) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                ' This overload takes no field indexes, unlike case 157.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, layout)
                ' AddFirstCheckBox uses slot 299 only in cases 169 and 297.
                items(299) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                ' The status row takes slot 444, the highest slot, and tableCount above is set to
                ' match it.
                items(444) = layout.AddStatusRow()
                items(180) = layout.AddSecondCheckBox()
                items(300) = layout.AddOptionRow()
                ' This case has seven report list items, the longest report list in the method.
                ' The first two reuse the Power and Alpha labels.
                items(320) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(408) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(162) = layout.AddListItem(StringTable.GetResourceString(968680), 5, 3361, 2331, 0, 0, 0)
                items(176) = layout.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                items(345) = layout.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(431) = layout.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                items(442) = layout.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                items(301) = layout.AddHeader(StringTable.GetResourceString(846160))
                ' This text box passes 85 here and in case 297, against 80 in the other cases, and
                ' it sits in slot 163 rather than 13.
                items(163) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 85)
                ' Only CaptionId14 and CaptionId20 are set, to 184 and 308. Neither number is
                ' written as a slot anywhere else in this case. Case 297 passes the same pair.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                ' Setting fields on a variable declared without New runs without error only when
                ' PassSectionWriter is a structure. In that case its unset fields keep their
                ' default values.
                sectionWriter.CaptionId14 = 184
                sectionWriter.CaptionId20 = 308
                ' PlainButtons uses the section writer and PassSectionKind.Code1, where case 157
                ' uses no writer and Code4.
                PanelBuilder.AddPlainButtons(2073, sectionWriter, items, layout, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                ' Width 115 does not match the 160 of AddPanel(160, 60) above, unlike cases 366,
                ' 254 and 255.
                layout.SetSize(115, 60)
                ' The five chart options do not mirror the seven report list items. Labels 968680,
                ' 920478 and 920511 have no option, and 846405 has no list item.
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(410) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(411) = layout.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                items(439) = layout.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(440) = layout.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                ' No RestoreCursor or SetPosition follows this SaveCursor within the case, as in
                ' cases 297 and 366. So all eight combo boxes come after the single SetSize(70,
                ' 140).
                layout.SaveCursor()
                layout.SetSize(70, 140)
                ' Several of these combo boxes take an input's label as their second argument:
                ' 842014, 842021 and 842028 from the group inputs, 841709 and 841731 from Power
                ' and Alpha, and 886937 from the report list item. Renumber both places together.
                items(336) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(154) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968729), StringTable.GetResourceString(841731))
                items(150) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968758), StringTable.GetResourceString(886937))

            ' Case 297 keeps case 169's slots for most shared controls. Slot 8 replaces both group
            ' lists, several label ids change, and the report list, chart options and combo column
            ' are shorter, so compare the two cases entry by entry before copying a change between
            ' them.
            Case 297
                title = StringTable.GetResourceString(967329)
                ' 314 is the highest slot this case writes (the subtitle in items(314)).
                tableCount = 314
                ' tableCount is 314 here, against 444 in case 169, because no slot from 315 up is
                ' written in this case.
                ReDim items(tableCount)
                layout.AddPanel(210, 270, True)
                ' This shares its title with case 169 and mostly follows its layout, with a single
                ' sample-size input in slot 8 instead of the two group lists.
                items(1) = layout.BuildSummary(1, 2074, layout.FormatList(StringTable.GetResourceString(968779), ""), 120)
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                items(7) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2755)
                items(6) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 369, 1112)
                items(39) = layout.AddHeader(StringTable.GetResourceString(301357))
                ' The N_GE3 type is the one used for slot 429 in case 169. Here it passes 309 and
                ' 3477.
                items(8) = layout.BuildRangeInput(Enums._RangeType.N_GE3, StringTable.GetResourceString(895889), StringTable.GetResourceString(968806), 309, 3477)
                items(295) = layout.AddHeader(StringTable.GetResourceString(824698))
                items(311) = layout.AddSubTitle(StringTable.GetResourceString(967634))
                items(3) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(967671), StringTable.GetResourceString(962000), 60)
                items(313) = layout.AddSubTitle(StringTable.GetResourceString(946569))
                items(303) = layout.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' This list box uses label 968839 where case 169 uses 967692. The combo box in
                ' slot 4 likewise uses 968862 in place of 967784.
                items(2) = layout.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(968839), StringTable.GetResourceString(967715), 230)
                items(4) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968862), StringTable.GetResourceString(967813))
                ' This differs from the same control in case 169 only by 1711 in place of 2297.
                items(11) = layout.BuildLinkedControl(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(967864), "", 1711, 215, 0, 255)
                items(312) = layout.AddSubTitle(StringTable.GetResourceString(967943))
                items(5) = layout.BuildRangeInput(Enums._RangeType.GEP5_LE2, StringTable.GetResourceString(967976), StringTable.GetResourceString(21503), 736, 1710)
                items(40) = layout.BuildVertSpacer(20)
                items(304) = layout.AddLabel(StringTable.GetResourceString(968019), 120)
                layout.AddPanel(245, 100)
                items(305) = layout.AddHeader(StringTable.GetResourceString(962770))
                items(166) = layout.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(968183), StringTable.GetResourceString(968204), 285)
                layout.SaveCursor()
                items(309) = layout.AddSubTitle(StringTable.GetResourceString(819895))
                items(23) = layout.BuildToolButton(Enums._ToolButton.StdDev)
                items(164) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968370), StringTable.GetResourceString(968395))
                items(310) = layout.AddSubTitle(StringTable.GetResourceString(180616))
                items(172) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968456), StringTable.GetResourceString(904320))
                items(192) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(968481), StringTable.GetResourceString(963015), 185)
                layout.RestoreCursor()
                items(314) = layout.AddSubTitle(StringTable.GetResourceString(963097))
                items(307) = layout.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                items(178) = layout.BuildControl(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(968502), StringTable.GetResourceString(968513), 285)
                layout.AddPanel(160, 60)
                items(296) = layout.AddHeader(StringTable.GetResourceString(845779))
                ' Unlike case 169, this check box uses label 845836 and passes a fourth argument,
                ' string 968891.
                items(182) = layout.AddCheckBox(StringTable.GetResourceString(845836), 1, 226, StringTable.GetResourceString(968891))
                items(193) = layout.AddCheckBox(StringTable.GetResourceString(968582), 1, 226)
                items(183) = layout.AddCheckBox(StringTable.GetResourceString(968617), 1, 226)
                items(28) = layout.AddNumberedCheckBox(175)
                layout.EndUpdate()
                items(175) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                ' This one-group case passes OneGroupN where case 169 passes TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, layout)
                items(299) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                ' The status row goes to slot 306 here, below the highest slot, 314.
                items(306) = layout.AddStatusRow()
                items(180) = layout.AddSecondCheckBox()
                items(300) = layout.AddOptionRow()
                ' Slot 161 is a report list item here. In cases 157 and 254 it holds
                ' AddFirstCheckBox, and in the shared block it holds a combo box.
                items(161) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(165) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(162) = layout.AddListItem(StringTable.GetResourceString(968680), 5, 3361, 2331, 0, 0, 0)
                ' There are four report list items. The chart options below keep three of them and
                ' drop 968680.
                items(176) = layout.AddListItem(StringTable.GetResourceString(886937), 5, 3361, 2331, 0, 0, 0)
                items(301) = layout.AddHeader(StringTable.GetResourceString(846160))
                items(163) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 85)
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                sectionWriter.CaptionId14 = 184
                sectionWriter.CaptionId20 = 308
                ' This uses AddSmallButtons with the same caption ids as case 169. Neither 184 nor
                ' 308 is written as a slot in this case.
                PanelBuilder.AddSmallButtons(2123, sectionWriter, items, layout, 150)
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                ' Width 60 here, against the 160 of the option panel's AddPanel.
                layout.SetSize(60, 60)
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(30) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(31) = layout.AddListOption(StringTable.GetResourceString(886937), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                layout.SaveCursor()
                layout.SetSize(60, 140)
                ' Second string 14668 is also used by slot 336 in case 169.
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968910), StringTable.GetResourceString(14668))
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968729), StringTable.GetResourceString(841731))
                ' These four combo boxes all follow the single SetSize(60, 140), with no second
                ' column.
                items(150) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(968758), StringTable.GetResourceString(886937))

            ' Case 366 is closest to the shared block. Both pass an extra negative value to the
            ' first AddPanel, pair effect inputs with list boxes in slots 240 to 242, and put the
            ' option header in slot 297.
            Case 366
                ' Title 878039 is shared with cases 254 and 255.
                title = StringTable.GetResourceString(878039)
                ' 320 is the highest slot this case writes (the status row in items(320)).
                tableCount = 320
                ReDim items(tableCount)
                ' The extra -2 comes before True. The shared block for 415 to 417 passes -5 in the
                ' same place.
                layout.AddPanel(225, 270, -2, True)
                ' BuildSummary gets 2356 and a fourth value of 180. AddSmallButtons below gets
                ' 2357.
                items(1) = layout.BuildSummary(1, 2356, layout.FormatList(StringTable.GetResourceString(968933), ""), 180)
                ' These are the only AddLabel calls with five values. The two differ only in their
                ' string and their third value, -3 and 17.
                items(88) = layout.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(89) = layout.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(294) = layout.AddHeader(StringTable.GetResourceString(177716))
                ' BuildLookupControl calls pass a button type, a label, a small number (0, 1 or 2)
                ' and two more numbers. Most also pass a second string, and some pass a width.
                ' Label 878214 is reused for slot 7 by every id of the shared block, and string
                ' 969109 again for id 417.
                items(7) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2361, 166, StringTable.GetResourceString(969109), 205)
                ' List box 143 passes 140 as its last value.
                items(143) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(969172), StringTable.GetResourceString(841463), 140)
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                items(9) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = layout.AddHeader(StringTable.GetResourceString(301357))
                items(305) = layout.AddSubTitle(StringTable.GetResourceString(869298))
                ' Both integer inputs use IntegerRange2To500, with 513 and 514. The integer inputs
                ' of the shared block reuse those two fourth values.
                items(117) = layout.BuildRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                items(4) = layout.BuildRangeInput(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                items(306) = layout.AddSubTitle(StringTable.GetResourceString(969193))
                ' BuildIndexedItem passes a range type, three strings and a last number. That
                ' number is 0 for both calls here, and 1 or 2 in case 255.
                items(163) = layout.BuildIndexedItem(Enums._RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                items(128) = layout.BuildIndexedItem(Enums._RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                items(296) = layout.AddHeader(StringTable.GetResourceString(824698))
                ' Slot 164 holds an OddsRatio button here and for id 415. Id 416 puts a StdDev
                ' button there, and id 417 leaves the slot empty.
                items(164) = layout.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' This lookup passes 0 and a width of 115. Id 417 reuses its string 969228 for its
                ' own slot 31.
                items(31) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2355, 169, StringTable.GetResourceString(969228), 115)
                ' Slots 3, 118 and 123 are the effect inputs paired with list boxes 240, 241 and
                ' 242. The shared block uses the same slot numbers for the same pairing.
                items(3) = layout.BuildRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867679), StringTable.GetResourceString(892473), 835, 3174)
                ' The second argument 867679 is the label of items(3) just above. The list boxes
                ' in slots 241 and 242 pair the same way with items(118) and items(123).
                items(240) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905667), StringTable.GetResourceString(867679), 115)
                layout.BeginUpdate()
                ' Branch 415 of the shared block builds this type with 938 in the same slot, 118.
                items(118) = layout.BuildRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(969400), StringTable.GetResourceString(89529), 938, 1958)
                items(241) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905363), StringTable.GetResourceString(969400), 115)
                layout.BeginUpdate()
                ' Ratio_NE1 with 444 also appears in slot 123 for id 415.
                items(123) = layout.BuildRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(867796), StringTable.GetResourceString(871349), 444, 1959)
                items(242) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(905918), StringTable.GetResourceString(867796), 115)
                layout.BeginUpdate()
                ' Prop01 with 336 in slot 2 matches slot 2 for id 415.
                items(2) = layout.BuildRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(867912), StringTable.GetResourceString(89543), 336, 3179)
                ' Slot 40 is a spacer of 5 here. In the shared block, slot 40 holds a lookup list
                ' box.
                items(40) = layout.BuildVertSpacer(5)
                ' Three title labels go in slots 190 to 192. Id 415 builds four of them, id 416
                ' two and id 417 three.
                items(190) = layout.AddTitleLabel(StringTable.GetResourceString(867961))
                items(191) = layout.AddTitleLabel(StringTable.GetResourceString(868062))
                items(192) = layout.AddTitleLabel(StringTable.GetResourceString(868153))
                items(309) = layout.AddSubTitle(StringTable.GetResourceString(905941))
                ' The shared block builds the same type with 510 in slot 6, taking its last value
                ' from rowIds(2) instead of 1991.
                items(6) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(905990), StringTable.GetResourceString(906053), 510, 1991)
                ' The option panel opens with 180 here, as in the shared block.
                layout.AddPanel(180, 60)
                ' Header 845779 sits in slot 297 here and in the shared block. Every other case
                ' puts it in slot 296.
                items(297) = layout.AddHeader(StringTable.GetResourceString(845779))
                items(11) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box points at 112, as in case 255 and the shared block.
                items(28) = layout.AddNumberedCheckBox(112)
                layout.EndUpdate()
                items(112) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                items(179) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                ' The status row takes slot 320, the highest slot, and tableCount matches it.
                items(320) = layout.AddStatusRow()
                items(47) = layout.AddSecondCheckBox()
                items(301) = layout.AddOptionRow()
                ' The chart options below repeat these six labels in the same order.
                items(20) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 46 is a report list item here. In cases 157 and 254 slot 46 holds the
                ' linked check box.
                items(22) = layout.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                items(46) = layout.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                items(311) = layout.AddListItem(StringTable.GetResourceString(906136), 5, 3361, 2331, 0, 0, 0)
                items(101) = layout.AddListItem(StringTable.GetResourceString(906145), 5, 3361, 2331, 0, 0, 0)
                items(302) = layout.AddHeader(StringTable.GetResourceString(846160))
                items(13) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Every AddPlainButtons and AddSmallButtons call passes 150 last. This one passes
                ' no section writer, like case 254 and the shared block.
                PanelBuilder.AddSmallButtons(2357, items, layout, 150)
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                ' Width 180 equals the first value of AddPanel(180, 60) above.
                layout.SetSize(180, 60)
                ' These labels match the report list items above, one for one. Keep both lists in
                ' step.
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(106) = layout.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                items(107) = layout.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                items(312) = layout.AddListOption(StringTable.GetResourceString(906136), 5, 3361, 2332, 0, 0, 0)
                items(108) = layout.AddListOption(StringTable.GetResourceString(906145), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                layout.SaveCursor()
                ' SetSize(110, 140) is followed by nine combo boxes and no RestoreCursor.
                layout.SetSize(110, 140)
                items(157) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                items(154) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                ' Slots 151 and 152, with strings 868739/127781 and 868862/127788, recur unchanged
                ' in branch 415 of the shared block.
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                items(156) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868762), StringTable.GetResourceString(868787))
                items(158) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868794), StringTable.GetResourceString(868819))
                items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                ' Slot 178 with 906430/906145 recurs unchanged in the shared block. Here 906145 is
                ' also the label of report list item 101 and chart option 108.
                items(178) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))

            ' The three ids share one layout. Every difference between them is handled by the
            ' inner Select Case blocks, and none of those blocks has a Case Else. An id added to
            ' this Case line must also be added to each inner block. Otherwise the slots those
            ' blocks fill stay Nothing, and rowIds keeps 0 in the values passed to the three
            ' controls further down.
            Case 415, 416, 417
                title = StringTable.GetResourceString(889648)
                ' 310 is the highest slot this block writes (the status row in items(310)). It
                ' must stay at least that high for every one of the three ids.
                tableCount = 310
                ReDim items(tableCount)
                ' The extra -5 comes before True, as case 366 passes -2.
                layout.AddPanel(290, 275, -5, True)
                ' Only the summary's id number and label list change between the three procedures.
                Select Case procedureId
                    ' Across the three ids only the summary's second value (2389, 2397, 2401) and
                    ' its list string change. The 0 and the 260 stay the same.
                    Case 415
                        items(1) = layout.BuildSummary(0, 2389, layout.FormatList(StringTable.GetResourceString(969459), ""), 260)
                    Case 416
                        items(1) = layout.BuildSummary(0, 2397, layout.FormatList(StringTable.GetResourceString(969671), ""), 260)
                    Case 417
                        items(1) = layout.BuildSummary(0, 2401, layout.FormatList(StringTable.GetResourceString(969827), ""), 260)
                End Select
                items(294) = layout.AddHeader(StringTable.GetResourceString(177716))
                ' Slot 7's lookup differs by id in its third number (2301, 2472, 2473), its fourth
                ' (3747, 3748, 3749) and its second string. The label, the 2 and the 175 stay the
                ' same.
                Select Case procedureId
                    Case 415
                        items(7) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2301, 3747, StringTable.GetResourceString(970021), 175)
                    Case 416
                        items(7) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2472, 3748, StringTable.GetResourceString(907186), 175)
                    Case 417
                        items(7) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 2, 2473, 3749, StringTable.GetResourceString(969109), 175)
                End Select
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                items(9) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' Only this block uses header string 970100 here. The other cases use 301357.
                items(293) = layout.AddHeader(StringTable.GetResourceString(970100))
                ' This is the block's only InputSpreadsheet button, in slot 37.
                items(37) = layout.BuildToolButton(Enums._ToolButton.InputSpreadsheet)
                ' The last number passed in this run climbs from 3750 at slot 26 to 3763 at slot
                ' 4, in call order, and 3759 is never passed. The text box in slot 130 takes no
                ' such number.
                items(26) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(921375), 0, 2390, 3750, StringTable.GetResourceString(970189), 160)
                ' Slots 35 and 45 share label 970270, and slots 30 and 40 share 970463. Slot 45
                ' passes 2 as its third value where the other three pass 0.
                items(35) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(970270), 0, 2391, 3751, StringTable.GetResourceString(970327))
                items(30) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(970463), 0, 2392, 3752, StringTable.GetResourceString(970522))
                items(45) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(970270), 2, 2393, 3753, StringTable.GetResourceString(970609))
                items(40) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(970463), 0, 2394, 3754, StringTable.GetResourceString(970734))
                ' The integer inputs mix IntegerRange2To100 (slots 129 and 117) with Int_1to100
                ' (slots 119, 128 and 131), all with 513. Slots 128 and 131 pass 21503 as the
                ' second string, and the rest pass 2681.
                items(129) = layout.BuildRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(970859), StringTable.GetResourceString(2681), 513, 3755)
                items(119) = layout.BuildRangeInput(Enums._RangeType.Int_1to100, StringTable.GetResourceString(970906), StringTable.GetResourceString(2681), 513, 3756)
                items(117) = layout.BuildRangeInput(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(970947), StringTable.GetResourceString(2681), 513, 3757)
                items(128) = layout.BuildRangeInput(Enums._RangeType.Int_1to100, StringTable.GetResourceString(971040), StringTable.GetResourceString(21503), 513, 3758)
                items(130) = layout.BuildControl(Enums._ButtonType.MultiLineTextBox, StringTable.GetResourceString(971133), StringTable.GetResourceString(971150))
                items(131) = layout.BuildRangeInput(Enums._RangeType.Int_1to100, StringTable.GetResourceString(971211), StringTable.GetResourceString(21503), 513, 3760)
                ' A spacer of 10 in slot 29.
                items(29) = layout.BuildVertSpacer(10)
                ' This is the only BuildLookupControl call that passes 1 as its third value.
                items(36) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(971292), 1, 2383, 3761, StringTable.GetResourceString(971341))
                ' Both Int_GT0 inputs pass 514, with second strings 2701 and 2681.
                items(34) = layout.BuildRangeInput(Enums._RangeType.Int_GT0, StringTable.GetResourceString(971354), StringTable.GetResourceString(2701), 514, 3762)
                items(4) = layout.BuildRangeInput(Enums._RangeType.Int_GT0, StringTable.GetResourceString(971435), StringTable.GetResourceString(2681), 514, 3763)
                items(296) = layout.AddHeader(StringTable.GetResourceString(824698))
                ' The effect inputs differ by id. 415 builds four input and list-box pairs (slots
                ' 3/240, 118/241, 123/242, 32/33) and four title labels, 190 to 193. 416 builds
                ' two pairs and labels 190 to 191. 417 builds three pairs and labels 190 to 192,
                ' and no tool button. Slots such as 164, 33, 193 and 242 therefore stay Nothing
                ' for some ids.
                Select Case procedureId
                    Case 415
                        ' The tool button in slot 164 differs by id: OddsRatio for 415, StdDev for
                        ' 416.
                        items(164) = layout.BuildToolButton(Enums._ToolButton.OddsRatio)
                        ' For every id, slot 31 is a lookup with label 867434, 0 and width 110.
                        ' Its fourth number runs 3764, 3765, 3766 in id order.
                        items(31) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2326, 3764, StringTable.GetResourceString(971528), 110)
                        ' Prop01 with 835 matches slot 3 in case 366.
                        items(3) = layout.BuildRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(971864), StringTable.GetResourceString(892473), 835, 3767)
                        layout.EndUpdate()
                        ' Each list box built right after an effect input passes that input's
                        ' label id as its second argument: 971864 here matches items(3) above. The
                        ' same pairing holds for every such list box in cases 366 and 415 to 417.
                        ' Change the input's label id and the list box's second argument together.
                        items(240) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(971917), StringTable.GetResourceString(971864), 110)
                        layout.BeginUpdate()
                        items(118) = layout.BuildRangeInput(Enums._RangeType.PDiff_Full_LEP5_NE0, StringTable.GetResourceString(971940), StringTable.GetResourceString(89529), 938, 3771)
                        layout.EndUpdate()
                        items(241) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(971993), StringTable.GetResourceString(971940), 110)
                        layout.BeginUpdate()
                        items(123) = layout.BuildRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(972016), StringTable.GetResourceString(871349), 444, 3772)
                        layout.EndUpdate()
                        items(242) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972055), StringTable.GetResourceString(972016), 110)
                        layout.BeginUpdate()
                        ' Slot 32 is a Ratio_NE1 input only for id 415. Id 416 writes slot 32
                        ' later with a StdDevRange input, and id 417 leaves it empty.
                        items(32) = layout.BuildRangeInput(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(972078), StringTable.GetResourceString(867905), 444, 3773)
                        layout.EndUpdate()
                        items(33) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972129), StringTable.GetResourceString(972078), 110)
                        layout.BeginUpdate()
                        ' Slot 2 ends each branch's inputs: Prop01 for 415, Unbounded for 416 and
                        ' HR for 417.
                        items(2) = layout.BuildRangeInput(Enums._RangeType.Prop01, StringTable.GetResourceString(972152), StringTable.GetResourceString(89543), 336, 3768)
                        ' Four title labels, in slots 190 to 193, only for this id.
                        items(190) = layout.AddTitleLabel(StringTable.GetResourceString(972201))
                        items(191) = layout.AddTitleLabel(StringTable.GetResourceString(972302))
                        items(192) = layout.AddTitleLabel(StringTable.GetResourceString(972409))
                        items(193) = layout.AddTitleLabel(StringTable.GetResourceString(972516))
                    Case 416
                        items(164) = layout.BuildToolButton(Enums._ToolButton.StdDev)
                        items(31) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2474, 3765, StringTable.GetResourceString(972678), 110)
                        ' All three inputs of id 416 use Unbounded, with fourth values 1772, 1793
                        ' and 1773.
                        items(3) = layout.BuildRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(972733), StringTable.GetResourceString(9731), 1772, 3774)
                        layout.EndUpdate()
                        items(240) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972774), StringTable.GetResourceString(972733), 110)
                        layout.BeginUpdate()
                        items(118) = layout.BuildRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(972795), StringTable.GetResourceString(21503), 1793, 3776)
                        layout.EndUpdate()
                        ' Id 417 reuses string 972848 for its own list box in slot 241.
                        items(241) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972848), StringTable.GetResourceString(972795), 110)
                        layout.BeginUpdate()
                        items(2) = layout.BuildRangeInput(Enums._RangeType.Unbounded, StringTable.GetResourceString(972871), StringTable.GetResourceString(21503), 1773, 3775)
                        items(190) = layout.AddTitleLabel(StringTable.GetResourceString(972908))
                        items(191) = layout.AddTitleLabel(StringTable.GetResourceString(973029))
                    Case 417
                        items(31) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 2437, 3766, StringTable.GetResourceString(969228), 110)
                        ' The inputs of id 417 use HR, RateDiff, RateRatio and HR, all with 938.
                        items(3) = layout.BuildRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(973130), StringTable.GetResourceString(871349), 938, 3777)
                        layout.EndUpdate()
                        items(240) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973183), StringTable.GetResourceString(973130), 110)
                        layout.BeginUpdate()
                        items(118) = layout.BuildRangeInput(Enums._RangeType.RateDiff, StringTable.GetResourceString(973206), StringTable.GetResourceString(89536), 938, 3779)
                        items(241) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(972848), StringTable.GetResourceString(973206), 110)
                        layout.BeginUpdate()
                        items(123) = layout.BuildRangeInput(Enums._RangeType.RateRatio, StringTable.GetResourceString(973259), StringTable.GetResourceString(871349), 938, 3731)
                        items(242) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973310), StringTable.GetResourceString(973259), 110)
                        layout.BeginUpdate()
                        items(2) = layout.BuildRangeInput(Enums._RangeType.HR, StringTable.GetResourceString(973333), StringTable.GetResourceString(21503), 938, 3778)
                        items(190) = layout.AddTitleLabel(StringTable.GetResourceString(973382))
                        items(191) = layout.AddTitleLabel(StringTable.GetResourceString(973483))
                        items(192) = layout.AddTitleLabel(StringTable.GetResourceString(973590))
                End Select
                items(303) = layout.AddSubTitle(StringTable.GetResourceString(973699))
                Select Case procedureId
                    Case 415
                        ' 415 and 417 fill slots 43 and 44. 416 fills 32 and 44 instead, so
                        ' items(43) stays Nothing for 416.
                        items(43) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973738), 0, 2386, 1394)
                        items(44) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973797), 0, 2385, 1395)
                    Case 416
                        ' StdDevRange with 1773 uses the same fourth value as slot 2 for id 416.
                        items(32) = layout.BuildRangeInput(Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 1396)
                        items(44) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973852), 0, 2388, 1397)
                    Case 417
                        items(43) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973738), 2, 2387, 1398)
                        items(44) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973797), 0, 2385, 1399)
                End Select
                ' A spacer of 5 in slot 309.
                items(309) = layout.BuildVertSpacer(5)
                ' rowIds(3) has indexes 0 to 3, and only 1 to 3 are used. Each id supplies three
                ' consecutive numbers for the final argument of the three controls that follow, so
                ' those controls are built once for all ids. For 416, items(41) gets 1409,
                ' items(6) gets 1410 and items(42) gets 1411. The outer Case admits only 415, 416
                ' and 417, so one of these branches always runs.
                Dim rowIds(3) As Integer
                Select Case procedureId
                    Case 415
                        rowIds(1) = 1400
                        rowIds(2) = 1401
                        rowIds(3) = 1402
                    Case 416
                        rowIds(1) = 1409
                        rowIds(2) = 1410
                        rowIds(3) = 1411
                    Case 417
                        rowIds(1) = 1412
                        rowIds(2) = 1413
                        rowIds(3) = 1414
                End Select
                ' These three controls are shared by all ids. The lookup passes 0 and width 110,
                ' like slot 31.
                items(41) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(973913), 0, 2384, rowIds(1), StringTable.GetResourceString(973992), 110)
                items(6) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(974005), StringTable.GetResourceString(974092), 510, rowIds(2))
                ' The COV input passes 962 and string 937544. Cases 254 and 255 use that string
                ' for their Corr_GTNeg1_LT1 inputs.
                items(42) = layout.BuildRangeInput(Enums._RangeType.COV, StringTable.GetResourceString(974101), StringTable.GetResourceString(937544), 962, rowIds(3))
                ' AddPanel(380, 110) appears only here. Its panel holds header 298, the lookup in
                ' slot 48 and the combo box in slot 49.
                layout.AddPanel(380, 110)
                items(298) = layout.AddHeader(StringTable.GetResourceString(974188))
                ' This is the only BuildLookupControl call that passes "" as its string.
                items(48) = layout.BuildLookupControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(974301), 0, 2395, 662, "")
                items(49) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974402), StringTable.GetResourceString(974429))
                layout.AddPanel(180, 60)
                items(297) = layout.AddHeader(StringTable.GetResourceString(845779))
                items(11) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = layout.AddNumberedCheckBox(112)
                layout.EndUpdate()
                items(112) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                ' The check boxes in slots 91 and 92 come between BeginUpdate and
                ' AddFirstCheckBox. No other case builds anything at that point.
                items(91) = layout.AddCheckBox(StringTable.GetResourceString(974546), 1, 664, StringTable.GetResourceString(974597))
                ' BaseTop is read when this call runs, so if earlier calls change BaseTop, moving
                ' this line changes the value passed.
                items(92) = layout.AddCheckBox(StringTable.GetResourceString(974606), 1, 665, layout.BaseTop + 20)
                items(179) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                items(310) = layout.AddStatusRow()
                items(47) = layout.AddSecondCheckBox()
                items(301) = layout.AddOptionRow()
                ' Slots 20 and 100 hold the Power and Alpha labels, as in case 366.
                items(20) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The same string ids per procedure are used again for the chart options below.
                ' Keep this block and that one in step.
                Select Case procedureId
                    Case 415
                        items(22) = layout.AddListItem(StringTable.GetResourceString(906064), 5, 3361, 2331, 0, 0, 0)
                        items(46) = layout.AddListItem(StringTable.GetResourceString(954900), 5, 3361, 2331, 0, 0, 0)
                    Case 416
                        items(22) = layout.AddListItem(StringTable.GetResourceString(847405), 5, 3361, 2331, 0, 0, 0)
                        items(46) = layout.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                    Case 417
                        items(22) = layout.AddListItem(StringTable.GetResourceString(974659), 5, 3361, 2331, 0, 0, 0)
                        items(46) = layout.AddListItem(StringTable.GetResourceString(906121), 5, 3361, 2331, 0, 0, 0)
                End Select
                ' Slots 101 and 102 end the report list for all three ids.
                items(101) = layout.AddListItem(StringTable.GetResourceString(974704), 5, 3361, 2331, 0, 0, 0)
                items(102) = layout.AddListItem(StringTable.GetResourceString(974753), 5, 3361, 2331, 0, 0, 0)
                items(302) = layout.AddHeader(StringTable.GetResourceString(846160))
                items(13) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Each procedure gets its own button id.
                Select Case procedureId
                    Case 415
                        PanelBuilder.AddSmallButtons(2402, items, layout, 150)
                    Case 416
                        PanelBuilder.AddSmallButtons(2403, items, layout, 150)
                    Case 417
                        PanelBuilder.AddSmallButtons(2404, items, layout, 150)
                End Select
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                ' 415 gets a wider chart area for its list options than 416 and 417.
                Select Case procedureId
                    Case 415
                        layout.SetSize(180, 60)
                    Case 416
                        layout.SetSize(160, 60)
                    Case 417
                        layout.SetSize(160, 60)
                End Select
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' These string ids repeat the per-procedure report list items above, id for id.
                Select Case procedureId
                    Case 415
                        items(106) = layout.AddListOption(StringTable.GetResourceString(906064), 5, 3361, 2332, 0, 0, 0)
                        items(107) = layout.AddListOption(StringTable.GetResourceString(954900), 5, 3361, 2332, 0, 0, 0)
                    Case 416
                        items(106) = layout.AddListOption(StringTable.GetResourceString(847405), 5, 3361, 2332, 0, 0, 0)
                        items(107) = layout.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                    Case 417
                        items(106) = layout.AddListOption(StringTable.GetResourceString(974659), 5, 3361, 2332, 0, 0, 0)
                        items(107) = layout.AddListOption(StringTable.GetResourceString(906121), 5, 3361, 2332, 0, 0, 0)
                End Select
                ' Slot 108 uses string 974778, while report list item 101 uses 974704. Slots 109
                ' and 102 both use 974753.
                items(108) = layout.AddListOption(StringTable.GetResourceString(974778), 5, 3361, 2332, 0, 0, 0)
                items(109) = layout.AddListOption(StringTable.GetResourceString(974753), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                layout.SaveCursor()
                ' SetSize(130, 140) is followed by nine combo boxes in the first column. One of
                ' them is built between EndUpdate and BeginUpdate.
                layout.SetSize(130, 140)
                ' Slots 157 and 155, with 846740/841709 and 882133/841731, match case 366 and case
                ' 255.
                items(157) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974803), StringTable.GetResourceString(974826))
                items(165) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974845), StringTable.GetResourceString(974868))
                items(160) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974881), StringTable.GetResourceString(974904))
                items(161) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974931), StringTable.GetResourceString(974954))
                ' items(166) is built between EndUpdate and BeginUpdate, like the linked check
                ' box.
                layout.EndUpdate()
                items(166) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(974991), StringTable.GetResourceString(975014))
                layout.BeginUpdate()
                items(154) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975051), StringTable.GetResourceString(975074))
                items(163) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975079), StringTable.GetResourceString(975102))
                layout.RestoreCursor()
                ' The second column starts at 350 here, where the other cases use 325.
                layout.SetPosition(350, 45, 140)
                ' Only 415 builds items(159). For 416 and 417 that slot stays Nothing.
                Select Case procedureId
                    Case 415
                        ' Slots 151, 152, 156 and 158 are built for every id with different
                        ' strings. Slot 156's second string, 868787, is the same for all three.
                        items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868739), StringTable.GetResourceString(127781))
                        items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                        items(156) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975107), StringTable.GetResourceString(868787))
                        items(158) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975132), StringTable.GetResourceString(868819))
                        items(159) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975157), StringTable.GetResourceString(868853))
                    Case 416
                        items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975184), StringTable.GetResourceString(921225))
                        items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910506), StringTable.GetResourceString(910529))
                        items(156) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975207), StringTable.GetResourceString(868787))
                        items(158) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
                    Case 417
                        items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975232), StringTable.GetResourceString(941644))
                        items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975257), StringTable.GetResourceString(942563))
                        items(156) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975282), StringTable.GetResourceString(868787))
                        items(158) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975307), StringTable.GetResourceString(975334))
                End Select
                ' Slots 178 and 162 come after the inner Select, so they are built for every id in
                ' the second column.
                items(178) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906430), StringTable.GetResourceString(906145))
                ' Strings 900805 and 900651 appear only in this call.
                items(162) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))

            ' Case 254 has three panels, two correlation inputs and a three-entry report list. Its
            ' combo column is split by SaveCursor, RestoreCursor and SetPosition.
            Case 254
                title = StringTable.GetResourceString(878039)
                ' 303 is the highest slot this case writes (the status row in items(303)).
                tableCount = 303
                ReDim items(tableCount)
                layout.AddPanel(198, 270, True)
                ' BuildSummary gets 6, 990 and 160. AddSmallButtons below gets 991.
                items(1) = layout.BuildSummary(6, 990, layout.FormatList(StringTable.GetResourceString(975343), ""), 160)
                ' Header 177716 takes slot 302 here and in case 255. In case 366 and the shared
                ' block, slot 302 holds header 846160.
                items(302) = layout.AddHeader(StringTable.GetResourceString(177716))
                ' String 878214, the label of the lookup lists in case 366 and the shared block,
                ' is this list box's second string.
                items(5) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(975458), StringTable.GetResourceString(878214), 200)
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                ' Header 277655 in slot 39 appears only here and in case 255.
                items(39) = layout.AddHeader(StringTable.GetResourceString(277655))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                items(7) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2751)
                items(6) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = layout.AddHeader(StringTable.GetResourceString(301357))
                ' Label 202540 comes back as the second argument of the combo box in slot 155
                ' below.
                items(4) = layout.BuildRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 993, 1027)
                ' Case 255 repeats N_GE2 with 992 and 2681 for its slot 5, with 2096 in place of
                ' 2091.
                items(8) = layout.BuildRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(975479), StringTable.GetResourceString(2681), 992, 2091)
                items(294) = layout.AddHeader(StringTable.GetResourceString(824698))
                ' Both Corr inputs pass 341. Their second strings are 2675 and 937544.
                items(2) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(975540), StringTable.GetResourceString(2675), 341, 2089)
                items(3) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(975599), StringTable.GetResourceString(937544), 341, 2090)
                ' AddPanel(80, 60) opens the narrowest option panel, and SetSize(80, 60) below
                ' matches its width.
                layout.AddPanel(80, 60)
                items(296) = layout.AddHeader(StringTable.GetResourceString(845779))
                items(11) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box points at slot 46, as in case 157.
                items(28) = layout.AddNumberedCheckBox(46)
                layout.EndUpdate()
                items(46) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                ' This case passes OneGroupN, as case 297 does.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, layout)
                items(161) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                ' The status row takes slot 303, the highest slot.
                items(303) = layout.AddStatusRow()
                items(47) = layout.AddSecondCheckBox()
                items(300) = layout.AddOptionRow()
                ' The chart options below repeat these three labels in the same order.
                items(20) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = layout.AddListItem(StringTable.GetResourceString(975662), 5, 3361, 2331, 0, 0, 0)
                items(301) = layout.AddHeader(StringTable.GetResourceString(846160))
                items(13) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons is called without a section writer.
                PanelBuilder.AddSmallButtons(991, items, layout, 150)
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                layout.SetSize(80, 60)
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(33) = layout.AddListOption(StringTable.GetResourceString(975662), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                layout.SaveCursor()
                ' SetSize(115, 140) precedes four combo boxes. Three more follow SetPosition.
                layout.SetSize(115, 140)
                items(150) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975681), StringTable.GetResourceString(846552))
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                items(156) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975712), StringTable.GetResourceString(975733))
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                layout.RestoreCursor()
                ' The middle value of SetPosition differs by case: 90 in case 157, 60 here, 57 in
                ' case 255 and 45 in the shared block.
                layout.SetPosition(325, 60, 140)
                items(157) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975758), StringTable.GetResourceString(975783))
                ' Case 255 reuses second string 975817 for its slot 150.
                items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975792), StringTable.GetResourceString(975817))

            ' Case 255 has five subtitles and three BuildIndexedItem inputs. Its combo column is
            ' split by SaveCursor, RestoreCursor and SetPosition.
            Case 255
                title = StringTable.GetResourceString(878039)
                ' 309 is the highest slot this case writes (the subtitle in items(309)).
                tableCount = 309
                ReDim items(tableCount)
                layout.AddPanel(265, 270, True)
                ' BuildSummary gets 4, 999 and 177. AddSmallButtons below gets 1007.
                items(1) = layout.BuildSummary(4, 999, layout.FormatList(StringTable.GetResourceString(975826), ""), 177)
                items(302) = layout.AddHeader(StringTable.GetResourceString(177716))
                ' This list box passes 220 and takes 878214 as its second string, like slot 5 in
                ' case 254.
                items(7) = layout.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(975911), StringTable.GetResourceString(878214), 220)
                items(38) = layout.AddHeader(StringTable.GetResourceString(247586))
                items(39) = layout.AddHeader(StringTable.GetResourceString(277655))
                items(292) = layout.AddHeader(StringTable.GetResourceString(841678))
                ' Power is in slot 10 and Alpha in slot 9, the highest slots they use in any case.
                items(10) = layout.BuildRangeInput(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = layout.BuildRangeInput(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = layout.AddHeader(StringTable.GetResourceString(301357))
                ' The subtitles 305 to 309 are built in slot order here, unlike the subtitles in
                ' case 169.
                items(305) = layout.AddSubTitle(StringTable.GetResourceString(975932))
                ' NGroup2 passes 1003 and 2701. The N_GE2 input in slot 5 passes 992.
                items(6) = layout.BuildRangeInput(Enums._RangeType.NGroup2, StringTable.GetResourceString(975943), StringTable.GetResourceString(2701), 1003, 2097)
                items(5) = layout.BuildRangeInput(Enums._RangeType.N_GE2, StringTable.GetResourceString(975996), StringTable.GetResourceString(2681), 992, 2096)
                items(306) = layout.AddSubTitle(StringTable.GetResourceString(976049))
                ' The BuildIndexedItem calls end with 1, 1 and then 2 for slot 3.
                items(12) = layout.BuildIndexedItem(Enums._RangeType.N_GE2_N1, StringTable.GetResourceString(976060), StringTable.GetResourceString(976085), StringTable.GetResourceString(74384), 1)
                items(11) = layout.BuildIndexedItem(Enums._RangeType.N_GE2_K1, StringTable.GetResourceString(976138), StringTable.GetResourceString(976163), StringTable.GetResourceString(276833), 1)
                items(294) = layout.AddHeader(StringTable.GetResourceString(824698))
                items(307) = layout.AddSubTitle(StringTable.GetResourceString(976216))
                ' The Corr inputs in slots 2, 4 and 8 pass 1000, 1002 and 1006, with last values
                ' 2093, 2094 and 2098.
                items(2) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(976269), StringTable.GetResourceString(2675), 1000, 2093)
                items(308) = layout.AddSubTitle(StringTable.GetResourceString(976350))
                items(3) = layout.BuildIndexedItem(Enums._RangeType.Corr_GTNeg1_LT1_CA1, StringTable.GetResourceString(976403), StringTable.GetResourceString(976430), StringTable.GetResourceString(3465), 2)
                items(4) = layout.BuildRangeInput(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(976507), StringTable.GetResourceString(937544), 1002, 2094)
                ' Subtitle 180616 goes in slot 309, the highest slot. Cases 169 and 297 use the
                ' same string for subtitle 310.
                items(309) = layout.AddSubTitle(StringTable.GetResourceString(180616))
                items(8) = layout.BuildRangeInput(Enums._RangeType.Corr_LT_P5, StringTable.GetResourceString(976592), StringTable.GetResourceString(2675), 1006, 2098)
                ' AddPanel(130, 60) is matched by SetSize(130, 60) below.
                layout.AddPanel(130, 60)
                items(296) = layout.AddHeader(StringTable.GetResourceString(845779))
                ' This case puts the first check box in slot 115, where most cases use slot 11
                ' (182 in cases 169 and 297).
                items(115) = layout.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box points at 112, as in case 366 and the shared block.
                items(28) = layout.AddNumberedCheckBox(112)
                layout.EndUpdate()
                items(112) = layout.AddLinkedCheckBox()
                layout.BeginUpdate()
                ' This case passes TwoGroupN, as case 169 does.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, layout)
                items(179) = layout.AddFirstCheckBox()
                items(90) = layout.AddThirdCheckBox()
                ' The status row takes slot 304, below the highest slot, 309.
                items(304) = layout.AddStatusRow()
                items(47) = layout.AddSecondCheckBox()
                items(300) = layout.AddOptionRow()
                ' The chart options below repeat these four labels in the same order.
                items(20) = layout.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = layout.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = layout.AddListItem(StringTable.GetResourceString(976651), 5, 3361, 2331, 0, 0, 0)
                items(31) = layout.AddListItem(StringTable.GetResourceString(976688), 5, 3361, 2331, 0, 0, 0)
                items(301) = layout.AddHeader(StringTable.GetResourceString(846160))
                items(13) = layout.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Only CaptionId14 is set here, to 118, which no other line of this case writes as
                ' a slot. Cases 169 and 297 also set CaptionId20.
                Dim sectionWriter As PanelBuilder.PassSectionWriter
                sectionWriter.CaptionId14 = 118
                ' Only cases 297 and 255 pass a section writer to AddSmallButtons.
                PanelBuilder.AddSmallButtons(1007, sectionWriter, items, layout, 150)
                layout.AddPanel(170, 150)
                items(18) = layout.AddChartHeader()
                layout.SetSize(130, 60)
                items(21) = layout.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = layout.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(33) = layout.AddListOption(StringTable.GetResourceString(976651), 5, 3361, 2332, 0, 0, 0)
                items(34) = layout.AddListOption(StringTable.GetResourceString(976688), 5, 3361, 2332, 0, 0, 0)
                items(19) = layout.AddHeader(StringTable.GetResourceString(846438))
                layout.SaveCursor()
                layout.SetSize(100, 140)
                items(154) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976693), StringTable.GetResourceString(976714))
                ' Label 906154 is shared with slot 153 in case 366.
                items(153) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(976743))
                ' Slots 155 and 157 use the same strings as in case 366 and the shared block.
                items(155) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(157) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                layout.RestoreCursor()
                ' Like cases 157 and 254, this case starts its second column at 325, ending with
                ' 140.
                layout.SetPosition(325, 57, 140)
                ' Second string 975817 is also used by slot 152 in case 254.
                items(150) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976772), StringTable.GetResourceString(975817))
                items(151) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976799), StringTable.GetResourceString(976830))
                items(152) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976843), StringTable.GetResourceString(976874))
                ' The second argument 976688 is the label of the report list item in slot 31 and
                ' the chart option in slot 34.
                items(123) = layout.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976887), StringTable.GetResourceString(976688))
        End Select
    End Sub
End Module
