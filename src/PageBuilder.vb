' Builds one form page, picked by page number, by calling builder methods on a shared panel object
' and storing each returned string in a numbered slot of a string array. Pages 570 to 574 follow
' one template: title and slot count, then a first panel of summary, labels, hidden, list and
' range fields, then a second panel of check boxes and a list, then an option list and two groups
' of combo-box parameter controls. Pages differ only in a few fields, resource ids and numbers.
' Calls such as SetSize, SaveCursor and EndUpdate fill no slot, so their place between
' slot-filling calls is part of each case.
Imports Pass2023

''' <summary>
''' The module holds no fields, so FillPage keeps nothing between calls; all of its output goes
''' through its ByRef arguments and through the calls it makes on panel.
''' </summary>
Module PageBuilder
    ''' <summary>
    ''' p selects the page and is only read; ttl, num_ser and textbox are written; panel is only
    ''' called, never reassigned. For a matched page, textbox comes back as a fresh array of 343
    ''' slots, indices 0 to 342, and each used slot holds the string one builder call returned. Slot
    ''' 0 and every slot a page skips stay Nothing. If a builder call throws, the title, the count
    ''' and the new array are already assigned, so textbox is left partly filled.
    ''' </summary>
    Public Sub FillPage(ByRef p As Integer, ByRef ttl As String, ByRef num_ser As Integer, ByRef textbox As String(), ByRef panel As PanelBuilder.PanelContext)

        ' There is no Case Else, so a p outside 570 to 574 assigns nothing: ttl, num_ser and the
        ' caller's array come back unchanged and panel is never called. Each Case is its own block
        ' scope, which is why every case can declare its own heading, body, text, col1 to col5 and
        ' columns without clashing.
        Select Case p

            ' Page 570 differs from the others in its first panel number (226), in slot 31's
            ' arguments, in a Diff_Small_NE0 range for slot 3, in having no flag fields and no
            ' slots 7 or 10, and in its eight list items, seven options, button id 3033 and twelve
            ' parameter controls.
            Case 570
                ' All five cases set the same title resource and the same slot count of 342.
                ttl = StringTable.GetResourceString(878039)
                num_ser = 342
                ' ReDim without Preserve throws away the caller's array and allocates indices 0 to
                ' num_ser, which gives 343 slots for 342. The highest index written on any page is
                ' 342 (the first list item), so num_ser cannot drop below that without an
                ' IndexOutOfRangeException. This must stay ahead of every textbox assignment.
                ReDim textbox(num_ser)

                ' Opens the first panel. Only the first argument changes between pages (226, 245,
                ' 264, 244, 217), while 270 and True are the same in every case, so any per-page
                ' difference in this call lives in that one number.
                panel.AddPanel(226, 270, True)

                ' Heading and body are fetched separately and joined with resource 39637 between
                ' them. That same resource is the only separator used in this method, here and in
                ' both column-header strings.
                Dim heading As String = StringTable.GetResourceString(1116519)
                Dim body As String = StringTable.GetResourceString(1116546)
                Dim text As String = heading & StringTable.GetResourceString(39637) & body
                ' FormatList runs first on the joined text with an empty second argument, and its
                ' result is what BuildSummary receives. The leading 1 passed to BuildSummary is
                ' the same number as the slot it fills. This block is identical on all five pages.
                textbox(1) = panel.BuildSummary(1, 3006, panel.FormatList(text, ""), 160)

                ' Both labels share every argument except the text and the third value, which is
                ' -3 here and 17 on the next call, a gap of 20. All five pages use these same two
                ' labels.
                textbox(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                textbox(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                ' The texts of hidden fields 303 and 304 (resources 277655 and 247586) reappear as
                ' the second text of parameter controls 159 and 155 at the end of the case, so a
                ' change to either resource id should be checked against the other place.
                textbox(303) = panel.AddHiddenField(StringTable.GetResourceString(277655))

                textbox(304) = panel.AddHiddenField(StringTable.GetResourceString(247586))
                ' Hidden field 292 sits between the two hidden fields above and the two range
                ' fields below on every page.
                textbox(292) = panel.AddHiddenField(StringTable.GetResourceString(841678))

                ' Slots 9 and 8 label their range fields with resources 841709 and 841731. Those
                ' same two label ids come back as list items 20 and 308, options 21 and 310, and
                ' parameter controls 159 and 155, so the four places stay in step only if they are
                ' edited together.
                textbox(9) = panel.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The last argument is 4194 on this page and 4199 on the other four; it is the
                ' only difference between pages in this pair of range fields.
                textbox(8) = panel.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4194)

                ' Hidden field 293 comes right before the header strings for the first list field
                ' and is the same on every page.
                textbox(293) = panel.AddHiddenField(StringTable.GetResourceString(301357))
                Dim col1 As String = StringTable.GetResourceString(919854)
                Dim col2 As String = StringTable.GetResourceString(933600)
                Dim col3 As String = StringTable.GetResourceString(933635)
                Dim col4 As String = StringTable.GetResourceString(933672)
                ' Joins four headers into one string with a separator between each pair, so there
                ' are three separators and none at the ends: with headers A, B, C, D and separator
                ' S, the result is ASBSCSD. An empty header still gets its separators on both
                ' sides.
                Dim columns As String = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4

                ' This is the first list field, fed the four-column string. The second list field,
                ' in slot 323, passes the same label, the same 0 and the same trailing 325. It
                ' differs only in 1785 and 3262 against 1781 and 3261 here, and in having five
                ' columns.
                textbox(313) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, columns, 325)
                ' Range fields 6, 317, 117, 118 and 329 follow the first list field. Slots 317 and
                ' 117 are repeated argument for argument by slots 320 and 321 after the second
                ' list field. Slots 118 and 322 differ only in the last number, 3283 against 3285.
                textbox(6) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textbox(317) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(117) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(118) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                textbox(329) = panel.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)

                ' Percent field 330 matches slot 328 after the second list, except for its last
                ' number: 3289 against 3287.
                textbox(330) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' col1 to col4 are reused for the second list's headers. The first columns string
                ' has already been passed on, and .NET strings are immutable, so overwriting these
                ' variables does not alter what the earlier AddListField call received.
                col1 = StringTable.GetResourceString(920022)
                col2 = StringTable.GetResourceString(920061)
                col3 = StringTable.GetResourceString(920090)
                col4 = StringTable.GetResourceString(920119)
                ' col5 is declared only here because only the second list has a fifth header.
                Dim col5 As String = StringTable.GetResourceString(920148)
                ' This is the same join as before, with four separators: headers A to E and
                ' separator S give ASBSCSDSE.
                columns = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4 & StringTable.GetResourceString(39637) & col5
                textbox(323) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, columns, 325)
                textbox(320) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(321) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(322) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)

                textbox(328) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Slot 4's IntegerRange2To100 field and hidden field 294 are identical on all five
                ' pages.
                textbox(4) = panel.AddRangeField(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                textbox(294) = panel.AddHiddenField(StringTable.GetResourceString(1116569))
                ' Slot 31 is the page-specific list field. Here it passes 3024, 4211 and resource
                ' 1116656 as its sixth argument, where list fields 313 and 323 pass their joined
                ' headers. Pages 571 to 573 pass 3025 and resource 1116884 with their own fifth
                ' number (4212, 4232, 4237). Page 574 never assigns slot 31, so that slot stays
                ' Nothing there.
                textbox(31) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3024, 4211, StringTable.GetResourceString(1116656), 180)


                ' This page has range fields 2, 3 and 5 only, and no flag fields. Slot 3 uses the
                ' Diff_Small_NE0 range type, which no other page uses for any slot.
                textbox(2) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116667), StringTable.GetResourceString(89536), 960, 4217)
                textbox(3) = panel.AddRangeField(Enums._RangeType.Diff_Small_NE0, StringTable.GetResourceString(1116738), StringTable.GetResourceString(89536), 961, 4218)
                ' Slot 5 passes the same arguments on every page except 573, which changes its
                ' second text to resource 89543.
                textbox(5) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116801), StringTable.GetResourceString(879719), 959, 4216)

                ' The second panel is opened with two arguments and no True; this call is the same
                ' on all five pages.
                panel.AddPanel(185, 60)

                ' Hidden field 296 is the second panel's first entry on every page, ahead of check
                ' box 11, which passes the same text, 1 and 1032 everywhere.
                textbox(296) = panel.AddHiddenField(StringTable.GetResourceString(845779))


                textbox(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 144 equals the slot that AddSeparator fills two calls later, and
                ' that slot is still Nothing when this call runs.
                textbox(28) = panel.AddNumberedCheckBox(144)

                ' EndUpdate, AddSeparator and BeginUpdate run in this fixed order on every page,
                ' and the separator is the only control added between EndUpdate and the following
                ' BeginUpdate. Other additions should stay outside that gap unless the sequence is
                ' deliberately changed.
                panel.EndUpdate()

                textbox(144) = panel.AddSeparator()

                panel.BeginUpdate()
                ' ParseFieldValues receives the whole array right after BeginUpdate, with the same
                ' TwoGroupN type on every page. At this point only the slots assigned above hold
                ' strings. The check boxes, list items, options and parameter controls below are
                ' still Nothing when it runs, so moving an assignment across this call changes
                ' what it sees.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, textbox, panel)
                ' The five check boxes are added in the order First, Third, Extra, Second, Final,
                ' into slots 161, 90, 341, 47 and 300. This order is the same on every page, so
                ' keep it when adding another.
                textbox(161) = panel.AddFirstCheckBox()
                textbox(90) = panel.AddThirdCheckBox()
                textbox(341) = panel.AddExtraCheckBox()
                textbox(47) = panel.AddSecondCheckBox()
                textbox(300) = panel.AddFinalCheckBox()

                ' SetSize(120, 60) is called before the list items here and again before the
                ' options further down; the parameter controls get SetSize(70, 140) instead.
                panel.SetSize(120, 60)

                ' Slot 342 is the highest index on any page and must fit inside num_ser. Every
                ' list item passes 5, 3361, 2331 and three zeros, so only the text and the target
                ' slot change; the options below use 2332 in place of 2331.
                textbox(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                ' After the first item, each item's text matches one option below: 20 pairs with
                ' 21, 308 with 310, 307 with 314, 22 with 311, 316 with 315, 145 with 339 and 331
                ' with 340. The first item, slot 342, has no option partner.
                textbox(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textbox(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textbox(307) = panel.AddListItem(StringTable.GetResourceString(1116866), 5, 3361, 2331, 0, 0, 0)
                textbox(22) = panel.AddListItem(StringTable.GetResourceString(1116875), 5, 3361, 2331, 0, 0, 0)
                textbox(316) = panel.AddListItem(StringTable.GetResourceString(868787), 5, 3361, 2331, 0, 0, 0)
                textbox(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                textbox(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)

                ' Hidden field 301 and text box 13 close the list section with the same arguments
                ' on every page.
                textbox(301) = panel.AddHiddenField(StringTable.GetResourceString(846160))

                textbox(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddPlainButtons gets the array after slot 13 is set and before the third panel's
                ' slots are filled. Its first argument is 3033 on this page, 3036 on pages 571 to
                ' 573 and 3037 on page 574, while 150 and Code1 are shared.
                PanelBuilder.AddPlainButtons(3033, textbox, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The third panel is opened with the same 170, 150 and True on every page, and the
                ' option list in slot 290 is its first entry.
                panel.AddPanel(170, 150, True)

                textbox(290) = panel.AddOptionList()

                ' This repeats the SetSize call made before the list items, so options and items
                ' get the same size call.
                panel.SetSize(120, 60)

                textbox(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textbox(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textbox(314) = panel.AddListOption(StringTable.GetResourceString(1116866), 5, 3361, 2332, 0, 0, 0)
                textbox(311) = panel.AddListOption(StringTable.GetResourceString(1116875), 5, 3361, 2332, 0, 0, 0)
                ' Slot 315 holds the 868787 option here. Pages 571 to 573 put that text in slot
                ' 332 and use 315 for 1116875, and page 574 uses 315 for 1117599, so a slot number
                ' does not name the same option across pages.
                textbox(315) = panel.AddListOption(StringTable.GetResourceString(868787), 5, 3361, 2332, 0, 0, 0)
                textbox(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textbox(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                ' Hidden field 19 ends the option list on every page.
                textbox(19) = panel.AddHiddenField(StringTable.GetResourceString(846438))

                ' SaveCursor and RestoreCursor bracket the first group of parameter controls,
                ' which is preceded by SetSize(70, 140). After RestoreCursor, SetPosition(300, 60,
                ' 140) precedes the second group. Which group a control belongs to depends only on
                ' which side of this bracket its call sits.
                panel.SaveCursor()

                panel.SetSize(70, 140)

                ' Every parameter control on every page passes ComboBox2 and ends with 1132, while
                ' the two texts and the third number vary. Controls 150, 336, 157, 158, 337 and
                ' 338 start the first group on all pages with identical arguments.
                textbox(150) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(892725), 3034, 1132)
                textbox(336) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                textbox(157) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                textbox(158) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                textbox(337) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                textbox(338) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                ' RestoreCursor and SetPosition run back to back on every page, with no control
                ' added between them.
                panel.RestoreCursor()

                panel.SetPosition(300, 60, 140)

                ' Controls 155 and 159 use the label ids of range fields 8 and 9 and the texts of
                ' hidden fields 304 and 303, and they are the same on every page.
                textbox(155) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                textbox(159) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' On this page slots 151 and 152 take the labels of list items 307 and 22 (1116866
                ' and 1116875), with third numbers 3026 and 3027.
                textbox(151) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116866), StringTable.GetResourceString(322462), 3026, 1132)
                textbox(152) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116875), StringTable.GetResourceString(1047109), 3027, 1132)
                ' Slot 160 passes 3028 here; the other four pages pass 3032 with the same texts.
                textbox(160) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 3028, 1132)
                ' Slot 153 closes the second group here and opens it on page 574, while pages 571
                ' to 573 add it inside the first group, before RestoreCursor.
                textbox(153) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
            ' Page 571 extends the template with hidden field 302, list field 14, three flag
            ' fields and range fields 2, 3, 7, 10 and 5. It has ten list items, nine options and
            ' fourteen parameter controls split seven and seven, with first panel number 245 and
            ' button id 3036.
            Case 571
                ttl = StringTable.GetResourceString(878039)
                num_ser = 342
                ' The title, count and reallocation are the same as on page 570, and every slot a
                ' previous call filled is discarded once this runs.
                ReDim textbox(num_ser)

                panel.AddPanel(245, 270, True)


                Dim heading As String = StringTable.GetResourceString(1116519)
                Dim body As String = StringTable.GetResourceString(1116546)
                Dim text As String = heading & StringTable.GetResourceString(39637) & body
                textbox(1) = panel.BuildSummary(1, 3006, panel.FormatList(text, ""), 160)

                textbox(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                textbox(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                ' Slot 302 and list field 14 appear only on this page.
                textbox(302) = panel.AddHiddenField(StringTable.GetResourceString(977105))

                ' List field 14 passes an empty string as its sixth argument, where the other list
                ' fields pass joined headers or a resource. It also ends in 230 instead of 325 or
                ' 180.
                textbox(14) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3035, 4200, "", 230)
                textbox(303) = panel.AddHiddenField(StringTable.GetResourceString(277655))
                textbox(304) = panel.AddHiddenField(StringTable.GetResourceString(247586))
                textbox(292) = panel.AddHiddenField(StringTable.GetResourceString(841678))

                textbox(9) = panel.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Slot 8 ends in 4199 here and on pages 572 to 574.
                textbox(8) = panel.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)

                textbox(293) = panel.AddHiddenField(StringTable.GetResourceString(301357))

                Dim col1 As String = StringTable.GetResourceString(919854)
                Dim col2 As String = StringTable.GetResourceString(933600)
                Dim col3 As String = StringTable.GetResourceString(933635)
                Dim col4 As String = StringTable.GetResourceString(933672)

                Dim columns As String = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4

                ' From hidden field 293 through hidden field 294, the two list fields and their
                ' range fields repeat page 570 exactly.
                textbox(313) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, columns, 325)
                textbox(6) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textbox(317) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(117) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(118) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                textbox(329) = panel.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textbox(330) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                col1 = StringTable.GetResourceString(920022)
                col2 = StringTable.GetResourceString(920061)
                col3 = StringTable.GetResourceString(920090)
                col4 = StringTable.GetResourceString(920119)
                Dim col5 As String = StringTable.GetResourceString(920148)
                columns = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4 & StringTable.GetResourceString(39637) & col5
                textbox(323) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, columns, 325)
                textbox(320) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(321) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(322) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                textbox(328) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                textbox(4) = panel.AddRangeField(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                textbox(294) = panel.AddHiddenField(StringTable.GetResourceString(1116569))
                ' Slot 31 here passes 3025, 4212 and resource 1116884. Pages 572 and 573 keep 3025
                ' and 1116884 and change only the fifth number.
                textbox(31) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3025, 4212, StringTable.GetResourceString(1116884), 180)
                ' Flag fields 325 and 327 precede the range fields, and flag field 326 sits
                ' between slots 10 and 5. Pages 572 and 573 use the same order, and page 574 keeps
                ' it without 325.
                textbox(325) = panel.AddFlagField(StringTable.GetResourceString(869298))
                textbox(327) = panel.AddFlagField(StringTable.GetResourceString(1116929))
                ' Range fields 2 and 7 use Diff_Small_Pos, and 3 and 10 use Unbounded_Small. The
                ' third numbers alternate 960, 961, 960, 961, and the last numbers 4219 to 4222
                ' rise in slot order 2, 3, 7, 10.
                textbox(2) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116976), StringTable.GetResourceString(89536), 960, 4219)
                textbox(3) = panel.AddRangeField(Enums._RangeType.Unbounded_Small, StringTable.GetResourceString(1117051), StringTable.GetResourceString(89536), 961, 4220)
                textbox(7) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117118), StringTable.GetResourceString(937544), 960, 4221)
                textbox(10) = panel.AddRangeField(Enums._RangeType.Unbounded_Small, StringTable.GetResourceString(1117193), StringTable.GetResourceString(89529), 961, 4222)
                textbox(326) = panel.AddFlagField(StringTable.GetResourceString(870215))
                textbox(5) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116801), StringTable.GetResourceString(879719), 959, 4216)

                panel.AddPanel(185, 60)

                textbox(296) = panel.AddHiddenField(StringTable.GetResourceString(845779))

                textbox(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                textbox(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()

                textbox(144) = panel.AddSeparator()

                panel.BeginUpdate()
                ' ParseFieldValues sees more filled slots here than on page 570, among them 14,
                ' 302, 7, 10 and the three flag fields, since all are assigned above this call.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, textbox, panel)

                textbox(161) = panel.AddFirstCheckBox()
                textbox(90) = panel.AddThirdCheckBox()
                textbox(341) = panel.AddExtraCheckBox()
                textbox(47) = panel.AddSecondCheckBox()
                textbox(300) = panel.AddFinalCheckBox()

                panel.SetSize(120, 60)

                ' There are ten list items: slots 318 and 319 are added, items 307 and 22 take the
                ' new texts 1117260 and 1117273, and the 1116875 text moves to slot 318.
                textbox(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                textbox(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textbox(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textbox(307) = panel.AddListItem(StringTable.GetResourceString(1117260), 5, 3361, 2331, 0, 0, 0)
                textbox(22) = panel.AddListItem(StringTable.GetResourceString(1117273), 5, 3361, 2331, 0, 0, 0)
                textbox(318) = panel.AddListItem(StringTable.GetResourceString(1116875), 5, 3361, 2331, 0, 0, 0)
                textbox(319) = panel.AddListItem(StringTable.GetResourceString(870376), 5, 3361, 2331, 0, 0, 0)
                textbox(316) = panel.AddListItem(StringTable.GetResourceString(868787), 5, 3361, 2331, 0, 0, 0)
                textbox(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                textbox(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                textbox(301) = panel.AddHiddenField(StringTable.GetResourceString(846160))
                textbox(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' Button id 3036 here is shared with pages 572 and 573.
                PanelBuilder.AddPlainButtons(3036, textbox, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)
                textbox(290) = panel.AddOptionList()

                panel.SetSize(120, 60)

                ' Nine options pair with the items as on page 570, plus 324 for item 319's text.
                ' The 868787 option sits in slot 332, and 315 takes the 1116875 text.
                textbox(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textbox(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textbox(314) = panel.AddListOption(StringTable.GetResourceString(1117260), 5, 3361, 2332, 0, 0, 0)
                textbox(311) = panel.AddListOption(StringTable.GetResourceString(1117273), 5, 3361, 2332, 0, 0, 0)
                textbox(315) = panel.AddListOption(StringTable.GetResourceString(1116875), 5, 3361, 2332, 0, 0, 0)
                textbox(324) = panel.AddListOption(StringTable.GetResourceString(870376), 5, 3361, 2332, 0, 0, 0)
                textbox(332) = panel.AddListOption(StringTable.GetResourceString(868787), 5, 3361, 2332, 0, 0, 0)
                textbox(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textbox(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textbox(19) = panel.AddHiddenField(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(70, 140)

                textbox(150) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(892725), 3034, 1132)
                textbox(336) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                textbox(157) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                textbox(158) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                textbox(337) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                textbox(338) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' Slot 153 joins the first group on this page, before RestoreCursor, which makes
                ' that group seven controls long.
                textbox(153) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

                panel.RestoreCursor()

                panel.SetPosition(300, 60, 140)

                ' The second group has seven controls here. Slot 154 carries the texts and the
                ' 3027 that slot 152 carried on page 570, and 151 and 152 take new texts with 3029
                ' and 3030.
                textbox(155) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                textbox(159) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                textbox(151) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117260), StringTable.GetResourceString(1117286), 3029, 1132)
                ' Slot 152 takes 1117273 and 1117297 with 3030; 1117273 is the text of list item
                ' 22 on this page.
                textbox(152) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117273), StringTable.GetResourceString(1117297), 3030, 1132)
                textbox(154) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116875), StringTable.GetResourceString(1047109), 3027, 1132)
                ' Slot 156 is assigned only on pages 571 to 573; page 574 gives the same texts and
                ' 3031 to slot 151 instead.
                textbox(156) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 3031, 1132)
                textbox(160) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 3032, 1132)
            ' Page 572 is page 571 without hidden field 302 and list field 14. It has first panel
            ' number 264, 4232 as slot 31's fifth number, and different texts and numbers for
            ' range fields 2, 3, 7 and 10. Everything from the second panel on is the same as on
            ' page 571.
            Case 572


                ttl = StringTable.GetResourceString(878039)
                num_ser = 342
                ReDim textbox(num_ser)

                panel.AddPanel(264, 270, True)

                Dim heading As String = StringTable.GetResourceString(1116519)
                Dim body As String = StringTable.GetResourceString(1116546)
                Dim text As String = heading & StringTable.GetResourceString(39637) & body
                textbox(1) = panel.BuildSummary(1, 3006, panel.FormatList(text, ""), 160)

                textbox(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                textbox(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                textbox(303) = panel.AddHiddenField(StringTable.GetResourceString(277655))
                textbox(304) = panel.AddHiddenField(StringTable.GetResourceString(247586))
                textbox(292) = panel.AddHiddenField(StringTable.GetResourceString(841678))

                textbox(9) = panel.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                textbox(8) = panel.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)

                textbox(293) = panel.AddHiddenField(StringTable.GetResourceString(301357))

                Dim col1 As String = StringTable.GetResourceString(919854)
                Dim col2 As String = StringTable.GetResourceString(933600)
                Dim col3 As String = StringTable.GetResourceString(933635)
                Dim col4 As String = StringTable.GetResourceString(933672)

                Dim columns As String = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4

                textbox(313) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, columns, 325)
                textbox(6) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textbox(317) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(117) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(118) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                textbox(329) = panel.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textbox(330) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                col1 = StringTable.GetResourceString(920022)
                col2 = StringTable.GetResourceString(920061)
                col3 = StringTable.GetResourceString(920090)
                col4 = StringTable.GetResourceString(920119)
                Dim col5 As String = StringTable.GetResourceString(920148)
                columns = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4 & StringTable.GetResourceString(39637) & col5
                textbox(323) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, columns, 325)
                textbox(320) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(321) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(322) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                textbox(328) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                textbox(4) = panel.AddRangeField(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                textbox(294) = panel.AddHiddenField(StringTable.GetResourceString(1116569))

                textbox(31) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3025, 4232, StringTable.GetResourceString(1116884), 180)
                textbox(325) = panel.AddFlagField(StringTable.GetResourceString(869298))
                textbox(327) = panel.AddFlagField(StringTable.GetResourceString(1116929))
                ' Slots 2, 3 and 7 use Diff_Small_Pos and slot 10 uses Unbounded_Small, so slot
                ' 3's type differs from page 571's. The last numbers 4230, 4223, 4231 and 4224 do
                ' not rise in slot order as they do there.
                textbox(2) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117313), StringTable.GetResourceString(89543), 960, 4230)
                textbox(3) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(869175), StringTable.GetResourceString(89529), 961, 4223)
                textbox(7) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117398), StringTable.GetResourceString(879719), 960, 4231)
                ' Slot 10 matches page 574's slot 10 in type, texts and 961, and differs only in
                ' its last number: 4224 against 4228.
                textbox(10) = panel.AddRangeField(Enums._RangeType.Unbounded_Small, StringTable.GetResourceString(869251), StringTable.GetResourceString(27325), 961, 4224)
                textbox(326) = panel.AddFlagField(StringTable.GetResourceString(870215))
                textbox(5) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116801), StringTable.GetResourceString(879719), 959, 4216)

                panel.AddPanel(185, 60)

                textbox(296) = panel.AddHiddenField(StringTable.GetResourceString(845779))

                textbox(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                textbox(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()

                textbox(144) = panel.AddSeparator()

                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, textbox, panel)

                textbox(161) = panel.AddFirstCheckBox()
                textbox(90) = panel.AddThirdCheckBox()
                textbox(341) = panel.AddExtraCheckBox()
                textbox(47) = panel.AddSecondCheckBox()
                textbox(300) = panel.AddFinalCheckBox()

                panel.SetSize(120, 60)

                ' The items, options and parameter controls from here down repeat page 571
                ' unchanged.
                textbox(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                textbox(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textbox(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textbox(307) = panel.AddListItem(StringTable.GetResourceString(1117260), 5, 3361, 2331, 0, 0, 0)
                textbox(22) = panel.AddListItem(StringTable.GetResourceString(1117273), 5, 3361, 2331, 0, 0, 0)
                textbox(318) = panel.AddListItem(StringTable.GetResourceString(1116875), 5, 3361, 2331, 0, 0, 0)
                textbox(319) = panel.AddListItem(StringTable.GetResourceString(870376), 5, 3361, 2331, 0, 0, 0)
                textbox(316) = panel.AddListItem(StringTable.GetResourceString(868787), 5, 3361, 2331, 0, 0, 0)
                textbox(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                textbox(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)

                textbox(301) = panel.AddHiddenField(StringTable.GetResourceString(846160))

                textbox(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddPlainButtons(3036, textbox, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)

                textbox(290) = panel.AddOptionList()

                panel.SetSize(120, 60)

                textbox(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textbox(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textbox(314) = panel.AddListOption(StringTable.GetResourceString(1117260), 5, 3361, 2332, 0, 0, 0)
                textbox(311) = panel.AddListOption(StringTable.GetResourceString(1117273), 5, 3361, 2332, 0, 0, 0)
                textbox(315) = panel.AddListOption(StringTable.GetResourceString(1116875), 5, 3361, 2332, 0, 0, 0)
                textbox(324) = panel.AddListOption(StringTable.GetResourceString(870376), 5, 3361, 2332, 0, 0, 0)
                textbox(332) = panel.AddListOption(StringTable.GetResourceString(868787), 5, 3361, 2332, 0, 0, 0)
                textbox(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textbox(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textbox(19) = panel.AddHiddenField(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(70, 140)

                textbox(150) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(892725), 3034, 1132)
                textbox(336) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                textbox(157) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                textbox(158) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                textbox(337) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                textbox(338) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                textbox(153) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

                panel.RestoreCursor()

                panel.SetPosition(300, 60, 140)

                textbox(155) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                textbox(159) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                textbox(151) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117260), StringTable.GetResourceString(1117286), 3029, 1132)
                textbox(152) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117273), StringTable.GetResourceString(1117297), 3030, 1132)
                textbox(154) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116875), StringTable.GetResourceString(1047109), 3027, 1132)
                textbox(156) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 3031, 1132)
                textbox(160) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 3032, 1132)
            ' Page 573 follows page 572 call for call. It differs only in first panel number 244,
            ' in 4237 as slot 31's fifth number, in the texts and numbers of range fields 2, 3, 7
            ' and 10, and in slot 5's second text.
            Case 573

                ttl = StringTable.GetResourceString(878039)
                num_ser = 342
                ReDim textbox(num_ser)

                panel.AddPanel(244, 270, True)

                Dim heading As String = StringTable.GetResourceString(1116519)
                Dim body As String = StringTable.GetResourceString(1116546)
                Dim text As String = heading & StringTable.GetResourceString(39637) & body
                textbox(1) = panel.BuildSummary(1, 3006, panel.FormatList(text, ""), 160)

                textbox(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                textbox(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                textbox(303) = panel.AddHiddenField(StringTable.GetResourceString(277655))
                textbox(304) = panel.AddHiddenField(StringTable.GetResourceString(247586))
                textbox(292) = panel.AddHiddenField(StringTable.GetResourceString(841678))

                textbox(9) = panel.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                textbox(8) = panel.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)

                textbox(293) = panel.AddHiddenField(StringTable.GetResourceString(301357))

                Dim col1 As String = StringTable.GetResourceString(919854)
                Dim col2 As String = StringTable.GetResourceString(933600)
                Dim col3 As String = StringTable.GetResourceString(933635)
                Dim col4 As String = StringTable.GetResourceString(933672)

                Dim columns As String = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4

                textbox(313) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, columns, 325)
                textbox(6) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textbox(317) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(117) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(118) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                textbox(329) = panel.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textbox(330) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                col1 = StringTable.GetResourceString(920022)
                col2 = StringTable.GetResourceString(920061)
                col3 = StringTable.GetResourceString(920090)
                col4 = StringTable.GetResourceString(920119)
                Dim col5 As String = StringTable.GetResourceString(920148)
                columns = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4 & StringTable.GetResourceString(39637) & col5
                textbox(323) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, columns, 325)
                textbox(320) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(321) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(322) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                textbox(328) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                textbox(4) = panel.AddRangeField(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                textbox(294) = panel.AddHiddenField(StringTable.GetResourceString(1116569))

                ' Slot 31 ends in 4237 here, the third distinct value it takes across pages 571 to
                ' 573.
                textbox(31) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(867434), 0, 3025, 4237, StringTable.GetResourceString(1116884), 180)
                textbox(325) = panel.AddFlagField(StringTable.GetResourceString(869298))
                textbox(327) = panel.AddFlagField(StringTable.GetResourceString(1116929))
                ' Slot 3 uses Diff_Small_Neg, a range type found only on this page. Slots 2 and 7
                ' keep Diff_Small_Pos and slot 10 keeps Unbounded_Small, with last numbers 4234,
                ' 4236, 4235 and 4238 for slots 2, 3, 7 and 10.
                textbox(2) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117465), StringTable.GetResourceString(879719), 960, 4234)
                textbox(3) = panel.AddRangeField(Enums._RangeType.Diff_Small_Neg, StringTable.GetResourceString(906739), StringTable.GetResourceString(984606), 961, 4236)
                textbox(7) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117398), StringTable.GetResourceString(937544), 960, 4235)
                ' Slot 10 keeps page 572's first text 869251 and its 961, but takes a different
                ' second text, 1006393, and last number 4238.
                textbox(10) = panel.AddRangeField(Enums._RangeType.Unbounded_Small, StringTable.GetResourceString(869251), StringTable.GetResourceString(1006393), 961, 4238)
                textbox(326) = panel.AddFlagField(StringTable.GetResourceString(870215))
                ' Only here does slot 5 pass 89543 as its second text; the other pages pass
                ' 879719.
                textbox(5) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116801), StringTable.GetResourceString(89543), 959, 4216)

                panel.AddPanel(185, 60)

                textbox(296) = panel.AddHiddenField(StringTable.GetResourceString(845779))

                textbox(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                textbox(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()

                textbox(144) = panel.AddSeparator()

                panel.BeginUpdate()
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, textbox, panel)

                textbox(161) = panel.AddFirstCheckBox()
                textbox(90) = panel.AddThirdCheckBox()
                textbox(341) = panel.AddExtraCheckBox()
                textbox(47) = panel.AddSecondCheckBox()
                textbox(300) = panel.AddFinalCheckBox()

                panel.SetSize(120, 60)

                textbox(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                textbox(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textbox(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textbox(307) = panel.AddListItem(StringTable.GetResourceString(1117260), 5, 3361, 2331, 0, 0, 0)
                textbox(22) = panel.AddListItem(StringTable.GetResourceString(1117273), 5, 3361, 2331, 0, 0, 0)
                textbox(318) = panel.AddListItem(StringTable.GetResourceString(1116875), 5, 3361, 2331, 0, 0, 0)
                textbox(319) = panel.AddListItem(StringTable.GetResourceString(870376), 5, 3361, 2331, 0, 0, 0)
                textbox(316) = panel.AddListItem(StringTable.GetResourceString(868787), 5, 3361, 2331, 0, 0, 0)
                textbox(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                textbox(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)

                textbox(301) = panel.AddHiddenField(StringTable.GetResourceString(846160))

                textbox(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                PanelBuilder.AddPlainButtons(3036, textbox, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)

                textbox(290) = panel.AddOptionList()

                panel.SetSize(120, 60)

                textbox(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textbox(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textbox(314) = panel.AddListOption(StringTable.GetResourceString(1117260), 5, 3361, 2332, 0, 0, 0)
                textbox(311) = panel.AddListOption(StringTable.GetResourceString(1117273), 5, 3361, 2332, 0, 0, 0)
                textbox(315) = panel.AddListOption(StringTable.GetResourceString(1116875), 5, 3361, 2332, 0, 0, 0)
                textbox(324) = panel.AddListOption(StringTable.GetResourceString(870376), 5, 3361, 2332, 0, 0, 0)
                textbox(332) = panel.AddListOption(StringTable.GetResourceString(868787), 5, 3361, 2332, 0, 0, 0)
                textbox(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textbox(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textbox(19) = panel.AddHiddenField(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(70, 140)

                textbox(150) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(892725), 3034, 1132)
                textbox(336) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                textbox(157) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                textbox(158) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                textbox(337) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                textbox(338) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' As on pages 571 and 572, slot 153 is added before RestoreCursor, so it belongs
                ' to the first group.
                textbox(153) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)

                panel.RestoreCursor()

                panel.SetPosition(300, 60, 140)

                textbox(155) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                textbox(159) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                textbox(151) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117260), StringTable.GetResourceString(1117286), 3029, 1132)
                textbox(152) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1117273), StringTable.GetResourceString(1117297), 3030, 1132)
                textbox(154) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116875), StringTable.GetResourceString(1047109), 3027, 1132)
                textbox(156) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 3031, 1132)
                textbox(160) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 3032, 1132)
            ' Page 574 never assigns slot 31, flag field 325 or range fields 2 and 7. It has eight
            ' list items, seven options and twelve parameter controls, with first panel number 217
            ' and button id 3037.
            Case 574
                ttl = StringTable.GetResourceString(878039)
                num_ser = 342
                ReDim textbox(num_ser)

                panel.AddPanel(217, 270, True)

                Dim heading As String = StringTable.GetResourceString(1116519)
                Dim body As String = StringTable.GetResourceString(1116546)
                Dim text As String = heading & StringTable.GetResourceString(39637) & body
                textbox(1) = panel.BuildSummary(1, 3006, panel.FormatList(text, ""), 160)

                textbox(88) = panel.AddLabel(StringTable.GetResourceString(867337), 540, -3, 0, 1)
                textbox(89) = panel.AddLabel(StringTable.GetResourceString(867364), 540, 17, 0, 1)
                textbox(303) = panel.AddHiddenField(StringTable.GetResourceString(277655))
                textbox(304) = panel.AddHiddenField(StringTable.GetResourceString(247586))
                textbox(292) = panel.AddHiddenField(StringTable.GetResourceString(841678))

                textbox(9) = panel.AddRangeField(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                textbox(8) = panel.AddRangeField(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4199)

                textbox(293) = panel.AddHiddenField(StringTable.GetResourceString(301357))

                Dim col1 As String = StringTable.GetResourceString(919854)
                Dim col2 As String = StringTable.GetResourceString(933600)
                Dim col3 As String = StringTable.GetResourceString(933635)
                Dim col4 As String = StringTable.GetResourceString(933672)

                Dim columns As String = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4

                textbox(313) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1781, 3261, columns, 325)
                textbox(6) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                textbox(317) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(117) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(118) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                textbox(329) = panel.AddRangeField(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                textbox(330) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                col1 = StringTable.GetResourceString(920022)
                col2 = StringTable.GetResourceString(920061)
                col3 = StringTable.GetResourceString(920090)
                col4 = StringTable.GetResourceString(920119)
                Dim col5 As String = StringTable.GetResourceString(920148)
                columns = col1 & StringTable.GetResourceString(39637) & col2 & StringTable.GetResourceString(39637) & col3 & StringTable.GetResourceString(39637) & col4 & StringTable.GetResourceString(39637) & col5
                textbox(323) = panel.AddListField(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 1785, 3262, columns, 325)
                textbox(320) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098189), StringTable.GetResourceString(2701), 1794, 1064)
                textbox(321) = panel.AddRangeField(Enums._RangeType.NGroup, StringTable.GetResourceString(1098242), StringTable.GetResourceString(2701), 1794, 3284)
                textbox(322) = panel.AddRangeField(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                textbox(328) = panel.AddRangeField(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                textbox(4) = panel.AddRangeField(Enums._RangeType.IntegerRange2To100, StringTable.GetResourceString(1083436), StringTable.GetResourceString(9731), 1794, 4185)
                textbox(294) = panel.AddHiddenField(StringTable.GetResourceString(1116569))

                ' After hidden field 294 this page keeps only flag 327, range field 3, range field
                ' 10, flag 326 and range field 5. Slot 3 uses Diff_Small_Pos with 961 and 4227,
                ' and slot 10 ends in 4228.
                textbox(327) = panel.AddFlagField(StringTable.GetResourceString(1116929))
                textbox(3) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1117542), StringTable.GetResourceString(89536), 961, 4227)
                textbox(10) = panel.AddRangeField(Enums._RangeType.Unbounded_Small, StringTable.GetResourceString(869251), StringTable.GetResourceString(27325), 961, 4228)
                textbox(326) = panel.AddFlagField(StringTable.GetResourceString(870215))
                textbox(5) = panel.AddRangeField(Enums._RangeType.Diff_Small_Pos, StringTable.GetResourceString(1116801), StringTable.GetResourceString(879719), 959, 4216)

                panel.AddPanel(185, 60)

                textbox(296) = panel.AddHiddenField(StringTable.GetResourceString(845779))

                textbox(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                textbox(28) = panel.AddNumberedCheckBox(144)

                panel.EndUpdate()

                textbox(144) = panel.AddSeparator()

                panel.BeginUpdate()
                ' Slots 31, 325, 2 and 7 are never assigned on this page, so ParseFieldValues
                ' finds them Nothing.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, textbox, panel)

                textbox(161) = panel.AddFirstCheckBox()
                textbox(90) = panel.AddThirdCheckBox()
                textbox(341) = panel.AddExtraCheckBox()
                textbox(47) = panel.AddSecondCheckBox()
                textbox(300) = panel.AddFinalCheckBox()

                panel.SetSize(120, 60)

                ' There are eight list items with no slots 307 or 22. Slot 319 comes before 316,
                ' and 318 comes after it with the text 1117599 instead of 1116875.
                textbox(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                textbox(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                textbox(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                textbox(319) = panel.AddListItem(StringTable.GetResourceString(870376), 5, 3361, 2331, 0, 0, 0)
                textbox(316) = panel.AddListItem(StringTable.GetResourceString(868787), 5, 3361, 2331, 0, 0, 0)
                textbox(318) = panel.AddListItem(StringTable.GetResourceString(1117599), 5, 3361, 2331, 0, 0, 0)
                textbox(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                textbox(331) = panel.AddListItem(StringTable.GetResourceString(846405), 5, 3361, 2331, 0, 0, 0)
                textbox(301) = panel.AddHiddenField(StringTable.GetResourceString(846160))
                textbox(13) = panel.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Button id 3037 is used only on this page.
                PanelBuilder.AddPlainButtons(3037, textbox, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)

                textbox(290) = panel.AddOptionList()

                panel.SetSize(120, 60)

                ' There are seven options: 314 takes item 319's text 870376, 332 keeps 868787 and
                ' 315 takes 1117599, so each option stays paired with the item of the same text.
                textbox(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                textbox(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                textbox(314) = panel.AddListOption(StringTable.GetResourceString(870376), 5, 3361, 2332, 0, 0, 0)
                textbox(332) = panel.AddListOption(StringTable.GetResourceString(868787), 5, 3361, 2332, 0, 0, 0)
                textbox(315) = panel.AddListOption(StringTable.GetResourceString(1117599), 5, 3361, 2332, 0, 0, 0)
                textbox(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                textbox(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                textbox(19) = panel.AddHiddenField(StringTable.GetResourceString(846438))

                panel.SaveCursor()

                panel.SetSize(70, 140)

                textbox(150) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(892725), 3034, 1132)
                textbox(336) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                textbox(157) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 406, 1132)
                textbox(158) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 407, 1132)
                textbox(337) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                textbox(338) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                ' The first group stays at six controls here because slot 153 is added after
                ' SetPosition.
                panel.RestoreCursor()

                panel.SetPosition(300, 60, 140)

                ' Slot 153 opens the second group here, where page 570 adds it last. Slot 151
                ' takes the 870376 texts and the 3031 that slot 156 carries on pages 571 to 573.
                textbox(153) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3013, 1132)
                textbox(155) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                textbox(159) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                textbox(151) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 3031, 1132)
                textbox(160) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 3032, 1132)
                ' Slot 154 keeps the same texts and 3027 as on pages 571 to 573; only its
                ' position, last in the second group, differs.
                textbox(154) = panel.AddParameterControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1116875), StringTable.GetResourceString(1047109), 3027, 1132)
        End Select
    End Sub
End Module
