Imports Pass2023.Enums

Partial Module ReportBuilder

    ''' <summary>
    ''' Lays out the input screen for one procedure and fills the three ByRef outputs. A procedureId
    ''' with no matching Case sets nothing, so caption, lastIndex and items keep whatever the caller
    ''' passed in. Every Case sets caption, then lastIndex, then resizes items, and only after that
    ''' adds anything to the panel.
    ''' </summary>
    Public Sub FillEntries(ByRef procedureId As Integer, ByRef caption As String, ByRef lastIndex As Integer, ByRef items As String(), ByRef panel As PanelBuilder.PanelContext)
        ' Seven procedure ids have a Case here: 750, 752, 754, 755, 756, 757 and 758. Each Case
        ' declares its own locals, so names such as part1, listText and defaultText are separate
        ' variables in each block and carry nothing from one case to the next. Every Case calls
        ' AddPanel exactly three times. Those calls split each case's add sequence into three
        ' stretches, and a control's position in that sequence depends on which stretch it is
        ' added in.
        Select Case procedureId
            ' Case 750 builds its first panel from the code runs read off layout: a summary, list
            ' and range fields, two rows of title labels and fifteen level rows. The second panel
            ' (AddPanel(125, 60)) holds check boxes, list items and a text box, followed by
            ' AddSmallButtons. The third (AddPanel(115, 150)) holds the list box, four list
            ' options and nine option controls. It is the only case that uses InitializeLayout,
            ' BuildNumberSequence and FillLevelRows.
            Case 750
                ' Every Case sets caption from the same resource, 878039, so the caption alone
                ' does not tell the procedures apart. What differs between them is lastIndex, what
                ' is stored in items and what is added to panel.
                caption = StringTable.GetResourceString(878039)
                ' lastIndex is the highest slot this case writes (items(360), the fourth check box
                ' below). ReDim items(360) gives 361 slots, 0 through 360. Raise this number along
                ' with any entry at a higher index, including layout bases plus 16 or 17, or the
                ' assignment throws IndexOutOfRangeException.
                lastIndex = 360
                ' ReDim without Preserve drops the caller's array. Any slot not assigned below,
                ' here or by the helpers that receive items, is Nothing afterwards.
                ReDim items(lastIndex)
                ' panelHeight is read in only two places, the first AddPanel and rangeLeft. The
                ' second and third panels of this case get literal sizes (125, 60 and 115, 150),
                ' so changing panelHeight has no effect on them.
                Dim panelHeight As Integer = 186
                ' The two wide lists (items 40 and 42) use listWidth + 273 = 373. Every other list
                ' in this case uses listWidth (100) as is.
                Dim listWidth As Integer = 100
                ' Derived from the panel height, so it moves whenever panelHeight changes: 186 +
                ' 135 = 321. It is passed as the eighth argument of each range control placed
                ' between EndUpdate and BeginUpdate below.
                Dim rangeLeft As Integer = panelHeight + 135


                ' The first argument is panelHeight (186), the same value rangeLeft is built from.
                ' Editing panelHeight changes both this call and every range control that uses
                ' rangeLeft.
                panel.AddPanel(panelHeight, 270, -3, True)


                ' New gives a fresh layout object on every call, so no base values from an earlier
                ' call reach this one. Whatever the bases hold comes from the object's own
                ' construction and from InitializeLayout.
                Dim layout As New PanelObjects.InStraMWType
                ' Must run before any BuildNumberSequence call or title label below, since all of
                ' them read their bases (iG1, iSC, iSt and the rest) from layout.
                InitializeLayout(layout)

                ' Count 18 from iG1. The summary (firstPart) and the row strings use this run,
                ' while g1List further down uses the 15 count from the same base.
                Dim g1Codes As String = BuildNumberSequence(18, layout.iG1)
                ' g2Codes feeds only firstPart. The g2 list further down builds its own count-18
                ' run from iG2 (g2CodesAlt), so a change to one of these two lines does not carry
                ' over to the other.
                Dim g2Codes As String = BuildNumberSequence(18, layout.iG2)
                ' gppCodes is used twice, in gppList and at the head of firstPart. Changing its
                ' count alters both the list of item 35 and the summary list of item 1.
                Dim gppCodes As String = BuildNumberSequence(18, layout.iGPp)
                ' gppSuffix closes the gpp entry twice. In gppText it follows the 39637 joiner,
                ' while in firstPart it follows gppCodes directly with no joiner between them.
                Dim gppSuffix As String = StringTable.GetResourceString(1136274)
                ' Resource 39637 is the joiner placed between entries in every list text in this
                ' file. Resource 74466 joins the larger groups in apsList and rowsList.
                Dim gppText As String = gppCodes & StringTable.GetResourceString(39637) & gppSuffix
                ' gppList becomes the list of items(35), the first list in the alternating
                ' list-and-range run further down.
                Dim gppList As String = panel.FormatList(gppText, "")
                ' The gps run takes 15 codes where the gpp run above takes 18. gpsCodes reaches
                ' both gpsList and the start of secondPart, so its count shapes both items(2) and
                ' the summary of items(1).
                Dim gpsCodes As String = BuildNumberSequence(15, layout.iGPs)
                ' Resource 1166193 does for gps what 1136274 does for gpp: it closes the entry in
                ' gpsList and again in secondPart.
                Dim gpsSuffix As String = StringTable.GetResourceString(1166193)
                Dim gpsText As String = gpsCodes & StringTable.GetResourceString(39637) & gpsSuffix
                ' gpsList becomes the list of items(2), which is added with the same label and
                ' numbers as items(35).
                Dim gpsList As String = panel.FormatList(gpsText, "")

                ' The same base iSC is read with count 15 (here), with count 18 (scCodesWide and
                ' scCodesAlt), and with count 2 from iSC + 15. That offset of 15 equals the count
                ' passed on this line.
                Dim scCodes As String = BuildNumberSequence(15, layout.iSC)
                ' scCodesWide reaches only firstPart, the summary. The rows use scCodes (count 15)
                ' and scCodesAlt (count 18) instead.
                Dim scCodesWide As String = BuildNumberSequence(18, layout.iSC)
                ' Starts at iSC + 15, the count passed for scCodes, and takes 2. It reaches only
                ' rowTwo, through scCombined.
                Dim scExtraCodes As String = BuildNumberSequence(2, layout.iSC + 15)
                ' scLabelCode is a single code from iSCLb. It appears in rowTwo through scCombined
                ' and directly in rowThree, where it is the only sc code in that row.
                Dim scLabelCode As String = BuildNumberSequence(1, layout.iSCLb)
                ' scCombined holds three codes in all: the two from iSC + 15 followed by the one
                ' from iSCLb. Only rowTwo uses it.
                Dim scCombined As String = scExtraCodes & scLabelCode
                ' appCodes, count 17, is the only app run. It goes into firstPart, rowOne,
                ' rowThree and rowFour; rowTwo has no app codes.
                Dim appCodes As String = BuildNumberSequence(17, layout.iAPp)
                ' apsCodes, count 15, is used twice: in secondPart for the summary, and at the
                ' head of apsLabelText for the list of items(40).
                Dim apsCodes As String = BuildNumberSequence(15, layout.iAPs)
                ' The summary text is firstPart followed by secondPart. firstPart holds the gpp,
                ' app, sc (count 18), g1 and g2 runs, and secondPart holds the gps and aps runs,
                ' each part closed by its own resource. Any change to those code strings changes
                ' this summary too.
                Dim firstPart As String = gppCodes & gppSuffix & appCodes & scCodesWide & g1Codes & g2Codes & StringTable.GetResourceString(1166200)
                ' secondPart has no g runs: it is gps, its suffix, then aps, closed by resource
                ' 1166237. The full summary order is therefore gpp, gpp suffix, app, sc (18), g1,
                ' g2, 1166200, gps, gps suffix, aps, 1166237.
                Dim secondPart As String = gpsCodes & gpsSuffix & apsCodes & StringTable.GetResourceString(1166237)
                ' combinedList is the only list passed to BuildSummary in this case, and it ends
                ' up in items(1).
                Dim combinedList As String = panel.FormatList(firstPart & secondPart, "")
                ' appLabelCode is one code from iAPpLb. It ends apsLabelText and is also the whole
                ' of appLabelText, so the code appears twice in apsList, once on each side of the
                ' 74466 joiner.
                Dim appLabelCode As String = BuildNumberSequence(1, layout.iAPpLb)
                Dim apsLabelText As String = apsCodes & appLabelCode
                Dim appLabelText As String = appLabelCode
                ' apsList is the list of items(40). Its joiner is 74466, not the 39637 used inside
                ' gppList, gpsList and the g and p lists.
                Dim apsList As String = panel.FormatList(apsLabelText & StringTable.GetResourceString(74466) & appLabelText, "")
                ' scCodesAlt and gppCodesAlt reach only rowFour. They are built from the same
                ' bases and counts as scCodesWide and gppCodes, but editing one set of calls
                ' leaves the other set unchanged.
                Dim scCodesAlt As String = BuildNumberSequence(18, layout.iSC)
                Dim gppCodesAlt As String = BuildNumberSequence(18, layout.iGPp)
                ' rowSeparator sits between the sc part and g1Codes in rows one to three; rowFour
                ' does not use it.
                Dim rowSeparator As String = StringTable.GetResourceString(1166266)
                ' All four rows start with their own resource followed by code runs. Rows one to
                ' three end with rowSeparator and g1Codes, and row four ends with the 18 runs of
                ' sc and gpp instead.
                Dim rowOne As String = StringTable.GetResourceString(1136135) & appCodes & scCodes & rowSeparator & g1Codes
                ' rowTwo starts from scCodes, the count-15 run from iSC, then adds the two codes
                ' from iSC + 15 and the iSCLb code. It is the only row that contains the iSC + 15
                ' run.
                Dim rowTwo As String = StringTable.GetResourceString(1136142) & scCodes & scCombined & rowSeparator & g1Codes
                ' rowThree has the app run but no sc run of any count; its only sc code is
                ' scLabelCode.
                Dim rowThree As String = StringTable.GetResourceString(1136149) & appCodes & scLabelCode & rowSeparator & g1Codes
                ' rowFour has no separator and no g1 run, so it is the only row that does not end
                ' with g1Codes.
                Dim rowFour As String = StringTable.GetResourceString(1166287) & appCodes & scCodesAlt & gppCodesAlt
                ' Rows are joined with 74466 in the order one, two, three, four. The result feeds
                ' the list of item 42.
                Dim rowsList As String = panel.FormatList(rowOne & StringTable.GetResourceString(74466) & rowTwo & StringTable.GetResourceString(74466) & rowThree & StringTable.GetResourceString(74466) & rowFour, "")
                ' g1LabelCode is one code from iG1Lb. It follows resource 1136381 in g1Text, and
                ' g1Text in turn follows the 39637 joiner in g1List.
                Dim g1LabelCode As String = BuildNumberSequence(1, layout.iG1Lb)
                ' g1List is built from this count-15 run. g2List further down uses the count-18
                ' run of its base.
                Dim g1ShortCodes As String = BuildNumberSequence(15, layout.iG1)
                Dim g1Text As String = StringTable.GetResourceString(1136381) & g1LabelCode
                ' g1List becomes the list of items(39), which is added after the gpp and gps pairs
                ' in the list-and-range run.
                Dim g1List As String = panel.FormatList(g1ShortCodes & StringTable.GetResourceString(39637) & g1Text, "")
                ' The g2 and p1 lists repeat the g1 pattern: label code, resource, code run,
                ' joiner 39637, then FormatList. Only the bases, counts and resources change. g2
                ' takes 18 codes and resource 1166310; p1 takes 15 codes and resource 1136711.
                Dim g2LabelCode As String = BuildNumberSequence(1, layout.iG2Lb)
                Dim g2CodesAlt As String = BuildNumberSequence(18, layout.iG2)
                Dim g2Text As String = StringTable.GetResourceString(1166310) & g2LabelCode
                ' g2List becomes the list of items(6).
                Dim g2List As String = panel.FormatList(g2CodesAlt & StringTable.GetResourceString(39637) & g2Text, "")
                Dim p1LabelCode As String = BuildNumberSequence(1, layout.iP1Lb)
                Dim p1Codes As String = BuildNumberSequence(15, layout.iP1)
                Dim p1Text As String = StringTable.GetResourceString(1136711) & p1LabelCode
                ' p1List becomes the list of items(38), which is added after section header
                ' items(67) rather than in the g1 and g2 group.
                Dim p1List As String = panel.FormatList(p1Codes & StringTable.GetResourceString(39637) & p1Text, "")
                ' Slot numbers do not follow the add order anywhere in this method. items(1) is
                ' added first, and items(45) is added before items(44).
                items(1) = panel.BuildSummary(0, 3870, combinedList, 110)
                ' items(91) and the list control items(92) are placed right after the summary.
                ' items(92) is passed no list built above, and its width of 110 equals the last
                ' argument of BuildSummary for items(1).
                items(91) = panel.AddSectionHeader(StringTable.GetResourceString(177716))
                ' Its number 3871 follows the 3870 of BuildSummary, and 3868 and 3869 go to items
                ' 40 and 42, so 3868 to 3871 are each used once in this case. The list and range
                ' controls from here through items(4), except items 66 and 68, take last numbers
                ' 4974 to 4986. Of these, 4979 and 4980 are each used twice, by the gpp and gps
                ' pairs.
                items(92) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3871, 4974, "", 110)
                ' Two headers are added back to back, items(69) and then items(65), with no
                ' control between them.
                items(69) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(65) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                ' items(66) and items(68) use the same labels and hints as items(9) and items(8)
                ' in case 752 (841709 with 911985, and 841731 with 841744). Their numbers differ:
                ' 2747, 239 and 311, 241 here, against 1286, 2747 and 311, 1029 there.
                items(66) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 2747, 239)
                items(68) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 241)
                ' items(293) is a header in every case that writes it (750, 752, 754, 755, 756 and
                ' 758), but the resource differs: 301357 here and 1168072 in the others.
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(301357))
                ' items(73) is followed by the two wide lists and the two N_GE4 ranges, and
                ' items(74) further down by the list-and-range run that starts at items(35).
                items(73) = panel.AddSubHeader(StringTable.GetResourceString(1166317))
                ' items(40) and items(42) share label 1166388 and width 373. They differ only in
                ' their numbers (3868, 4975 and 3869, 4976) and in their lists, apsList and
                ' rowsList.
                items(40) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166388), 0, 3868, 4975, apsList, listWidth + 273)
                items(42) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166388), 0, 3869, 4976, rowsList, listWidth + 273)
                ' Both N_GE4 ranges take 309. Their last numbers follow the slot numbers rather
                ' than the add order: 4977 goes to items(44) and 4978 to items(45). Moving one of
                ' these lines therefore does not change its numbers.
                items(45) = panel.AddRangeControl(_RangeType.N_GE4, StringTable.GetResourceString(900310), StringTable.GetResourceString(2708), 309, 4978)
                items(44) = panel.AddRangeControl(_RangeType.N_GE4, StringTable.GetResourceString(1166425), StringTable.GetResourceString(2701), 309, 4977)
                items(74) = panel.AddSubHeader(StringTable.GetResourceString(1166476))
                ' All five lists in this run take 3529 as their fourth argument and width
                ' listWidth. They differ in label, list and last number: 4979, 4979, 4981, 4982
                ' and 4985 for items 35, 2, 39, 6 and 38.
                items(35) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166561), 0, 3529, 4979, gppList, listWidth)
                ' From here lists and ranges alternate. Each list is added, EndUpdate is called,
                ' its range control follows with rangeLeft and 3, and BeginUpdate is called before
                ' the next list. Every EndUpdate in this run is matched by a BeginUpdate before
                ' the next list is added.
                panel.EndUpdate()
                ' items(9) and items(3) form the Pcnt_GT0_LT100_Middle pair, both with 309 and
                ' 4980. The later ranges (items 8, 7 and 4) take 336 instead.
                items(9) = panel.AddRangeControl(_RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1166612), StringTable.GetResourceString(2696), 309, 4980, "", 0, rangeLeft, 3)
                panel.BeginUpdate()
                ' Same label and numbers (3529, 4979) as items(35); only the list differs, gpsList
                ' instead of gppList. Its range, items(3), repeats the arguments of items(9)
                ' exactly.
                items(2) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166561), 0, 3529, 4979, gpsList, listWidth)
                panel.EndUpdate()
                items(3) = panel.AddRangeControl(_RangeType.Pcnt_GT0_LT100_Middle, StringTable.GetResourceString(1166612), StringTable.GetResourceString(2696), 309, 4980, "", 0, rangeLeft, 3)
                panel.BeginUpdate()
                ' items(39) is the g1 list. Its range, items(8), and the g2 pair that follows use
                ' N_GE2 with 336.
                items(39) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166703), 0, 3529, 4981, g1List, listWidth)
                panel.EndUpdate()
                ' items(8) follows the g1 list and takes 4983, while the g2 list after it takes
                ' 4982, so the last numbers interleave between the two pairs.
                items(8) = panel.AddRangeControl(_RangeType.N_GE2, StringTable.GetResourceString(1166756), StringTable.GetResourceString(2686), 336, 4983, "", 0, rangeLeft, 3)
                panel.BeginUpdate()
                ' items(6) carries g2List. Its label, 1166851, differs from the g1 list's 1166703.
                items(6) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166851), 0, 3529, 4982, g2List, listWidth)
                panel.EndUpdate()
                ' items(7) has its own label and hint (1166904, 9089), where items(8) has 1166756
                ' and 2686; both use N_GE2 and 336.
                items(7) = panel.AddRangeControl(_RangeType.N_GE2, StringTable.GetResourceString(1166904), StringTable.GetResourceString(9089), 336, 4984, "", 0, rangeLeft, 3)
                panel.BeginUpdate()
                ' items(67) gives the p1 list and its range their own header, after the
                ' list-and-range run before it.
                items(67) = panel.AddSectionHeader(StringTable.GetResourceString(824698))
                items(38) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1166999), 0, 3529, 4985, p1List, listWidth)
                panel.EndUpdate()
                ' items(4) is the only Prop0to1_Half range in this case, with hint 892473. Its
                ' 4986 is the highest last number among the list and range controls here.
                items(4) = panel.AddRangeControl(_RangeType.Prop0to1_Half, StringTable.GetResourceString(1167052), StringTable.GetResourceString(892473), 336, 4986, "", 0, rangeLeft, 3)
                panel.BeginUpdate()

                ' The two label rows are added after items(292). The same slot holds header 841678
                ' in cases 752, 754, 755, 756 and 758.
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(1136816))

                ' Title labels sit at two fixed offsets from each layout base: +16 in this block
                ' and +17 in the next. Every base set by InitializeLayout must therefore keep base
                ' + 17 at or below lastIndex (360). The iSt label is added before EndUpdate, the
                ' other nine after it, and BeginUpdate closes the row.
                items(layout.iSt + 16) = panel.AddTitleLabel(StringTable.GetResourceString(71756), layout.L0)
                panel.EndUpdate()
                ' iNS has no code run of its own above. In this method it appears only in the two
                ' label rows and in levelCodes.
                items(layout.iNS + 16) = panel.AddTitleLabel(StringTable.GetResourceString(301338), layout.L1)
                items(layout.iP1 + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167145), layout.L2)
                items(layout.iAPp + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167178), layout.L3)
                ' iAPs repeats the label and level of iAPp (1167178, L3), and iGPs below repeats
                ' those of iGPp (1167224, L4), so each pair gets the same title.
                items(layout.iAPs + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167178), layout.L3)
                items(layout.iSC + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167201), layout.L3)
                items(layout.iGPp + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167224), layout.L4)
                items(layout.iGPs + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167224), layout.L4)
                ' iG1 takes L3 and iG2 takes L4 in both rows, and their labels differ as well
                ' (1167253 and 1167278 in this row).
                items(layout.iG1 + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167253), layout.L3)
                items(layout.iG2 + 16) = panel.AddTitleLabel(StringTable.GetResourceString(1167278), layout.L4)
                ' This BeginUpdate closes the +16 row. The +17 row then opens its own bracket
                ' after its first label, in the same pattern.
                panel.BeginUpdate()
                ' The second row at offset 17 follows the same base order and the same L0 to L4
                ' argument per base as the first row. Keep the two rows parallel when a base is
                ' added or moved.
                items(layout.iSt + 17) = panel.AddTitleLabel(StringTable.GetResourceString(977679), layout.L0)
                panel.EndUpdate()
                ' In this row iSC, iG1 and iG2 all share label 1167347. iAPp and iAPs share
                ' 1167322, and iGPp and iGPs share 1167374.
                items(layout.iNS + 17) = panel.AddTitleLabel(StringTable.GetResourceString(977688), layout.L1)
                items(layout.iP1 + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167303), layout.L2)
                items(layout.iAPp + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167322), layout.L3)
                items(layout.iAPs + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167322), layout.L3)
                items(layout.iSC + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167347), layout.L3)
                items(layout.iGPp + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167374), layout.L4)
                items(layout.iGPs + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167374), layout.L4)
                items(layout.iG1 + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167347), layout.L3)
                items(layout.iG2 + 17) = panel.AddTitleLabel(StringTable.GetResourceString(1167347), layout.L4)
                panel.BeginUpdate()


                ' Levels 1 to 5 are filled before the check box of item 111 and levels 6 to 15
                ' after it. This puts the check box between the fifth and sixth level in the add
                ' order. A single loop from 1 to 15 would move it after all fifteen.
                For level As Integer = 1 To 5
                    ' FillLevelRows receives items, layout and panel, so whatever it stores in
                    ' items must fit within 0 to 360. Level runs 1 to 5 here and 6 to 15 in the
                    ' second loop, so each level from 1 to 15 is passed exactly once.
                    FillLevelRows(level, items, layout, panel)
                Next

                ' Takes count 10 from base + 5 for each of the ten bases, in the same base order
                ' as the title labels (iSt, iNS, iP1, iAPp, iAPs, iSC, iGPp, iGPs, iG1, iG2), and
                ' closes with resource 312094. The result feeds only the check box of item 111.
                Dim levelCodes As String = BuildNumberSequence(10, layout.iSt + 5) & BuildNumberSequence(10, layout.iNS + 5) & BuildNumberSequence(10, layout.iP1 + 5) & BuildNumberSequence(10, layout.iAPp + 5) & BuildNumberSequence(10, layout.iAPs + 5) & BuildNumberSequence(10, layout.iSC + 5) & BuildNumberSequence(10, layout.iGPp + 5) & BuildNumberSequence(10, layout.iGPs + 5) & BuildNumberSequence(10, layout.iG1 + 5) & BuildNumberSequence(10, layout.iG2 + 5) & StringTable.GetResourceString(312094)
                ' levelList is the only list in this case built from base + 5 runs.
                Dim levelList As String = panel.FormatList(levelCodes, "")
                ' items(111) uses the four-argument AddCheckBox with 0, 3849 and a list. items(11)
                ' and items(143) instead pass 1 and a single number, with no list.
                items(111) = panel.AddCheckBox(StringTable.GetResourceString(979334), 0, 3849, levelList)
                ' Starts at 6, right after the last level of the first loop. A gap or overlap
                ' between the two bounds would skip or repeat a level.
                For level As Integer = 6 To 15
                    FillLevelRows(level, items, layout, panel)
                Next


                ' This opens the second panel of this case. From here on no code run, layout
                ' value, listWidth or rangeLeft is read; every argument is a literal or a
                ' resource.
                panel.AddPanel(125, 60)

                ' The header with resource 845779 opens the second panel in every case. It is
                ' stored at items(296) here and in cases 752 to 758, except case 757, which stores
                ' it at items(146).
                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                ' items(11) is added with the same resource and numbers (847154, 1, 1032) in all
                ' seven cases.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' items(143) is a check box only in this case; in case 757 the same slot holds a
                ' section header.
                items(143) = panel.AddCheckBox(StringTable.GetResourceString(883846), 1, 1449)

                ' The argument 112 is the slot the dependent check box two lines down is stored
                ' in. Cases 752 to 758 pass 144 and store at items(144), and case 757 passes 112
                ' again. Change the number and the slot together.
                items(28) = panel.AddNumberedCheckBox(112)
                ' The dependent check box is added between EndUpdate and BeginUpdate, the same
                ' bracket the range controls use above.
                panel.EndUpdate()
                items(112) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                ' Every case calls these five in the order first, third, fourth, second, fifth;
                ' only the slots differ (here 299, 90, 360, 47, 290). Slots 90 and 47 are the same
                ' in all cases.
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(360) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(290) = panel.AddFifthCheckBox()
                ' Here SetSize(165, 60) comes before SaveCursor. In cases 752, 754, 755, 756 and
                ' 758, SaveCursor comes first and SetSize(60, 60) follows.
                panel.SetSize(165, 60)
                panel.SaveCursor()

                ' All list items share 5, 3361, 2331 and the trailing zeros; only the label and
                ' slot differ. The list options on the last panel reuse these labels with 2332 in
                ' place of 2331: 841709 (items 20 and 21), 841731 (30 and 32), 1167466 (31 and 33)
                ' and 1167455 (22 and 34).
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' items 36, 37 and 41 have no matching list option on the third panel. Their
                ' labels (1167397, 1167404 and 1137273) appear nowhere else in this case.
                items(36) = panel.AddListItem(StringTable.GetResourceString(1167397), 5, 3361, 2331, 0, 0, 0)
                items(37) = panel.AddListItem(StringTable.GetResourceString(1167404), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1167455), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1167466), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(1137273), 5, 3361, 2331, 0, 0, 0)
                ' items(291) holds the 846160 header here. The other cases that add this header
                ' store it at items(301).
                items(291) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                ' items(13) is added with identical arguments in every case except 757, which has
                ' no text box.
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' The button helper receives items, so any slots it fills count against lastIndex
                ' as well.
                PanelBuilder.AddSmallButtons(3884, items, panel, 150)


                ' This opens the third panel of this case. Its 150 matches the last argument of
                ' AddSmallButtons above, just as case 757 pairs 160 with 160.
                panel.AddPanel(115, 150)


                ' Every case stores its list box at items(18) and the 846438 header at items(19),
                ' so these two slots mean the same thing across all seven cases.
                items(18) = panel.AddListBox()
                ' SetSize(60, 60) here; the two-group cases use 70, 60 at this point, and case 757
                ' uses 95, 60.
                panel.SetSize(60, 60)


                ' The four options carry 2332 and reuse the labels of list items 20, 30, 31 and
                ' 22. No SaveCursor, PushState or RestoreCursor surrounds them, unlike in the
                ' two-group cases.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(1167466), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1167455), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))


                ' The option controls that follow are added in one run, with no SaveCursor before
                ' this SetSize and no RestoreCursor or SetPosition between them. Cases 752, 754,
                ' 755, 756 and 758 instead split their combo boxes into two groups with
                ' RestoreCursor and SetPosition.
                panel.SetSize(60, 160)
                ' Every option control here ends with 1132. The first number varies per control,
                ' 3876 to 3883, except 2618 for item 148.
                items(147) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1167475), 3876, 1132)
                ' items(148) and items(149) take the alpha and power labels (841731 and 841709) as
                ' their first text, paired with 247586 and 277655. items 157 and 158 likewise take
                ' the labels of list items 31 and 22.
                items(148) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 2618, 1132)
                items(149) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3877, 1132)
                ' Slots 150 to 152 are skipped; after items(149) the run continues at 153.
                items(153) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3878, 1132)
                items(154) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1167490), StringTable.GetResourceString(1167497), 3879, 1132)
                items(155) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1167502), StringTable.GetResourceString(1167511), 3880, 1132)
                items(156) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1167518), StringTable.GetResourceString(1167527), 3881, 1132)
                items(157) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1167466), StringTable.GetResourceString(1167534), 3882, 1132)
                items(158) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1167455), StringTable.GetResourceString(1167541), 3883, 1132)

            ' Cases 754, 755, 756 and 758 go through the same steps as this case, with changed
            ' resources and numbers and a few slots moved or left out. First panel: summary, four
            ' labels, a field group, two list controls each followed by fields, and a last
            ' section. Second panel: check boxes, ParseFieldValues, list items in three cursor
            ' groups and AddPlainButtons. Third panel: list box, options in two groups and combo
            ' boxes in two groups.
            Case 752
                caption = StringTable.GetResourceString(878039)
                ' The highest slot written in this case is items(344), giving 345 slots. Cases
                ' 754, 755, 756 and 758 use the same bound.
                lastIndex = 344
                ReDim items(lastIndex)

                ' This is the three-argument AddPanel form with True. Cases 756 and 757 pass 225
                ' instead of 215.
                panel.AddPanel(215, 270, True)

                Dim part1 As String = StringTable.GetResourceString(945861)
                Dim part2 As String = StringTable.GetResourceString(953247)
                Dim part3 As String = StringTable.GetResourceString(1151794)
                Dim part4 As String = StringTable.GetResourceString(945909)
                Dim part5 As String = StringTable.GetResourceString(953301)
                Dim part6 As String = StringTable.GetResourceString(945884)
                ' The summary list holds two entries, part4 and part6, joined by 39637. The part
                ' variables are reassigned below for the two list controls.
                Dim listText As String = part4 & StringTable.GetResourceString(39637) & part6
                ' 3545 and 120 are shared by the summaries of all five two-group cases; case 750
                ' passes 3870 and 110.
                items(1) = panel.BuildSummary(0, 3545, panel.FormatList(listText, ""), 120)
                ' Items 86 and 87 share 380, and items 88 and 89 share 510. Within each pair the
                ' third argument is -3 and then 17. All four are added with identical arguments in
                ' cases 754, 755, 756 and 758.
                items(86) = panel.AddLabel(StringTable.GetResourceString(1167550), 380, -3, 0, 1)
                items(87) = panel.AddLabel(StringTable.GetResourceString(1167587), 380, 17, 0, 1)
                items(88) = panel.AddLabel(StringTable.GetResourceString(1167624), 510, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1167663), 510, 17, 0, 1)

                ' items(120) heads the fields in slots 121 to 125. In cases 755 and 756, items 124
                ' and 125 change type and items(123) is absent.
                items(120) = panel.AddSectionHeader(StringTable.GetResourceString(1167698))
                ' items 121 and 122 share type, hint 2722 and 1794; only their labels and last
                ' numbers (4996 and 4997) differ.
                items(121) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167777), StringTable.GetResourceString(2722), 1794, 4996)
                items(122) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167838), StringTable.GetResourceString(2722), 1794, 4997)
                ' Its last number, 5101, sits apart from the 4996 to 4999 run of its neighbours.
                ' 1793 is used only by items(123), in each case that adds it.
                items(123) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1167899), StringTable.GetResourceString(12507), 1793, 5101)
                items(124) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1167942), StringTable.GetResourceString(2681), 1773, 4998)
                items(125) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168007), StringTable.GetResourceString(2681), 1773, 4999)
                ' Three headers are added in a row: items 38, 39 and 292. Case 750 uses the same
                ' resources under other slots (247586 at items(65), 841678 at items(69)), so a
                ' slot number has meaning only within its own case.
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                ' Here items(9) is the power field, while in case 750 items(9) is a percent range,
                ' another slot whose meaning differs by case.
                items(9) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 2747)
                items(8) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                ' items(293) heads the first list control and the six fields that follow it.
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(1168072))

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                ' Four entries joined by 39637 for the list of item 313. The fields after it,
                ' items 6, 317, 117, 118, 329 and 330, follow this list in the add order.
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' Width 335, the same as the second list (item 323). This list uses 3890 and 4994,
                ' the second one 3891 and 4995.
                items(313) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3890, 4994, listText, 335)

                ' items 6, 317, 117 and 329 all use 1794, while items(118) uses 1795 and
                ' items(330) uses 1877. The last numbers cover 5102 to 5107, but in the add order
                ' they run 5104, 5102, 5103, 5105, 5106, 5107.
                items(6) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(25859), 1794, 5104)
                ' Same label and numbers (1168131, 1794, 5102) as items(320) further down.
                items(317) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(117) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                ' items(118) is a Ratio_Alloc field with hint 21503. Its copy, items(322), keeps
                ' the type, label and hint and changes only the last number.
                items(118) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5105)
                items(329) = panel.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(1168249), StringTable.GetResourceString(26003), 1794, 5106)
                items(330) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5107)


                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                ' The second list has five entries, against four in the first.
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' It has the same label (942138) and width (335) as items(313); only the numbers
                ' (3891, 4995) and the list differ.
                items(323) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3891, 4995, listText, 335)

                ' The group under the second list repeats items 317, 117 and 118 in the new slots
                ' 320, 321 and 322, and items(330) as 328. Slots 320 and 321 keep the same last
                ' number as their originals, while 322 and 328 use 5108 and 5109 where 118 and 330
                ' use 5105 and 5107.
                items(320) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(321) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(322) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5108)
                items(328) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5109)

                ' items(294) opens the last section of the first panel.
                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(1168335))

                ' defaultText goes straight to items(3) as list text. In the two-group cases the
                ' list controls take their texts unformatted and only the summary goes through
                ' FormatList, whereas case 750 formats every list it builds.
                Dim defaultText As String = StringTable.GetResourceString(1168394)

                items(306) = panel.AddSubHeader(StringTable.GetResourceString(1168405))
                ' At width 375 this is the widest control in this case. items(3) takes 3889 and
                ' 5110, and the two fields after it share 973.
                items(3) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119949), 0, 3889, 5110, defaultText, 375)
                ' items 2 and 4 share 973, and their last numbers, 5111 and 5112, continue from
                ' the 5110 of items(3).
                items(2) = panel.AddRangeControl(_RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(1168462), StringTable.GetResourceString(937544), 973, 5111)
                items(4) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168529), StringTable.GetResourceString(2678), 973, 5112)
                ' items(305) is the second sub header of this section and is followed by items 126
                ' and 127.
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(909433))
                ' items 126 and 127 repeat the type, hint and 1773 of items 124 and 125, with new
                ' last numbers 5113 and 5114.
                items(126) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168594), StringTable.GetResourceString(2681), 1773, 5113)
                items(127) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168659), StringTable.GetResourceString(2681), 1773, 5114)

                ' This opens the second panel. Every two-group case opens it with AddPanel(190,
                ' 60), and case 757 with 185, 60.
                panel.AddPanel(190, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                ' 144 is the slot of the dependent check box stored two lines down; keep the two
                ' equal.
                items(28) = panel.AddNumberedCheckBox(144)
                ' Bracketed by EndUpdate and BeginUpdate the same way as in case 750.
                panel.EndUpdate()
                items(144) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                ' Runs after the dependent check box and before the five check boxes, so anything
                ' it adds to the panel falls between them in the add order. It also receives
                ' items, so slots it fills count against lastIndex.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                ' The five check boxes take slots 170, 90, 341, 47 and 300 in each of cases 752,
                ' 754, 755, 756 and 758.
                items(170) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                ' The cursor saved here is restored twice below, before each later group. Both
                ' groups start from this same point and differ only in their SetPosition arguments
                ' (196, then 360).
                panel.SaveCursor()

                ' SaveCursor runs before SetSize(60, 60), and each group after a RestoreCursor
                ' passes its own size to SetPosition: 60, 60 for the group at 196 and 75, 60 for
                ' the group at 360.
                panel.SetSize(60, 60)
                ' Each label here reappears as a list option below with 2332: 841709 (20/21),
                ' 841731 (308/310), 842028 (145/339), 1168724 (331/340), 1066695 (22/311), 982894
                ' (46/343), 1168735 (344/314), 1168742 (342/315) and 1168761 (309/312).
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                ' PushState(True) comes before the first RestoreCursor and PopState(True) after
                ' the last group, so both restores happen inside one pushed state.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 60, 60)
                items(331) = panel.AddListItem(StringTable.GetResourceString(1168724), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1066695), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(982894), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 75, 60)
                items(344) = panel.AddListItem(StringTable.GetResourceString(1168735), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1168742), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(1168761), 5, 3361, 2331, 0, 0, 0)
                ' PopState(True) closes the single PushState(True) opened before the first
                ' RestoreCursor.
                panel.PopState(True)
                ' items(301) is the 846160 header, which case 750 stores at items(291).
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' Same helper and Code1 kind as cases 754 to 758; only the first number changes
                ' from case to case.
                PanelBuilder.AddPlainButtons(3906, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                ' This opens the third panel, with the same 170, 150, True in every two-group
                ' case.
                panel.AddPanel(170, 150, True)


                items(18) = panel.AddListBox()
                ' Saved right after the list box, so the RestoreCursor below returns to this point
                ' before SetPosition(196, 75, 60).
                panel.SaveCursor()
                ' This is SetSize(70, 60), against 60, 60 for the list items on the second panel.
                ' The group at 196 below passes 75, 60 to SetPosition.
                panel.SetSize(70, 60)

                ' The five options before the switch follow list items 20, 308, 145, 331 and 22,
                ' in that order, with 2332 in place of 2331.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(1168724), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1066695), 5, 3361, 2332, 0, 0, 0)
                ' This repeats the PushState, RestoreCursor and SetPosition pattern of the list
                ' items, but with one later group instead of two, at 196 with 75, 60.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                ' The second group follows list items 46, 344, 342 and 309.
                items(343) = panel.AddListOption(StringTable.GetResourceString(982894), 5, 3361, 2332, 0, 0, 0)
                items(314) = panel.AddListOption(StringTable.GetResourceString(1168735), 5, 3361, 2332, 0, 0, 0)
                items(315) = panel.AddListOption(StringTable.GetResourceString(1168742), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1168761), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                ' items(19) closes the options, and the SaveCursor two lines down is taken after
                ' it.
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                ' Saved again so the RestoreCursor before items(151) comes back to this point, not
                ' to the one saved for the list options.
                panel.SaveCursor()
                ' After the RestoreCursor below, the second group passes 60, 160 to SetPosition,
                ' not the 70, 160 set here.
                panel.SetSize(70, 160)
                ' The second argument of several combo boxes reuses a list item label from above:
                ' 841709 (item 159), 841731 (155), 842028 (164), 1168724 (165), 1066695 (151),
                ' 982894 (154) and 1168735 (152). A label changed in one place is not changed in
                ' the other.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168780), StringTable.GetResourceString(933433))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168829), StringTable.GetResourceString(841731))

                ' items 163, 157 and 158 are added with the same resources in every two-group
                ' case.
                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168850), StringTable.GetResourceString(1168875))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168882), StringTable.GetResourceString(1168909))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168918), StringTable.GetResourceString(1168945))

                ' items 164 and 165 take the labels of list items 145 and 331 as their second
                ' text.
                items(164) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168954), StringTable.GetResourceString(842028))
                items(165) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168977), StringTable.GetResourceString(1168724))
                ' items 166 and 167 end the first group here and in case 754. Cases 755 and 756
                ' add them after the RestoreCursor, and case 758 adds neither.
                items(166) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169006), StringTable.GetResourceString(1169033))
                items(167) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169042), StringTable.GetResourceString(1169069))
                panel.RestoreCursor()
                ' The second group of combo boxes is, in order, 151, 154, 160, 161, 152, 156 and
                ' 162.
                panel.SetPosition(300, 60, 160)
                ' Slot numbers in this group are not sorted: items(151) comes first and items(162)
                ' last, with 152 near the end.
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169078), StringTable.GetResourceString(1066695))

                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169101), StringTable.GetResourceString(982894))
                items(160) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169124), StringTable.GetResourceString(1169151))
                items(161) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169160), StringTable.GetResourceString(1169187))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169196), StringTable.GetResourceString(1168735))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169221), StringTable.GetResourceString(1169248))
                items(162) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169257), StringTable.GetResourceString(1169284))

                '****************** 754 ******************************************************

            Case 754
                ' Case 754 repeats case 752 step for step. It differs in the alpha hint, the
                ' sample-size hints, the section under items(306), the label of list item 46
                ' together with its option and combo box, the AddPlainButtons number, and the
                ' first text of items(150) and items(154).
                caption = StringTable.GetResourceString(878039)
                lastIndex = 344
                ReDim items(lastIndex)

                panel.AddPanel(215, 270, True)

                Dim part1 As String = StringTable.GetResourceString(945861)
                Dim part2 As String = StringTable.GetResourceString(953247)
                Dim part3 As String = StringTable.GetResourceString(1151794)
                Dim part4 As String = StringTable.GetResourceString(945909)
                Dim part5 As String = StringTable.GetResourceString(953301)
                Dim part6 As String = StringTable.GetResourceString(945884)
                Dim listText As String = part4 & StringTable.GetResourceString(39637) & part6
                items(1) = panel.BuildSummary(0, 3545, panel.FormatList(listText, ""), 120)
                items(86) = panel.AddLabel(StringTable.GetResourceString(1167550), 380, -3, 0, 1)
                items(87) = panel.AddLabel(StringTable.GetResourceString(1167587), 380, 17, 0, 1)
                items(88) = panel.AddLabel(StringTable.GetResourceString(1167624), 510, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1167663), 510, 17, 0, 1)

                items(120) = panel.AddSectionHeader(StringTable.GetResourceString(1167698))
                items(121) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167777), StringTable.GetResourceString(2722), 1794, 4996)
                items(122) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167838), StringTable.GetResourceString(2722), 1794, 4997)
                items(123) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1167899), StringTable.GetResourceString(12507), 1793, 5101)
                items(124) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1167942), StringTable.GetResourceString(2681), 1773, 4998)
                items(125) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168007), StringTable.GetResourceString(2681), 1773, 4999)
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 2747)
                ' Hint resource 883338 here, where the other cases pass 841744 for the alpha
                ' field.
                items(8) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(1168072))

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                items(313) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3890, 4994, listText, 335)

                ' The sample-size fields in this case take hint 2701 (and 2708 for items(329)),
                ' where case 752 passes 25859 and 26003.
                items(6) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 5104)
                items(317) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(2701), 1794, 5102)
                items(117) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(2701), 1794, 5103)
                items(118) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5105)
                items(329) = panel.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(1168249), StringTable.GetResourceString(2708), 1794, 5106)
                items(330) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5107)


                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(323) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3891, 4995, listText, 335)

                ' The copies under the second list also take 2701, so both field groups carry the
                ' same hint in this case.
                items(320) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(2701), 1794, 5102)
                items(321) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(2701), 1794, 5103)
                items(322) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5108)
                items(328) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5109)

                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(1168335))

                Dim defaultText As String = StringTable.GetResourceString(1168394)

                ' Sub header 1169293 is shared with case 756; cases 752 and 755 use 1168405.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(1169293))
                ' Width 250 with 3909 and 5115, against 375 with 3889 and 5110 in case 752.
                items(3) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1169348), 0, 3909, 5115, defaultText, 250)
                ' items(2) takes label 1169407 and 5116, and items(4) takes 846955 and 5117. Case
                ' 756 uses the same 846955 for its items(4).
                items(2) = panel.AddRangeControl(_RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(1169407), StringTable.GetResourceString(937544), 973, 5116)
                items(4) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(846955), StringTable.GetResourceString(2678), 973, 5117)
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(909433))
                ' items 126 and 127 keep 5113 and 5114 from case 752, while items 3, 2 and 4 take
                ' the new numbers 5115 to 5117.
                items(126) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168594), StringTable.GetResourceString(2681), 1773, 5113)
                items(127) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168659), StringTable.GetResourceString(2681), 1773, 5114)

                panel.AddPanel(190, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                ' Every case that calls ParseFieldValues passes TwoGroupN, so this argument does
                ' not vary between procedures.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                items(170) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SaveCursor()

                panel.SetSize(60, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 60, 60)
                items(331) = panel.AddListItem(StringTable.GetResourceString(1168724), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1066695), 5, 3361, 2331, 0, 0, 0)
                ' 922799 in place of 982894. The list option items(343) and the combo box
                ' items(154) use the same resource, so the three stay matched.
                items(46) = panel.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 75, 60)
                items(344) = panel.AddListItem(StringTable.GetResourceString(1168735), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1168742), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(1168761), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' The first number is 3911 here, 3906 in case 752, 3918 in cases 755 and 756, and
                ' 3925 in case 758.
                PanelBuilder.AddPlainButtons(3911, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)


                items(18) = panel.AddListBox()
                panel.SaveCursor()
                panel.SetSize(70, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(1168724), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1066695), 5, 3361, 2332, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                items(343) = panel.AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
                items(314) = panel.AddListOption(StringTable.GetResourceString(1168735), 5, 3361, 2332, 0, 0, 0)
                items(315) = panel.AddListOption(StringTable.GetResourceString(1168742), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1168761), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 160)
                ' The first text 1169464 for items(150) is the only difference from case 752 in
                ' the first combo group.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169464), StringTable.GetResourceString(933433))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168829), StringTable.GetResourceString(841731))

                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168850), StringTable.GetResourceString(1168875))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168882), StringTable.GetResourceString(1168909))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168918), StringTable.GetResourceString(1168945))

                items(164) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168954), StringTable.GetResourceString(842028))
                items(165) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168977), StringTable.GetResourceString(1168724))
                items(166) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169006), StringTable.GetResourceString(1169033))
                items(167) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169042), StringTable.GetResourceString(1169069))
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 160)
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169078), StringTable.GetResourceString(1066695))

                ' items(154) takes 1169507 as its first text and 922799 to match list item 46 and
                ' option 343. Case 756 uses the same pair.
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169507), StringTable.GetResourceString(922799))
                items(160) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169124), StringTable.GetResourceString(1169151))
                items(161) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169160), StringTable.GetResourceString(1169187))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169196), StringTable.GetResourceString(1168735))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169221), StringTable.GetResourceString(1169248))
                items(162) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169257), StringTable.GetResourceString(1169284))

                '****************** 755 ******************************************************

            Case 755
                ' Case 755 keeps the outline of case 752 but swaps the spread fields for
                ' proportion fields. Its own code writes no items(123), items(344), items(314) or
                ' items(152), and it moves items 166 and 167 into the second combo group with new
                ' resources.
                caption = StringTable.GetResourceString(878039)
                lastIndex = 344
                ReDim items(lastIndex)

                panel.AddPanel(215, 270, True)

                Dim part1 As String = StringTable.GetResourceString(945861)
                Dim part2 As String = StringTable.GetResourceString(953247)
                Dim part3 As String = StringTable.GetResourceString(1151794)
                Dim part4 As String = StringTable.GetResourceString(945909)
                Dim part5 As String = StringTable.GetResourceString(953301)
                Dim part6 As String = StringTable.GetResourceString(945884)
                Dim listText As String = part4 & StringTable.GetResourceString(39637) & part6
                items(1) = panel.BuildSummary(0, 3545, panel.FormatList(listText, ""), 120)
                items(86) = panel.AddLabel(StringTable.GetResourceString(1167550), 380, -3, 0, 1)
                items(87) = panel.AddLabel(StringTable.GetResourceString(1167587), 380, 17, 0, 1)
                items(88) = panel.AddLabel(StringTable.GetResourceString(1167624), 510, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1167663), 510, 17, 0, 1)

                items(120) = panel.AddSectionHeader(StringTable.GetResourceString(1167698))
                items(121) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167777), StringTable.GetResourceString(2722), 1794, 4996)
                items(122) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167838), StringTable.GetResourceString(2722), 1794, 4997)
                ' Proportion fields (PropGT0LT1) stand where case 752 has three StdDevRange
                ' fields, and items(123) is not written by this case's own code.
                items(124) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169534), StringTable.GetResourceString(867734), 1773, 5118)
                ' items 124 and 125 keep the 1773 of case 752 but take new labels, new hints
                ' (867734 and 89543) and last numbers 5118 and 5119.
                items(125) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169587), StringTable.GetResourceString(89543), 1773, 5119)
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 2747)
                items(8) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(1168072))

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                items(313) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3890, 4994, listText, 335)

                ' The first list's fields use hints 25859 and 26003, as in case 752, not the 2701
                ' and 2708 of case 754.
                items(6) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(25859), 1794, 5104)
                items(317) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(117) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(118) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5105)
                items(329) = panel.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(1168249), StringTable.GetResourceString(26003), 1794, 5106)
                items(330) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5107)


                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(323) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3891, 4995, listText, 335)

                items(320) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(321) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(322) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5108)
                items(328) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5109)

                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(1168335))

                Dim defaultText As String = StringTable.GetResourceString(1168394)

                ' The sub header is 1168405, as in case 752, and items(3) keeps label 1119949, but
                ' its numbers (3913, 5122) and width 270 are new.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(1168405))
                items(3) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119949), 0, 3913, 5122, defaultText, 270)
                ' items(2) and items(4) take 5123 and 5124, above the 5120 and 5121 of items 126
                ' and 127, which are added later, so the last numbers here do not follow the add
                ' order.
                items(2) = panel.AddRangeControl(_RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(1169640), StringTable.GetResourceString(937544), 973, 5123)
                ' Shares hint 937544 with items(2) just above.
                items(4) = panel.AddRangeControl(_RangeType.PropGT0LTp5, StringTable.GetResourceString(1169707), StringTable.GetResourceString(937544), 973, 5124)
                ' Sub header 818512 is used here and in case 756; cases 752 and 754 use 909433.
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(818512))
                ' Both fields take hint 89543, the same hint as items(125) above.
                items(126) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169754), StringTable.GetResourceString(89543), 1773, 5120)
                items(127) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169807), StringTable.GetResourceString(89543), 1773, 5121)

                panel.AddPanel(190, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                items(170) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SaveCursor()

                panel.SetSize(60, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 60, 60)
                items(331) = panel.AddListItem(StringTable.GetResourceString(1168724), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1066695), 5, 3361, 2331, 0, 0, 0)
                ' This is label 982894, as in case 752; case 756 uses 922799 at this slot.
                items(46) = panel.AddListItem(StringTable.GetResourceString(982894), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 75, 60)
                ' Only two entries in the last group, 342 and 309, with labels 1169860 and
                ' 1169879. items(344) is not written by this case's own code.
                items(342) = panel.AddListItem(StringTable.GetResourceString(1169860), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(1169879), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' This is 3918, the same first number as in case 756.
                PanelBuilder.AddPlainButtons(3918, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)


                items(18) = panel.AddListBox()
                panel.SaveCursor()
                panel.SetSize(70, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(1168724), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1066695), 5, 3361, 2332, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                ' items(343) keeps 982894, and the second group has three options, with no
                ' items(314).
                items(343) = panel.AddListOption(StringTable.GetResourceString(982894), 5, 3361, 2332, 0, 0, 0)
                ' Options 315 and 312 reuse 1169860 and 1169879 from list items 342 and 309.
                items(315) = panel.AddListOption(StringTable.GetResourceString(1169860), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1169879), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 160)
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168780), StringTable.GetResourceString(933433))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168829), StringTable.GetResourceString(841731))

                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168850), StringTable.GetResourceString(1168875))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168882), StringTable.GetResourceString(1168909))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168918), StringTable.GetResourceString(1168945))

                items(164) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168954), StringTable.GetResourceString(842028))
                items(165) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168977), StringTable.GetResourceString(1168724))
                ' The restore comes right after items(165), earlier than in case 752, so items 166
                ' and 167 fall after SetPosition(300, 60, 160) here.
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 160)
                ' items 166 and 167 take 1169898 with 1169925 and 1169934 with 1169961 here. Cases
                ' 752 and 754 instead use 1169006 with 1169033 and 1169042 with 1169069, in the
                ' first group.
                items(166) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169898), StringTable.GetResourceString(1169925))
                items(167) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169934), StringTable.GetResourceString(1169961))
                ' items(151) keeps the resources of case 752 and is still paired with list item 22
                ' through 1066695.
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169078), StringTable.GetResourceString(1066695))

                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169101), StringTable.GetResourceString(982894))
                items(160) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169124), StringTable.GetResourceString(1169151))
                items(161) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169160), StringTable.GetResourceString(1169187))
                ' items 156 and 162 take new resources (1169970 with 1169997 and 1170006 with
                ' 1170033); case 756 uses the same pairs.
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169970), StringTable.GetResourceString(1169997))
                items(162) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1170006), StringTable.GetResourceString(1170033))

            ' Case 756 is case 755 with these changes: a first panel of 225, and in the items(306)
            ' section sub header 1169293, items(3) with label 1169348, 3919, 5125 and width 290,
            ' items(2) with 1170042 and 5126, and items(4) with 846955 and 5127. It also uses
            ' label 922799 for list item 46, option 343 and combo box 154, splits the options four
            ' and four, and gives items(150) the first text 1170113.
            Case 756
                caption = StringTable.GetResourceString(878039)
                lastIndex = 344
                ReDim items(lastIndex)

                ' The first panel is 225 here, as in case 757; the other cases pass 215.
                panel.AddPanel(225, 270, True)

                Dim part1 As String = StringTable.GetResourceString(945861)
                Dim part2 As String = StringTable.GetResourceString(953247)
                Dim part3 As String = StringTable.GetResourceString(1151794)
                Dim part4 As String = StringTable.GetResourceString(945909)
                Dim part5 As String = StringTable.GetResourceString(953301)
                Dim part6 As String = StringTable.GetResourceString(945884)
                Dim listText As String = part4 & StringTable.GetResourceString(39637) & part6
                items(1) = panel.BuildSummary(0, 3545, panel.FormatList(listText, ""), 120)
                items(86) = panel.AddLabel(StringTable.GetResourceString(1167550), 380, -3, 0, 1)
                items(87) = panel.AddLabel(StringTable.GetResourceString(1167587), 380, 17, 0, 1)
                items(88) = panel.AddLabel(StringTable.GetResourceString(1167624), 510, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1167663), 510, 17, 0, 1)

                items(120) = panel.AddSectionHeader(StringTable.GetResourceString(1167698))
                items(121) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167777), StringTable.GetResourceString(2722), 1794, 4996)
                items(122) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167838), StringTable.GetResourceString(2722), 1794, 4997)
                items(124) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169534), StringTable.GetResourceString(867734), 1773, 5118)
                items(125) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169587), StringTable.GetResourceString(89543), 1773, 5119)
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(911985), 1286, 2747)
                items(8) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(1168072))

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                items(313) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3890, 4994, listText, 335)

                items(6) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(25859), 1794, 5104)
                items(317) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(117) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(118) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5105)
                items(329) = panel.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(1168249), StringTable.GetResourceString(26003), 1794, 5106)
                items(330) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5107)


                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(323) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3891, 4995, listText, 335)

                items(320) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(321) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(322) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5108)
                items(328) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5109)

                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(1168335))

                Dim defaultText As String = StringTable.GetResourceString(1168394)

                items(306) = panel.AddSubHeader(StringTable.GetResourceString(1169293))
                ' The width is 290, between the 270 of case 755 and the 375 of case 752.
                items(3) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1169348), 0, 3919, 5125, defaultText, 290)
                ' The last numbers 5126 and 5127 of items 2 and 4 follow the 5125 of items(3).
                items(2) = panel.AddRangeControl(_RangeType.PDiff_Pos_LTEP5, StringTable.GetResourceString(1170042), StringTable.GetResourceString(937544), 973, 5126)
                items(4) = panel.AddRangeControl(_RangeType.PropGT0LTp5, StringTable.GetResourceString(846955), StringTable.GetResourceString(937544), 973, 5127)
                items(305) = panel.AddSubHeader(StringTable.GetResourceString(818512))
                items(126) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169754), StringTable.GetResourceString(89543), 1773, 5120)
                items(127) = panel.AddRangeControl(_RangeType.PropGT0LT1, StringTable.GetResourceString(1169807), StringTable.GetResourceString(89543), 1773, 5121)

                panel.AddPanel(190, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

                items(170) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SaveCursor()

                panel.SetSize(60, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 60, 60)
                items(331) = panel.AddListItem(StringTable.GetResourceString(1168724), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1066695), 5, 3361, 2331, 0, 0, 0)
                ' This is 922799, as in case 754; it pairs with option items(343) and combo box
                ' items(154) of this case.
                items(46) = panel.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
                panel.RestoreCursor()
                panel.SetPosition(360, 75, 60)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1169860), 5, 3361, 2331, 0, 0, 0)
                items(309) = panel.AddListItem(StringTable.GetResourceString(1169879), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                PanelBuilder.AddPlainButtons(3918, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)


                items(18) = panel.AddListBox()
                panel.SaveCursor()
                panel.SetSize(70, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(1168724), 5, 3361, 2332, 0, 0, 0)
                ' Options split four and four here. The PushState and RestoreCursor come after
                ' items(340), so items(311) starts the second group, whereas in case 755 it ends
                ' the first.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1066695), 5, 3361, 2332, 0, 0, 0)
                items(343) = panel.AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
                items(315) = panel.AddListOption(StringTable.GetResourceString(1169860), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1169879), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 160)
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1170113), StringTable.GetResourceString(933433))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168829), StringTable.GetResourceString(841731))

                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168850), StringTable.GetResourceString(1168875))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168882), StringTable.GetResourceString(1168909))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168918), StringTable.GetResourceString(1168945))

                items(164) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168954), StringTable.GetResourceString(842028))
                items(165) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168977), StringTable.GetResourceString(1168724))
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 160)
                items(166) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169898), StringTable.GetResourceString(1169925))
                items(167) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169934), StringTable.GetResourceString(1169961))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169078), StringTable.GetResourceString(1066695))

                ' This is the same 1169507 and 922799 pair that case 754 uses for items(154).
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169507), StringTable.GetResourceString(922799))
                items(160) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169124), StringTable.GetResourceString(1169151))
                items(161) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169160), StringTable.GetResourceString(1169187))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169970), StringTable.GetResourceString(1169997))
                items(162) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1170006), StringTable.GetResourceString(1170033))


                '**************** 757 ********************************************


            Case 757
                ' Case 757 has the fewest controls. Its first panel holds two fields, each under a
                ' header and followed by a label. The second panel holds the check boxes, three
                ' list items and AddSmallButtons. The third holds a list box, one option and four
                ' option controls. It uses no list controls and does not call ParseFieldValues.
                caption = StringTable.GetResourceString(878039)
                ' The highest slot written is items(170), the fourth check box, giving 171 slots.
                lastIndex = 170
                ' Slot 296, which the other cases use for the 845779 header, is past this bound,
                ' and this case stores that header at items(146).
                ReDim items(lastIndex)

                panel.AddPanel(225, 270, True)


                ' items 142, 143 and 144 are the three section headers of the first panel, and
                ' each is followed by its own labels or field.
                items(142) = panel.AddSectionHeader(StringTable.GetResourceString(292076))

                ' AddTitleLabel and AddLabel are called here with a single argument. Case 750 uses
                ' the form of AddTitleLabel that takes a layout level, and the two-group cases use
                ' the five-argument AddLabel.
                items(86) = panel.AddTitleLabel(StringTable.GetResourceString(1170160))
                items(88) = panel.AddLabel(StringTable.GetResourceString(1170243))
                items(143) = panel.AddSectionHeader(StringTable.GetResourceString(1170326))

                ' Each range here is followed by a label, in slots 100 and 103. items(4) uses 1562
                ' and 5128, and items(5) uses 2107 and 5129.
                items(4) = panel.AddRangeControl(_RangeType.Unbounded_0top4, StringTable.GetResourceString(1170421), StringTable.GetResourceString(315687), 1562, 5128)
                items(100) = panel.AddLabel(StringTable.GetResourceString(1170486))
                ' Slot 144 holds this header here, so the dependent check box further down goes to
                ' items(112), as in case 750.
                items(144) = panel.AddSectionHeader(StringTable.GetResourceString(1170609))
                items(5) = panel.AddRangeControl(_RangeType.Unbounded_p25to4, StringTable.GetResourceString(1170710), StringTable.GetResourceString(1170781), 2107, 5129)
                items(103) = panel.AddLabel(StringTable.GetResourceString(1170806))

                ' The second panel is 185, 60 here; the two-group cases open theirs with 190, 60.
                panel.AddPanel(185, 60)


                items(146) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                ' 112 matches the slot items(112) two lines down, as in case 750.
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddDependentCheckBox()
                panel.BeginUpdate()


                ' Same call order as the other cases, with slots 162, 90, 170, 47 and 147.
                items(162) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(170) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(147) = panel.AddFifthCheckBox()

                ' No SaveCursor comes before this SetSize and no RestoreCursor comes after it, so
                ' the three list items are added in one run.
                panel.SetSize(50, 60)

                ' The labels 1157687, 1170843 and 1170852 reappear as the first text of combo
                ' boxes 151, 152 and 153.
                items(20) = panel.AddListItem(StringTable.GetResourceString(1157687), 5, 3361, 2331, 0, 0, 0)
                items(26) = panel.AddListItem(StringTable.GetResourceString(1170843), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1170852), 5, 3361, 2331, 0, 0, 0)

                ' Passes 160 where case 750 passes 150, matching the 160 in the AddPanel call that
                ' follows.
                PanelBuilder.AddSmallButtons(3923, items, panel, 160)


                ' Two arguments and no True, as in every second panel and in the third panel of
                ' case 750; the two-group cases pass True for their third panel.
                panel.AddPanel(170, 160)


                items(18) = panel.AddListBox()
                ' SetSize(95, 60) is wider than the 60 or 70 used before the options in the other
                ' cases.
                panel.SetSize(95, 60)


                ' The only option here, items(21), has label 1170861, which none of the list items
                ' above uses.
                items(21) = panel.AddListOption(StringTable.GetResourceString(1170861), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))


                panel.SaveCursor()
                ' 50, 160 keeps the width of the earlier SetSize(50, 60).
                panel.SetSize(50, 160)
                ' 3737, 3920, 3921 and 3922 differ per control, while 1132 is shared by all four.
                items(150) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1170886), 3737, 1132)
                items(151) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1157687), StringTable.GetResourceString(1170921), 3920, 1132)
                items(152) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1170843), StringTable.GetResourceString(1170924), 3921, 1132)

                items(153) = panel.BuildOptionControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1170852), StringTable.GetResourceString(1170931), 3922, 1132)

                '****************** 758 ******************************************************

            Case 758
                ' Case 758 follows case 752 with these changes. items(123) is Unbounded, the power
                ' field has a new label, and the items(306) section holds only items(4). Its list
                ' items and options each form two groups, and slots 22 and 311 take 1157687 in
                ' place of 1066695. Its own code writes none of items 46, 309, 343, 312, 151, 166
                ' or 167, and items(150) takes 1171118.
                caption = StringTable.GetResourceString(878039)
                lastIndex = 344
                ReDim items(lastIndex)

                panel.AddPanel(215, 270, True)

                Dim part1 As String = StringTable.GetResourceString(945861)
                Dim part2 As String = StringTable.GetResourceString(953247)
                Dim part3 As String = StringTable.GetResourceString(1151794)
                Dim part4 As String = StringTable.GetResourceString(945909)
                Dim part5 As String = StringTable.GetResourceString(953301)
                Dim part6 As String = StringTable.GetResourceString(945884)
                Dim listText As String = part4 & StringTable.GetResourceString(39637) & part6
                items(1) = panel.BuildSummary(0, 3545, panel.FormatList(listText, ""), 120)
                items(86) = panel.AddLabel(StringTable.GetResourceString(1167550), 380, -3, 0, 1)
                items(87) = panel.AddLabel(StringTable.GetResourceString(1167587), 380, 17, 0, 1)
                items(88) = panel.AddLabel(StringTable.GetResourceString(1167624), 510, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1167663), 510, 17, 0, 1)

                items(120) = panel.AddSectionHeader(StringTable.GetResourceString(1167698))
                items(121) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167777), StringTable.GetResourceString(2722), 1794, 4996)
                items(122) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1167838), StringTable.GetResourceString(2722), 1794, 4997)
                ' Unbounded here, where cases 752 and 754 use StdDevRange for items(123).
                items(123) = panel.AddRangeControl(_RangeType.Unbounded, StringTable.GetResourceString(1167899), StringTable.GetResourceString(12507), 1793, 5101)
                items(124) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1167942), StringTable.GetResourceString(2681), 1773, 4998)
                items(125) = panel.AddRangeControl(_RangeType.StdDevRange, StringTable.GetResourceString(1168007), StringTable.GetResourceString(2681), 1773, 4999)
                items(38) = panel.AddSectionHeader(StringTable.GetResourceString(247586))
                items(39) = panel.AddSectionHeader(StringTable.GetResourceString(277655))
                items(292) = panel.AddSectionHeader(StringTable.GetResourceString(841678))
                ' Label 1170938 replaces 841709, which the other cases use for the power field.
                items(9) = panel.AddRangeControl(_RangeType.Power, StringTable.GetResourceString(1170938), StringTable.GetResourceString(911985), 1286, 2747)
                items(8) = panel.AddRangeControl(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
                items(293) = panel.AddSectionHeader(StringTable.GetResourceString(1168072))

                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(933600)
                part3 = StringTable.GetResourceString(933635)
                part4 = StringTable.GetResourceString(933672)
                ' Kept in its own variable, firstListText; listText is assigned only for the
                ' second list in this case.
                Dim firstListText As String = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' firstListText feeds only items(313).
                items(313) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3890, 4994, firstListText, 335)

                items(6) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(25859), 1794, 5104)
                items(317) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(117) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(118) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5105)
                items(329) = panel.AddRangeControl(_RangeType.N_GE3, StringTable.GetResourceString(1168249), StringTable.GetResourceString(26003), 1794, 5106)
                items(330) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5107)


                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                ' listText was declared with the summary text and is reused here for the second
                ' list.
                listText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                items(323) = panel.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 3891, 4995, listText, 335)

                items(320) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168131), StringTable.GetResourceString(25859), 1794, 5102)
                items(321) = panel.AddRangeControl(_RangeType.NGroup, StringTable.GetResourceString(1168190), StringTable.GetResourceString(25859), 1794, 5103)
                items(322) = panel.AddRangeControl(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(21503), 1795, 5108)
                items(328) = panel.AddRangeControl(_RangeType.Percent, StringTable.GetResourceString(1168296), StringTable.GetResourceString(2696), 1877, 5109)

                items(294) = panel.AddSectionHeader(StringTable.GetResourceString(1168335))

                ' Sub header 1170987 is used only in this case.
                items(306) = panel.AddSubHeader(StringTable.GetResourceString(1170987))
                ' The only field under this header here. Slots 2, 3, 126 and 127, filled in the
                ' other two-group cases, are not written by this case's own code.
                items(4) = panel.AddRangeControl(_RangeType.Ratio_p7to1p5, StringTable.GetResourceString(1171046), StringTable.GetResourceString(1171091), 973, 5130)

                panel.AddPanel(190, 60)

                items(296) = panel.AddSectionHeader(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)


                items(28) = panel.AddNumberedCheckBox(144)
                panel.EndUpdate()
                items(144) = panel.AddDependentCheckBox()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)


                items(170) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' As in case 752, SaveCursor comes before SetSize(60, 60), but only one
                ' RestoreCursor follows it in this case.
                panel.SaveCursor()

                panel.SetSize(60, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(842028), 5, 3361, 2331, 0, 0, 0)
                ' Four entries before the switch, against three in case 752, and only one later
                ' group at 196, 75. There is no group at 360.
                items(331) = panel.AddListItem(StringTable.GetResourceString(1168724), 5, 3361, 2331, 0, 0, 0)
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1157687), 5, 3361, 2331, 0, 0, 0)
                items(344) = panel.AddListItem(StringTable.GetResourceString(1168735), 5, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(1168742), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)
                items(301) = panel.AddSectionHeader(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


                ' 3925 is the highest first number passed to AddPlainButtons in this method.
                PanelBuilder.AddPlainButtons(3925, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

                panel.AddPanel(170, 150, True)


                items(18) = panel.AddListBox()
                panel.SaveCursor()
                panel.SetSize(70, 60)

                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(1168724), 5, 3361, 2332, 0, 0, 0)
                ' The options split four and three, matching the four and three list items on the
                ' second panel.
                panel.PushState(True)
                panel.RestoreCursor()
                panel.SetPosition(196, 75, 60)
                ' 1157687 pairs with list item 22 and with the second argument of combo box
                ' items(154).
                items(311) = panel.AddListOption(StringTable.GetResourceString(1157687), 5, 3361, 2332, 0, 0, 0)
                ' Options 314 and 315 use the labels of list items 344 and 342.
                items(314) = panel.AddListOption(StringTable.GetResourceString(1168735), 5, 3361, 2332, 0, 0, 0)
                items(315) = panel.AddListOption(StringTable.GetResourceString(1168742), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)
                items(19) = panel.AddSectionHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 160)
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1171118), StringTable.GetResourceString(933433))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168829), StringTable.GetResourceString(841731))

                items(163) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168850), StringTable.GetResourceString(1168875))
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168882), StringTable.GetResourceString(1168909))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168918), StringTable.GetResourceString(1168945))

                items(164) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168954), StringTable.GetResourceString(842028))
                items(165) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1168977), StringTable.GetResourceString(1168724))
                ' The second group starts with items(154) after this restore and holds six combo
                ' boxes.
                panel.RestoreCursor()
                panel.SetPosition(300, 60, 160)
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1171161), StringTable.GetResourceString(1157687))

                ' items 160, 161, 152, 156 and 162 keep the resources they have in case 752.
                items(160) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169124), StringTable.GetResourceString(1169151))
                items(161) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169160), StringTable.GetResourceString(1169187))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169196), StringTable.GetResourceString(1168735))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169221), StringTable.GetResourceString(1169248))
                items(162) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1169257), StringTable.GetResourceString(1169284))

        End Select
    End Sub

End Module
