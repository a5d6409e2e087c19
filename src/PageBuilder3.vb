Imports Pass2023

''' <summary>
''' BuildPage is the only member of this module, and the module declares no fields, so nothing
''' carries over from one call to the next. Everything a call produces goes into the caller's fields
''' array, the ctx it was given, and the ByRef pageTitle and maxIndex. pageId is only read, by the
''' Select Case, and is never written back.
''' </summary>
Module PageBuilder3
    ''' <summary>
    ''' Builds one input page into ctx. It returns the title, the highest descriptor slot and the
    ''' descriptor strings through the ByRef parameters. Each control's descriptor sits at a fixed
    ''' slot of fields, and the integer lists given to AddRow, the slot numbers spliced into the row
    ''' texts and the argument to AddNumberedCheckBox all name those slots. Within one case two
    ''' controls must never share a slot, and every such number must match the slot actually
    ''' assigned.
    ''' </summary>
    Public Sub BuildPage(ByRef pageId As Integer, ByRef pageTitle As String, ByRef maxIndex As Integer, ByRef fields() As String, ByRef ctx As PanelBuilder.PanelContext)
        ' Ids other than 244, 243 and 242 match no Case, and there is no Case Else. For those ids
        ' pageTitle, maxIndex, fields and ctx are left as the caller passed them.
        Select Case pageId
            ' Case 244 writes more slots than the other two cases. Besides the boundary panel and
            ' the slot 172 checkbox, it is the only case that stores headings in slots 346 to 350
            ' and the first report checkbox in slot 234. None of the three cases writes fields(0)
            ' or slots 351 to 354, so those entries come back as Nothing for every matched id.
            Case 244
                ' ReDim without Preserve discards whatever the caller had in fields and creates
                ' slots 0 through maxIndex, 360 entries here. The highest slot this case writes is
                ' 359, so maxIndex may not drop below it without an IndexOutOfRangeException.
                ' Slots that are never assigned stay Nothing.
                pageTitle = StringTable.GetResourceString(911694) : maxIndex = 359 : ReDim fields(maxIndex)
                ' Every case opens with this same call, and it is the only AddPanel in a case that
                ' gets four arguments. In this case the panel sizes run 177/270, 177/270, 3/285,
                ' 180/120, 90/60, 170/150 and 170/150. Cases 243 and 242 follow the same sequence
                ' without the 3/285 panel.
                ctx.AddPanel(177, 270, -3, True)
                ' Case 244 passes 953 and 2066 to BuildSummary, where cases 243 and 242 pass 948
                ' and 2062.
                fields(1) = ctx.BuildSummary(1, 953, 2066, ctx.FormatList(StringTable.GetResourceString(911906), ""))
                ' The case stores group headers wherever it chooses: 302 here, then 38, 292, 293
                ' and 294 within the next few statements, and 26, 100 and 19 near the end. A slot
                ' number therefore does not tell a header from an input control. A new header
                ' needs a slot checked against every store in the case, not only against the 290s
                ' and 300s.
                fields(302) = ctx.AddGroupHeader(StringTable.GetResourceString(841401))
                ' The ListBox2 in slot 10 is 170 wide here and 120 wide in cases 243 and 242. Each
                ' case also gives it a different label resource: 911937 here, 917119 and 917699 in
                ' the others. Its text resource, 911958, is the same in all three. Slots 163 and
                ' 39 below pass 120 as their last argument in every case.
                fields(10) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(911937), StringTable.GetResourceString(911958), 170)
                fields(163) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                ' BuildLinkedControl takes two numbers, 3347 and 2371, between the text and the
                ' width. They are identical in all three cases, so a change to this control has to
                ' be repeated in each case.
                fields(39) = ctx.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                ' Colon-joined statements run left to right, exactly as separate lines would.
                ' Header 38 therefore reaches ctx before header 292 and the two range controls,
                ' and swapping them changes that order. The Power control passes 1286 and 3015,
                ' and the Alpha control passes 908 and 2061; both pairs match across the cases.
                ' The Power label resource, 841709, is reused as the text of the slot 157 combo
                ' that ends the case.
                fields(38) = ctx.AddGroupHeader(StringTable.GetResourceString(247586)) : fields(292) = ctx.AddGroupHeader(StringTable.GetResourceString(841678)) : fields(9) = ctx.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 3015) : fields(8) = ctx.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(911992), StringTable.GetResourceString(841744), 908, 2061)
                ' The NGroup control uses the same five-argument form, with 351 and 1447. The slot
                ' 6 combo gets neither a width nor the two trailing numbers that the table combos
                ' pass. Header 294 is the last control before the three-row table. The column
                ' variables declared next are used only by the two tables and their first-column
                ' headings.
                fields(293) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(5) = ctx.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(899058), StringTable.GetResourceString(912019), 351, 1447) : fields(6) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912028), StringTable.GetResourceString(899206)) : fields(294) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                ' baseLeft is never passed to ctx; it appears only in the three subtractions
                ' below. Raising it by 5, for example, shrinks every offset by 5 (65 - 37 = 28 for
                ' the first column), while the headings stay at 65, 125 and 380. The combos would
                ' then drift away from their headings.
                Dim baseLeft As Integer = 32
                Dim firstLeft As Integer = 65
                Dim secondLeft As Integer = 125
                Dim thirdLeft As Integer = 380
                ' Each offset is its column's left edge minus baseLeft: 65 - 32 = 33, 125 - 32 =
                ' 93 and 380 - 32 = 348. The title labels get the absolute left values while the
                ' combos get these offsets. Deriving the offsets here keeps a heading and its
                ' combos tied together when a left value changes.
                Dim firstOffset As Integer = firstLeft - baseLeft
                Dim secondOffset As Integer = secondLeft - baseLeft
                Dim thirdOffset As Integer = thirdLeft - baseLeft
                ' The first column starts at 65 and is 50 wide, so it ends at 115, 10 short of the
                ' second column at 125. The second column is 245 wide and ends at 370, 10 short of
                ' the third at 380. A width beyond those gaps reaches past the next column's
                ' start.
                Dim firstWidth As Integer = 50
                Dim secondWidth As Integer = 245
                ' The third column runs from 380 to 380 + 245 = 625. No column is laid out to its
                ' right, so the gap that limits the first two widths does not constrain this one.
                Dim thirdWidth As Integer = 245
                ' This heading, like everything from AddPanel down, is built before the EndUpdate
                ' that follows, and BuildPage issues no BeginUpdate earlier in this case. The
                ' first column of the three-row table has only this one heading. The loop below
                ' builds a second- and third-column heading for each row.
                fields(346) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ' EndUpdate and BeginUpdate alternate through the whole case. The title labels and
                ' the second- and third-column combos are created after an EndUpdate. Each row's
                ' first-column combo sits between a BeginUpdate and the next EndUpdate. A new
                ' control placed beside its neighbours keeps that alternation unbroken.
                ctx.EndUpdate()
                ' Slots from 240 up hold the column title labels. This loop fills 240 to 245, two
                ' per row for three rows, and leaves fieldIndex at 246. The second loop below does
                ' not reset it, so it fills 246 to 257. Slots 240 to 257 are therefore taken by
                ' these labels, and no other control in the case may be stored there.
                Dim fieldIndex As Integer = 240
                ' rowFields has slots 0 to 10, but only 1 to 6 are written and slot 0 is never
                ' set. A table with more than ten rows would overrun it.
                Dim rowFields(10) As String
                ' The bound 3 must equal the number of first-column combos below that read
                ' rowFields. At this point rowFields(4) to rowFields(6) are still Nothing, so a
                ' fourth row combo added without raising the bound would get no label slot numbers
                ' in its text. Raising the bound to 4 fills 240 to 247 here and moves the six-row
                ' loop to 248 through 259.
                For row As Integer = 1 To 3
                    ' Row r's text is its two label slots, each followed by resource 71756. In the
                    ' first pass, row 1 gives 240 and 241, and row 3 gives 244 and 245.
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' rowFields(1) is spliced into this combo's list text, so the row's first-column
                ' combo carries the slots of the two labels just made, 240 and 241. The combo for
                ' row n must take rowFields(n), or its text names another row's labels.
                fields(194) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912234), StringTable.GetResourceString(912253) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(912299), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                ' Row 1 stores its second- and third-column combos in slots 2 and 4, row 2 in 166
                ' and 167, and row 3 in 179 and 180. The first-column combos run 194, 195 and 196.
                ' The other slots do not follow from the row number, so a new row needs its three
                ' slots picked by hand and checked against every other store. All table combos
                ' pass 0 as the fifth argument and their column's offset as the sixth.
                fields(2) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912353), secondWidth, 0, secondOffset)
                ' The third-column label resource is 912428 for row 1 and 912698 for rows 2 and 3.
                ' Every second-column combo in both tables uses 912310.
                fields(4) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912428), StringTable.GetResourceString(912471), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' rowFields(2) holds the text built from 242 and 243, each followed by resource
                ' 71756, so this combo's list text names the row 2 headings. The prefix 912292 is
                ' shared by all nine first-column combos in the case. The suffix is what differs
                ' between rows: 912299 for row 1, 912604 here and 912874 for row 3.
                fields(195) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912546), StringTable.GetResourceString(912565) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(912604), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(166) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912623), secondWidth, 0, secondOffset)
                fields(167) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912741), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' Row 3 reads rowFields(3), which holds 244 and 245 at this point. The six-row
                ' loop later overwrites that entry with 250 and 251, so any read of rowFields(3)
                ' placed after that loop would name the second table's headings instead.
                fields(196) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(912835) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(912874), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(179) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912893), secondWidth, 0, secondOffset)
                fields(180) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912968), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' The spacer of 10 and the slot 7 combo are built in the same update block after
                ' the table. The combo passes width 110, 0 and offset 130 as literals. Changing
                ' firstLeft, secondLeft or thirdLeft therefore moves the tables but leaves this
                ' combo where it is.
                fields(306) = ctx.BuildVertSpacer(10) : fields(7) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913043), StringTable.GetResourceString(913068), 110, 0, 130)
                ctx.EndUpdate()
                ' The label at slot 309 is built after EndUpdate, like the headings. It is the
                ' only AddLabel in the case given a second argument, 300. The labels at 231, 175
                ' and 232 in the boundary panel pass a resource alone.
                fields(309) = ctx.AddLabel(StringTable.GetResourceString(913107), 300)
                ctx.BeginUpdate()
                fields(305) = ctx.AddNote(StringTable.GetResourceString(842793))
                ' SaveCursor here and RestoreCursor below bracket the first column of boundary
                ' controls, slots 161 and 3. SetPosition then starts the second column beside them
                ' rather than below.
                ctx.SaveCursor()
                ' SetSize(105, 200) is called after SaveCursor, inside the span that RestoreCursor
                ' later closes. Heading 310 gets no left value, while its twin 311 in the second
                ' column is placed at 353. Both use resource 842840, and 347 and 348 both use
                ' 842861, so each column of boundary controls gets the same pair of headings.
                ctx.SetSize(105, 200) : fields(310) = ctx.AddTitleLabel(StringTable.GetResourceString(842840))
                ' Within the second column, the two headings sit 72 apart (425 - 353 = 72). In
                ' this column the second heading is fixed at 138 while 310 takes no left value.
                ' Like the other headings, it is built between an EndUpdate and the following
                ' BeginUpdate.
                ctx.EndUpdate() : fields(347) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                ctx.BeginUpdate()
                ' The two first-column range controls pass only five arguments: 308 with 2009, and
                ' 308 with 2010. They leave out the trailing values that the four second-column
                ' range controls give as "", 200, 3 and 425. Slot 161 takes text resource 2675,
                ' while every other range control in this block uses 21503.
                fields(161) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                fields(3) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)
                ' The second-column heading is placed at 353. The range controls below all get 425
                ' as their last argument, the same value as the heading made on the next line.
                ctx.RestoreCursor() : ctx.SetPosition(3, 356, 60) : fields(311) = ctx.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                ctx.EndUpdate() : fields(348) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                ctx.BeginUpdate()
                ' Each second-column row is a ListBox2 built inside BeginUpdate, followed by a
                ' range control built after EndUpdate. The four pairs are 168 with 162, 169 with
                ' 164, 170 with 165, and 171 with 152. Apart from resources, they differ only in
                ' the fourth range argument: 308 for slot 164 and 307 for the other three.
                fields(168) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                ctx.EndUpdate()
                fields(162) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(169) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                ctx.EndUpdate()
                fields(164) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(170) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                ctx.EndUpdate()
                fields(165) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(171) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902713), StringTable.GetResourceString(886318))
                ctx.EndUpdate()
                ' The range slots run 162, 164, 165 and then 152. Slot 163 is not among them
                ' because it already holds the combo built near the top of the case. A fifth pair
                ' here needs two slots that no other store in the case uses, and both must be
                ' added to the AddRow list below in build order.
                fields(152) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ' The AddRow list names the ten slots filled since SaveCursor, in build order: 161
                ' and 3, then each ListBox2 followed by its range control. Adding or removing a
                ' control in that block means editing this list too.
                ctx.BeginUpdate() : ctx.AddRow(New Integer() {161, 3, 168, 162, 169, 164, 170, 165, 171, 152}) : ctx.AddPanel(177, 270) : fields(323) = ctx.AddGroupHeader(StringTable.GetResourceString(913228))
                ' Slot 349 plays the same part for the six-row table that 346 plays for the
                ' three-row one. Both sit at firstLeft, and both use resource 912057. This heading
                ' is the first control after the new 177 by 270 panel and its group header.
                fields(349) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ctx.EndUpdate()
                ' This loop continues from fieldIndex 246, left by the first loop. Its six rows
                ' take slots 246 to 257 and overwrite rowFields(1) to rowFields(6), so the
                ' three-row texts are gone from here on. For example, row 1 now holds 246 and 247,
                ' and row 6 holds 256 and 257.
                For row As Integer = 1 To 6
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' In this table, row n keeps its first-column combo in slot 196 + n and its other
                ' two in 179 + 2n and 180 + 2n. Row 1 gives 197, 181 and 182; row 6 gives 202, 191
                ' and 192. Every first-column combo in this table uses label 912816. Only the text
                ' resource and the suffix after rowFields change from row to row.
                fields(197) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913325) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(913364), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(181) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913383), secondWidth, 0, secondOffset)
                fields(182) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913501), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' rowFields(2) now holds 248 and 249, not the 242 and 243 it held when slot 195
                ' was built, because the loop above rewrote it.
                fields(198) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913576) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(913615), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(183) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913634), secondWidth, 0, secondOffset)
                fields(184) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(913709), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(199) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913784) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(913823), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(185) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913842), secondWidth, 0, secondOffset)
                fields(186) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913917), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(200) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913992) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(4) + StringTable.GetResourceString(914031), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(187) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914050), secondWidth, 0, secondOffset)
                fields(188) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(914125), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(201) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(914200) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(5) + StringTable.GetResourceString(914239), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(189) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914258), secondWidth, 0, secondOffset)
                fields(190) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(914333), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' Row 6 reads rowFields(6), which holds 256 and 257, the last slots the heading
                ' loops fill. A seventh row would need the loop bound raised to 7, which takes
                ' slots 258 and 259. rowFields has room for row indexes up to 10.
                fields(202) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(914408) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(6) + StringTable.GetResourceString(914447), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(191) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914466), secondWidth, 0, secondOffset)
                fields(192) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(914541), thirdWidth, 0, thirdOffset)
                ' Only case 244 builds this panel. Its 28 combos fill slots 203 to 230, which is
                ' why this case has to move the first report checkbox off slot 203.
                ctx.BeginUpdate() : ctx.AddPanel(3, 285) : fields(336) = ctx.AddGroupHeader(StringTable.GetResourceString(821763))
                ' Each of the first two labels in this panel is followed by a spacer of -13,
                ' stored in slots 40 and 41. The third label, 232, has no spacer and is followed
                ' by the heading at 350. The only other spacer in this case is the one of 10 at
                ' slot 306.
                fields(231) = ctx.AddLabel(StringTable.GetResourceString(914616)) : fields(40) = ctx.BuildVertSpacer(-13)
                ' Slot 175 lies among the checkbox slots 172 to 178, but here it holds a label.
                ' Cases 243 and 242 write neither 175 nor 172, so both come back as Nothing from
                ' those cases.
                fields(175) = ctx.AddLabel(StringTable.GetResourceString(914824)) : fields(41) = ctx.BuildVertSpacer(-13) : fields(232) = ctx.AddLabel(StringTable.GetResourceString(915024)) : fields(350) = ctx.AddTitleLabel(StringTable.GetResourceString(915075))
                ' SaveCursor here, with RestoreCursor and SetWidth(300) below, splits the 28
                ' combos into two columns of fourteen: slots 203 to 216, then slots 217 to 230.
                ctx.SaveCursor()
                ' Only the first combo of this panel has its own label resource, 915096. The other
                ' 27 share 915158 and differ only in their text resources, which step from 915177
                ' up to 916123.
                fields(203) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915096), StringTable.GetResourceString(915123))
                fields(204) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915177))
                fields(205) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915212))
                fields(206) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915247))
                fields(207) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915282))
                fields(208) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915317))
                fields(209) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915352))
                fields(210) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915387))
                fields(211) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915422))
                fields(212) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915457))
                fields(213) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915494))
                fields(214) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915531))
                fields(215) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915568))
                fields(216) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915605))
                ' This is the only SetWidth in BuildPage. After their RestoreCursor, the boundary
                ' columns above use SetPosition(3, 356, 60) instead.
                ctx.RestoreCursor() : ctx.SetWidth(300)
                fields(217) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915642))
                fields(218) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915679))
                fields(219) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915716))
                fields(220) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915753))
                fields(221) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915790))
                fields(222) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915827))
                fields(223) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915864))
                fields(224) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915901))
                fields(225) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915938))
                fields(226) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(915975))
                fields(227) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(916012))
                fields(228) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(916049))
                fields(229) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(916086))
                ' The AddRow list must name exactly slots 203 through 230, the 28 combos filled
                ' above, in that order.
                fields(230) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(915158), StringTable.GetResourceString(916123)) : ctx.AddRow(New Integer() {203, 204, 205, 206, 207, 208, 209, 210, 211, 212, 213, 214, 215, 216, 217, 218, 219, 220, 221, 222, 223, 224, 225, 226, 227, 228, 229, 230}) : ctx.AddPanel(180, 120) : fields(304) = ctx.AddGroupHeader(StringTable.GetResourceString(845523))
                ' The 180 by 120 panel holds only header 304 and the slot 153 combo before the 90
                ' by 60 panel opens. Slot 11 is the only checkbox whose fourth argument is a
                ' resource string. The checkboxes after the two plot buttons get 166 as their
                ' fourth argument. The rest, apart from 178, pass three arguments.
                fields(153) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589)) : ctx.AddPanel(90, 60) : fields(296) = ctx.AddGroupHeader(StringTable.GetResourceString(845779)) : fields(11) = ctx.AddCheckBox(StringTable.GetResourceString(916160), 1, 1032, StringTable.GetResourceString(845964))
                ' AddNumberedCheckBox is given 112, the slot that AddGroupCheckBox fills on the
                ' next line. If that slot moves, this argument must move with it. Slot 178 is
                ' offset 20 from ctx.BaseTop instead of taking a resource text like slot 11. The
                ' slot 172 checkbox exists only in this case.
                fields(178) = ctx.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, ctx.BaseTop + 20) : fields(176) = ctx.AddCheckBox(StringTable.GetResourceString(916221), 1, 1032) : fields(46) = ctx.AddCheckBox(StringTable.GetResourceString(916266), 1, 1032) : fields(177) = ctx.AddCheckBox(StringTable.GetResourceString(916319), 1, 1032) : fields(173) = ctx.AddCheckBox(StringTable.GetResourceString(916378), 0, 1032) : fields(172) = ctx.AddCheckBox(StringTable.GetResourceString(916469), 1, 1032) : fields(28) = ctx.AddNumberedCheckBox(112)
                ' AddNumberedCheckBox ran while fields(112) was still Nothing, because the group
                ' checkbox is stored only here. It receives the number 112, not that descriptor.
                ' The second argument of the checkboxes just above is 1 for 11, 178, 176, 46, 177
                ' and 172, and 0 for 173. Every AddCheckBox after this point passes 0.
                ctx.EndUpdate() : fields(112) = ctx.AddGroupCheckBox()
                ' In this case slot 203 already holds a combo from the boundary panel above, so
                ' AddFirstCheckBox stores into slot 234. Cases 243 and 242 have no such panel and
                ' use 203 for it. Putting either store on the other's slot would overwrite a
                ' descriptor without raising any error. PassFieldIndexes is filled member by
                ' member without New, which only works while it is a value type; a class there
                ' would fail with a null reference. ParseFieldValues gets the fields array after
                ' every slot above has been filled, so moving the call earlier changes what it is
                ' given.
                ctx.BeginUpdate() : Dim fieldIndexes As PanelBuilder.PassFieldIndexes : fieldIndexes.FirstCode = 105 : fieldIndexes.ThirdCode = 106 : fieldIndexes.SixthCode = 107 : PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, fields, ctx) : fields(234) = ctx.AddFirstCheckBox() : fields(94) = ctx.AddThirdCheckBox() : fields(357) = ctx.AddExtraCheckBox() : fields(47) = ctx.AddSecondCheckBox() : fields(300) = ctx.AddLastCheckBox() : fields(20) = ctx.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0) : fields(22) = ctx.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0) : fields(301) = ctx.AddGroupHeader(StringTable.GetResourceString(846160)) : fields(13) = ctx.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80) : PanelBuilder.PrintPage(StringTable.GetResourceString(916534), StringTable.GetResourceString(916573), 943, fields, ctx, 150, 0) : ctx.AddPanel(170, 150) : fields(26) = ctx.AddGroupHeader(StringTable.GetResourceString(903657)) : fields(158) = ctx.AddCheckBox(StringTable.GetResourceString(916610), 0, 1032) : fields(355) = ctx.BuildPlotButton()
                ' Each plot button is followed by a checkbox with the same resource and arguments:
                ' 356 after 355, and 359 after 358. Both checkboxes are created after EndUpdate,
                ' like the title labels.
                ctx.EndUpdate() : fields(356) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ' PrintPage, in the chain above, receives fields after slot 13 is stored and
                ' before 26, 158, 355, 356 and everything from here down. Those slots are still
                ' Nothing when it runs. It gets resources 916534 and 916573 here, and 917386 and
                ' 917417 in the other cases; the numbers 943, 150 and 0 match in all three.
                ' Checkbox 174 uses 916733 here, where the other cases use 917561.
                ctx.BeginUpdate() : fields(174) = ctx.AddCheckBox(StringTable.GetResourceString(916733), 0, 1032) : fields(358) = ctx.BuildPlotButton()
                ' The two checkboxes after the plot buttons, 356 and 359, share resource 313414
                ' and the arguments 0, 1045 and 166. The value 1045 appears nowhere else in
                ' BuildPage.
                ctx.EndUpdate() : fields(359) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ' Header 100 reuses resource 301357, the text of header 293 above the NGroup
                ' control. Checkbox 101 is the only one with 3063 as its third argument.
                ' AddPlotOptions, stored in slot 18, takes no arguments.
                ctx.BeginUpdate() : ctx.AddPanel(170, 150) : fields(100) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(101) = ctx.AddCheckBox(StringTable.GetResourceString(312944), 0, 3063) : fields(18) = ctx.AddPlotOptions()
                ' SetSize(90, 60) repeats the sizes of the AddPanel that opened the checkbox
                ' panel. AddListOption at slot 21 takes the same arguments as the AddListItem at
                ' slot 20, resource 877397 included, except that it passes 2332 where the list
                ' items pass 2331.
                ctx.SetSize(90, 60) : fields(21) = ctx.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0) : fields(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ' The five closing combos are built after both SaveCursor and SetSize(130, 140).
                ' Their order of slots is 150, 102, 156, 154 and then 157.
                ctx.SetSize(130, 140)
                ' Of the five closing combos, only slot 150 has a label resource that differs
                ' between the cases: 916846 here, 917674 in case 243 and 917739 in case 242.
                fields(150) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(916846), StringTable.GetResourceString(846552))
                fields(102) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(916871))
                fields(156) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(916908), StringTable.GetResourceString(895839))
                fields(154) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' This is the last store of the case; control then leaves the Select, and
                ' BuildPage returns pageTitle, maxIndex and fields through their ByRef parameters.
                ' BuildPage itself never reads an element of fields. The array is only handed
                ' whole to ParseFieldValues and PrintPage.
                fields(157) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            ' Case 243 repeats the layout of case 244 without the boundary panel (slots 336, 231,
            ' 40, 175, 41, 232, 350 and 203 to 230) and without the slot 172 checkbox. Its title
            ' labels use slots 333, 331, 332 and 334 instead of 346, 347, 348 and 349.
            Case 243
                ' maxIndex is 361 here because AddExtraCheckBox stores into slot 361 in this case.
                ' ReDim then gives slots 0 to 361, which is 362 entries. A smaller value makes
                ' that store throw IndexOutOfRangeException.
                pageTitle = StringTable.GetResourceString(916929) : maxIndex = 361 : ReDim fields(maxIndex)
                ' In this case the panel sizes run 177/270, 177/270, 180/120, 90/60, 170/150 and
                ' 170/150. That is the sequence of case 244 with the 3/285 boundary panel left
                ' out.
                ctx.AddPanel(177, 270, -3, True)
                fields(1) = ctx.BuildSummary(1, 948, 2062, ctx.FormatList(StringTable.GetResourceString(911906), ""))
                fields(302) = ctx.AddGroupHeader(StringTable.GetResourceString(841401))
                ' Slot 10's list box is 120 wide here, with label resource 917119. Case 244 gives
                ' it 170 and 911937.
                fields(10) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(917119), StringTable.GetResourceString(911958), 120)
                fields(163) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                fields(39) = ctx.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                fields(38) = ctx.AddGroupHeader(StringTable.GetResourceString(247586)) : fields(292) = ctx.AddGroupHeader(StringTable.GetResourceString(841678)) : fields(9) = ctx.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 3015) : fields(8) = ctx.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(911992), StringTable.GetResourceString(841744), 908, 2061)
                fields(293) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(5) = ctx.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(899058), StringTable.GetResourceString(912019), 351, 1447) : fields(6) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912028), StringTable.GetResourceString(899206)) : fields(294) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                Dim baseLeft As Integer = 32
                Dim firstLeft As Integer = 65
                Dim secondLeft As Integer = 125
                Dim thirdLeft As Integer = 380
                Dim firstOffset As Integer = firstLeft - baseLeft
                Dim secondOffset As Integer = secondLeft - baseLeft
                Dim thirdOffset As Integer = thirdLeft - baseLeft
                Dim firstWidth As Integer = 50
                Dim secondWidth As Integer = 245
                Dim thirdWidth As Integer = 245
                ' Slot 333 plays the part that 346 plays in case 244. The heading loops below fill
                ' slots 240 to 257 exactly as there, since fieldIndex again starts at 240 and the
                ' loop bounds are the same.
                fields(333) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ctx.EndUpdate()
                Dim fieldIndex As Integer = 240
                Dim rowFields(10) As String
                For row As Integer = 1 To 3
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' Compared with case 244, the row texts shift down one row. Row 1 uses resources
                ' 917140 and 917183, and rows 2 and 3 use the texts that case 244 gave rows 1 and
                ' 2.
                fields(194) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912234), StringTable.GetResourceString(917140) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(912299), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(2) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(917183), secondWidth, 0, secondOffset)
                ' Row 1's third-column text, 917256, appears only in this case. Cases 244 and 242
                ' use 912471 for slot 4, and this case moves that text down to row 2's slot 167.
                fields(4) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912428), StringTable.GetResourceString(917256), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(195) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912546), StringTable.GetResourceString(912253) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(912604), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(166) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912353), secondWidth, 0, secondOffset)
                fields(167) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912471), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(196) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(912565) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(912874), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(179) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912623), secondWidth, 0, secondOffset)
                fields(180) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912741), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' The spacer is stored in slot 306 here, as in case 244. Only case 242 moves it to
                ' another slot.
                fields(306) = ctx.BuildVertSpacer(10) : fields(7) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913043), StringTable.GetResourceString(913068), 110, 0, 130)
                ctx.EndUpdate()
                fields(309) = ctx.AddLabel(StringTable.GetResourceString(913107), 300)
                ctx.BeginUpdate()
                fields(305) = ctx.AddNote(StringTable.GetResourceString(842793))
                ctx.SaveCursor()
                ctx.SetSize(105, 200) : fields(310) = ctx.AddTitleLabel(StringTable.GetResourceString(842840))
                ' Heading slots 331 and 332 here carry the texts that case 244 stores in 347 and
                ' 348, at the same left values, 138 and 425.
                ctx.EndUpdate() : fields(331) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                ctx.BeginUpdate()
                fields(161) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                fields(3) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)
                ' SetPosition(3, 356, 60) and heading 311 at 353 are the same as in case 244. The
                ' second boundary column is positioned identically in all three cases.
                ctx.RestoreCursor() : ctx.SetPosition(3, 356, 60) : fields(311) = ctx.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                ctx.EndUpdate() : fields(332) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                ctx.BeginUpdate()
                fields(168) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                ctx.EndUpdate()
                fields(162) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(169) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                ctx.EndUpdate()
                fields(164) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(170) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                ctx.EndUpdate()
                fields(165) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(171) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902713), StringTable.GetResourceString(886318))
                ctx.EndUpdate()
                fields(152) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ' The AddRow list is identical in all three cases, because the boundary block
                ' builds the same slots in the same order in each. A change to that block has to
                ' be made, and matched in this list, three times.
                ctx.BeginUpdate() : ctx.AddRow(New Integer() {161, 3, 168, 162, 169, 164, 170, 165, 171, 152}) : ctx.AddPanel(177, 270) : fields(323) = ctx.AddGroupHeader(StringTable.GetResourceString(913228))
                ' Slot 334 plays the part that 349 plays in case 244, as the first-column heading
                ' of the six-row table.
                fields(334) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ctx.EndUpdate()
                For row As Integer = 1 To 6
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' The six-row table shifts the same way. Row 1 takes the texts case 244 used for
                ' its third boundary row, and each later row takes case 244's text for the row
                ' above it.
                fields(197) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(912835) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(913364), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(181) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912893), secondWidth, 0, secondOffset)
                fields(182) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(912968), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(198) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913325) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(913615), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(183) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913383), secondWidth, 0, secondOffset)
                fields(184) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(913501), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(199) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913576) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(913823), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(185) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913634), secondWidth, 0, secondOffset)
                fields(186) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913709), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(200) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913784) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(4) + StringTable.GetResourceString(914031), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(187) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913842), secondWidth, 0, secondOffset)
                fields(188) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913917), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(201) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913992) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(5) + StringTable.GetResourceString(914239), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(189) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914050), secondWidth, 0, secondOffset)
                fields(190) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(914125), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(202) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(914200) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(6) + StringTable.GetResourceString(914447), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(191) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914258), secondWidth, 0, secondOffset)
                fields(192) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(914333), thirdWidth, 0, thirdOffset)
                ' Without the boundary panel, the 180 by 120 panel follows the six-row table
                ' directly. Slots 204 to 230 stay Nothing for the whole of this case.
                ctx.BeginUpdate() : ctx.AddPanel(180, 120) : fields(304) = ctx.AddGroupHeader(StringTable.GetResourceString(845523))
                fields(153) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589)) : ctx.AddPanel(90, 60) : fields(296) = ctx.AddGroupHeader(StringTable.GetResourceString(845779)) : fields(11) = ctx.AddCheckBox(StringTable.GetResourceString(916160), 1, 1032, StringTable.GetResourceString(845964))
                ' Slot 177 uses resource 917329 and slot 173 uses 903111 here, where case 244 uses
                ' 916319 and 916378. No slot 172 checkbox is built.
                fields(178) = ctx.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, ctx.BaseTop + 20) : fields(176) = ctx.AddCheckBox(StringTable.GetResourceString(916221), 1, 1032) : fields(46) = ctx.AddCheckBox(StringTable.GetResourceString(916266), 1, 1032) : fields(177) = ctx.AddCheckBox(StringTable.GetResourceString(917329), 1, 1032) : fields(173) = ctx.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032) : fields(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate() : fields(112) = ctx.AddGroupCheckBox()
                ' Slot 203 is free in this case, since no boundary panel was built, so
                ' AddFirstCheckBox uses it. The extra checkbox goes to 361, the value that sets
                ' maxIndex for this case.
                ctx.BeginUpdate() : Dim fieldIndexes As PanelBuilder.PassFieldIndexes : fieldIndexes.FirstCode = 105 : fieldIndexes.ThirdCode = 106 : fieldIndexes.SixthCode = 107 : PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, fields, ctx) : fields(203) = ctx.AddFirstCheckBox() : fields(94) = ctx.AddThirdCheckBox() : fields(361) = ctx.AddExtraCheckBox() : fields(47) = ctx.AddSecondCheckBox() : fields(300) = ctx.AddLastCheckBox() : fields(20) = ctx.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0) : fields(22) = ctx.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0) : fields(301) = ctx.AddGroupHeader(StringTable.GetResourceString(846160)) : fields(13) = ctx.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80) : PanelBuilder.PrintPage(StringTable.GetResourceString(917386), StringTable.GetResourceString(917417), 943, fields, ctx, 150, 0) : ctx.AddPanel(170, 150) : fields(26) = ctx.AddGroupHeader(StringTable.GetResourceString(903657)) : fields(158) = ctx.AddCheckBox(StringTable.GetResourceString(917446), 0, 1032) : fields(355) = ctx.BuildPlotButton()
                ' This case passes PrintPage 917386 and 917417. Checkbox 158 uses 917446, where
                ' case 244 uses 916610. Slots 357 and 360 are never written here, so with maxIndex
                ' 361 both come back as Nothing.
                ctx.EndUpdate() : fields(356) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ctx.BeginUpdate() : fields(174) = ctx.AddCheckBox(StringTable.GetResourceString(917561), 0, 1032) : fields(358) = ctx.BuildPlotButton()
                ctx.EndUpdate() : fields(359) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ctx.BeginUpdate() : ctx.AddPanel(170, 150) : fields(100) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(101) = ctx.AddCheckBox(StringTable.GetResourceString(312944), 0, 3063) : fields(18) = ctx.AddPlotOptions()
                ctx.SetSize(90, 60) : fields(21) = ctx.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0) : fields(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(130, 140)
                ' The five closing combos match case 244 except for this label resource. The last
                ' store of the case is therefore slot 157, not 361, the highest slot it writes.
                fields(150) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(917674), StringTable.GetResourceString(846552))
                fields(102) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(916871))
                fields(156) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(916908), StringTable.GetResourceString(895839))
                fields(154) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                fields(157) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            ' Case 242 shares the page title resource and the title label slots of case 243. It
            ' differs in placing the vertical spacer at slot 312, the extra checkbox at 357 and
            ' maxIndex at 359. Its row texts follow case 244 rather than case 243.
            Case 242
                ' maxIndex 359 covers slot 359, the second plot checkbox. The extra checkbox here
                ' uses 357, so nothing reaches the 361 that case 243 needs.
                pageTitle = StringTable.GetResourceString(916929) : maxIndex = 359 : ReDim fields(maxIndex)
                ctx.AddPanel(177, 270, -3, True)
                fields(1) = ctx.BuildSummary(1, 948, 2062, ctx.FormatList(StringTable.GetResourceString(911906), ""))
                fields(302) = ctx.AddGroupHeader(StringTable.GetResourceString(841401))
                ' The slot 10 label resource, 917699, is used only in this case. The width of 120
                ' matches case 243.
                fields(10) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(917699), StringTable.GetResourceString(911958), 120)
                fields(163) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(901254), StringTable.GetResourceString(841615), 120)
                fields(39) = ctx.BuildLinkedControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, 120)
                fields(38) = ctx.AddGroupHeader(StringTable.GetResourceString(247586)) : fields(292) = ctx.AddGroupHeader(StringTable.GetResourceString(841678)) : fields(9) = ctx.BuildRangeControl(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 3015) : fields(8) = ctx.BuildRangeControl(Enums._RangeType.Alpha, StringTable.GetResourceString(911992), StringTable.GetResourceString(841744), 908, 2061)
                fields(293) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(5) = ctx.BuildRangeControl(Enums._RangeType.NGroup, StringTable.GetResourceString(899058), StringTable.GetResourceString(912019), 351, 1447) : fields(6) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912028), StringTable.GetResourceString(899206)) : fields(294) = ctx.AddGroupHeader(StringTable.GetResourceString(824698))
                Dim baseLeft As Integer = 32
                Dim firstLeft As Integer = 65
                Dim secondLeft As Integer = 125
                Dim thirdLeft As Integer = 380
                Dim firstOffset As Integer = firstLeft - baseLeft
                Dim secondOffset As Integer = secondLeft - baseLeft
                Dim thirdOffset As Integer = thirdLeft - baseLeft
                Dim firstWidth As Integer = 50
                Dim secondWidth As Integer = 245
                Dim thirdWidth As Integer = 245
                ' The headings use slot 333 here and, below, 331, 332 and 334, the same slots as
                ' case 243. Slots 346 to 350 stay Nothing in this case.
                fields(333) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ctx.EndUpdate()
                Dim fieldIndex As Integer = 240
                Dim rowFields(10) As String
                For row As Integer = 1 To 3
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' The row 1 combo uses label resource 917720 and the row 2 combo uses 912234. In
                ' case 244, 912234 is the row 1 label.
                fields(194) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(917720), StringTable.GetResourceString(912253) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(912299), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(2) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912353), secondWidth, 0, secondOffset)
                fields(4) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912428), StringTable.GetResourceString(912471), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' With 917720 on row 1 and 912234 on row 2, row 3 keeps 912816. Each of this
                ' case's three first-column combos in the small table therefore has a different
                ' label resource.
                fields(195) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912234), StringTable.GetResourceString(912565) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(912604), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(166) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912623), secondWidth, 0, secondOffset)
                fields(167) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912741), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(196) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(912835) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(912874), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(179) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(912893), secondWidth, 0, secondOffset)
                fields(180) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(912968), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                ' The spacer goes to slot 312 in this case, while the other two cases use 306.
                ' Slot 306 stays Nothing here.
                fields(312) = ctx.BuildVertSpacer(10) : fields(7) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913043), StringTable.GetResourceString(913068), 110, 0, 130)
                ctx.EndUpdate()
                ' Around the moved spacer, the slots written between 306 and 312 are 309, 310 and
                ' 311, as in the other cases. Slot 312 is written in no other case.
                fields(309) = ctx.AddLabel(StringTable.GetResourceString(913107), 300)
                ctx.BeginUpdate()
                fields(305) = ctx.AddNote(StringTable.GetResourceString(842793))
                ctx.SaveCursor()
                ctx.SetSize(105, 200) : fields(310) = ctx.AddTitleLabel(StringTable.GetResourceString(842840))
                ctx.EndUpdate() : fields(331) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 138)
                ctx.BeginUpdate()
                fields(161) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842880), StringTable.GetResourceString(2675), 308, 2009)
                fields(3) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(842981), StringTable.GetResourceString(21503), 308, 2010)
                ctx.RestoreCursor() : ctx.SetPosition(3, 356, 60) : fields(311) = ctx.AddTitleLabel(StringTable.GetResourceString(842840), 353)
                ctx.EndUpdate() : fields(332) = ctx.AddTitleLabel(StringTable.GetResourceString(842861), 425)
                ctx.BeginUpdate()
                fields(168) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843082), StringTable.GetResourceString(843105))
                ctx.EndUpdate()
                fields(162) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843154), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(169) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843209), StringTable.GetResourceString(843230))
                ctx.EndUpdate()
                fields(164) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843279), StringTable.GetResourceString(21503), 308, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(170) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(843334), StringTable.GetResourceString(843355))
                ctx.EndUpdate()
                fields(165) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(843404), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ctx.BeginUpdate()
                fields(171) = ctx.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902713), StringTable.GetResourceString(886318))
                ctx.EndUpdate()
                fields(152) = ctx.BuildRangeControl(Enums._RangeType.Unbounded, StringTable.GetResourceString(886367), StringTable.GetResourceString(21503), 307, 2012, "", 200, 3, 425)
                ' The AddRow list names no spacer, only the boundary controls. Moving the spacer
                ' to slot 312 therefore needs no change to this list.
                ctx.BeginUpdate() : ctx.AddRow(New Integer() {161, 3, 168, 162, 169, 164, 170, 165, 171, 152}) : ctx.AddPanel(177, 270) : fields(323) = ctx.AddGroupHeader(StringTable.GetResourceString(913228))
                fields(334) = ctx.AddTitleLabel(StringTable.GetResourceString(912057), firstLeft)
                ctx.EndUpdate()
                For row As Integer = 1 To 6
                    fields(fieldIndex) = ctx.AddTitleLabel(StringTable.GetResourceString(912068), secondLeft) : fields(fieldIndex + 1) = ctx.AddTitleLabel(StringTable.GetResourceString(912151), thirdLeft) : rowFields(row) = CStr(fieldIndex) + StringTable.GetResourceString(71756) + CStr(fieldIndex + 1) + StringTable.GetResourceString(71756) : fieldIndex = fieldIndex + 2
                Next
                ctx.BeginUpdate()
                ' This six-row table is identical to the one in case 244, resource for resource
                ' and slot for slot, from 197 through 192. A change to either table has to be
                ' copied to the other, and to the shifted version in case 243.
                fields(197) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913325) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(1) + StringTable.GetResourceString(913364), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(181) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913383), secondWidth, 0, secondOffset)
                fields(182) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913501), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(198) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913576) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(2) + StringTable.GetResourceString(913615), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(183) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913634), secondWidth, 0, secondOffset)
                fields(184) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(913709), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(199) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913784) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(3) + StringTable.GetResourceString(913823), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(185) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(913842), secondWidth, 0, secondOffset)
                fields(186) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(913917), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(200) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(913992) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(4) + StringTable.GetResourceString(914031), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(187) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914050), secondWidth, 0, secondOffset)
                fields(188) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(914125), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(201) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(914200) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(5) + StringTable.GetResourceString(914239), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(189) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914258), secondWidth, 0, secondOffset)
                fields(190) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912698), StringTable.GetResourceString(914333), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate()
                fields(202) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912816), StringTable.GetResourceString(914408) + ctx.FormatList(StringTable.GetResourceString(912292) + rowFields(6) + StringTable.GetResourceString(914447), ""), firstWidth, 0, firstOffset)
                ctx.EndUpdate()
                fields(191) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(912310), StringTable.GetResourceString(914466), secondWidth, 0, secondOffset)
                fields(192) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(913458), StringTable.GetResourceString(914541), thirdWidth, 0, thirdOffset)
                ctx.BeginUpdate() : ctx.AddPanel(180, 120) : fields(304) = ctx.AddGroupHeader(StringTable.GetResourceString(845523))
                fields(153) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(845552), StringTable.GetResourceString(845589)) : ctx.AddPanel(90, 60) : fields(296) = ctx.AddGroupHeader(StringTable.GetResourceString(845779)) : fields(11) = ctx.AddCheckBox(StringTable.GetResourceString(916160), 1, 1032, StringTable.GetResourceString(845964))
                ' These checkboxes match case 243 argument for argument, including resources
                ' 917329 and 903111. No checkbox is built for slot 172.
                fields(178) = ctx.AddCheckBox(StringTable.GetResourceString(903062), 1, 4561, ctx.BaseTop + 20) : fields(176) = ctx.AddCheckBox(StringTable.GetResourceString(916221), 1, 1032) : fields(46) = ctx.AddCheckBox(StringTable.GetResourceString(916266), 1, 1032) : fields(177) = ctx.AddCheckBox(StringTable.GetResourceString(917329), 1, 1032) : fields(173) = ctx.AddCheckBox(StringTable.GetResourceString(903111), 0, 1032) : fields(28) = ctx.AddNumberedCheckBox(112)
                ctx.EndUpdate() : fields(112) = ctx.AddGroupCheckBox()
                ' Here AddFirstCheckBox uses slot 203, as in case 243, and AddExtraCheckBox uses
                ' 357, which is within maxIndex 359.
                ctx.BeginUpdate() : Dim fieldIndexes As PanelBuilder.PassFieldIndexes : fieldIndexes.FirstCode = 105 : fieldIndexes.ThirdCode = 106 : fieldIndexes.SixthCode = 107 : PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.GroupSetN, fieldIndexes, fields, ctx) : fields(203) = ctx.AddFirstCheckBox() : fields(94) = ctx.AddThirdCheckBox() : fields(357) = ctx.AddExtraCheckBox() : fields(47) = ctx.AddSecondCheckBox() : fields(300) = ctx.AddLastCheckBox() : fields(20) = ctx.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0) : fields(22) = ctx.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0) : fields(301) = ctx.AddGroupHeader(StringTable.GetResourceString(846160)) : fields(13) = ctx.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80) : PanelBuilder.PrintPage(StringTable.GetResourceString(917386), StringTable.GetResourceString(917417), 943, fields, ctx, 150, 0) : ctx.AddPanel(170, 150) : fields(26) = ctx.AddGroupHeader(StringTable.GetResourceString(903657)) : fields(158) = ctx.AddCheckBox(StringTable.GetResourceString(917446), 0, 1032) : fields(355) = ctx.BuildPlotButton()
                ' PrintPage, in the chain above, gets the same resources as in case 243. With
                ' maxIndex 359, slots 360 and 361 lie outside this case's array. A store copied
                ' from case 243 into slot 361 would throw IndexOutOfRangeException here.
                ctx.EndUpdate() : fields(356) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ctx.BeginUpdate() : fields(174) = ctx.AddCheckBox(StringTable.GetResourceString(917561), 0, 1032) : fields(358) = ctx.BuildPlotButton()
                ctx.EndUpdate() : fields(359) = ctx.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
                ctx.BeginUpdate() : ctx.AddPanel(170, 150) : fields(100) = ctx.AddGroupHeader(StringTable.GetResourceString(301357)) : fields(101) = ctx.AddCheckBox(StringTable.GetResourceString(312944), 0, 3063) : fields(18) = ctx.AddPlotOptions()
                ctx.SetSize(90, 60) : fields(21) = ctx.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0) : fields(19) = ctx.AddGroupHeader(StringTable.GetResourceString(846438))
                ctx.SaveCursor()
                ctx.SetSize(130, 140)
                ' Slot 150's label, 917739, is used only in this case. The other four closing
                ' combos match cases 244 and 243.
                fields(150) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(917739), StringTable.GetResourceString(846552))
                fields(102) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(877558), StringTable.GetResourceString(916871))
                fields(156) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(916908), StringTable.GetResourceString(895839))
                fields(154) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' This is the final store of the case. The Select then ends, and BuildPage returns
                ' with every slot this case left unwritten, slot 306 among them, still Nothing.
                fields(157) = ctx.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
        End Select
    End Sub
End Module
