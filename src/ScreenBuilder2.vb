Imports Pass2023

''' <summary>
''' Builds the input screens for procedure options 6 to 11 and 322. Each case fills GCallMdi with
''' panels and controls and keeps every returned handle in GCallVar.
''' </summary>
Module ScreenBuilder2
    ''' <summary>
    ''' Builds the input screen for the procedure chosen by GCallOption and returns the control
    ''' handles in GCallVar, one slot per control. GCallVar and VarCount have to be ByRef because
    ''' each case re-creates the array with ReDim, and only a ByRef parameter lets the caller see
    ''' the new array. GCallOption is only read. There is no Case Else, so any other option leaves
    ''' GCallMessage, VarCount and GCallVar as the caller passed them and adds nothing to GCallMdi.
    ''' </summary>
    Public Sub BuildScreenEntries(ByRef GCallOption As Integer, ByRef GCallMessage As String, ByRef VarCount As Integer, ByRef GCallVar() As String, ByRef GCallMdi As PanelBuilder.PanelContext)
        ' The six string locals are written only in cases 10, 11 and 322, where they hold list
        ' entries before each join into listText. Cases 6 to 9 never touch them. Every call starts
        ' them as Nothing, and each join uses only items assigned just before it.
        Dim listText As String, item1 As String, item2 As String, item3 As String, item4 As String, item5 As String
        ' Only one case runs per call. Each handled case has the same outline: set the message and
        ' VarCount, then ReDim. It builds a first panel of inputs. A second panel, opened with
        ' AddPanel(185, 60), holds the check boxes around AddVariable and ParseFieldValues, then
        ' the list items and a button row. A statistic panel follows with its list options, and
        ' the case ends with one or two columns of combo boxes. A slot number can mean different
        ' controls in different cases, so a change to one case does not carry over to the others.
        Select Case GCallOption
            ' Cases 6 and 8 include a List_42 choice and two headed standard-deviation ranges.
            ' Cases 7 and 9 leave those out and add a check box in slot 7 instead.
            Case 6
                ' Every handled case sets GCallMessage to the same string-table entry, 878039. The
                ' message therefore does not show which option was built; only the array bound and
                ' the slot contents differ between cases.
                GCallMessage = StringTable.GetResourceString(878039)
                ' VarCount goes back to the caller as the upper bound, not the element count.
                ' ReDim GCallVar(315) creates 316 elements, indexed 0 to 315. A loop that stops at
                ' VarCount - 1 would miss slot 315, which holds the AddNCheckBox handle.
                VarCount = 315
                ' ReDim without Preserve throws away whatever the caller's array held and gives
                ' slots 0 to VarCount, all Nothing. VarCount must be at least the highest slot
                ' this case writes, which is 315 from AddNCheckBox; a higher index throws
                ' IndexOutOfRangeException. Slot 0 and every slot this case skips stay Nothing.
                ReDim GCallVar(VarCount)

                ' The first AddPanel of every case passes True as its third argument. The only
                ' other call that does so is the statistic panel in case 10. The second argument
                ' is 270 in all seven first panels. The first argument is 273 here and in case 10,
                ' 199 in case 7, 285 in case 8, 260 in cases 9 and 11, and 180 in case 322.
                Call GCallMdi.AddPanel(273, 270, True)
                ' FormatList gets a single string-table entry here. Cases 10, 11 and 322 pass a
                ' list joined with string 39637 instead.
                GCallVar(1) = GCallMdi.BuildSummary(2, 1501, GCallMdi.FormatList(StringTable.GetResourceString(1017447), ""), 210)
                ' Most label handles sit in slots 292 and up, though the 846438 label uses slot
                ' 19. Slot 302 holds this 1017482 label in cases 6, 8, 10, 11 and 322. Cases 7 and
                ' 9 put the same label in slot 304 and use 302 for the 1017597 label, which this
                ' case keeps in 313.
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                ' This ListBox2 gets 130 as its last argument here and in case 8, and 120 in cases
                ' 7 and 9. In each case that matches the last argument of the ComboBox2 in slot 4.
                ' Case 10 moves this ListBox2 to slot 7 with the same strings and 130, and puts a
                ' combo box in slot 312.
                GCallVar(312) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 130)
                ' This label comes right before the ComboBox2 in slot 4. Cases 10, 11 and 322 have
                ' neither the label nor the combo, and slot 4 there holds a range.
                GCallVar(313) = GCallMdi.AddLabel(StringTable.GetResourceString(1017597))
                ' Cases 8 and 9 build this combo box with label 1018756 in place of 946995 but
                ' keep the same second string, 947030.
                GCallVar(4) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946995), StringTable.GetResourceString(947030), 130)
                ' The label before the CL range is 1017618 in cases 6, 8 and 10 and 1012526 in
                ' cases 7, 9, 11 and 322. The first group are the cases that add a Prop01 range in
                ' slot 307 straight after the CL range.
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1017618))
                ' AddRange takes the range type, a label, a default as text and two numbers. The
                ' last number of this CL range is 2910 in cases 6 and 7, 2920 in cases 8 to 11 and
                ' 3451 in case 322. Case 6 gives its other ranges 2911, 2912, 2914 and 2916, plus
                ' 1027 for slot 5.
                GCallVar(3) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2910)
                ' Slot 307 holds this Prop01 range in cases 6, 8 and 10. Case 322 also builds a
                ' Prop01 range there, later and inside its own EndUpdate pair. Cases 7 and 9 use
                ' 307 for the numbered check box, and case 11 never writes it, so it stays
                ' Nothing.
                GCallVar(307) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1017726), StringTable.GetResourceString(867427), 518, 2911)
                ' Label 293 is 301357 in cases 6, 7, 10, 11 and 322 and 1018791 in cases 8 and 9.
                ' Those two are also the cases where slot 5 becomes an N_GE2 range.
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(301357))
                ' Slot 5 passes 309 and 1027 as its last two numbers here and in case 7, with the
                ' same label and default. Cases 8 and 9 pass 309 and 2924 with different strings.
                GCallVar(5) = GCallMdi.AddRange(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                ' The GT0 range sits in slot 2 in cases 6 to 9 and in slot 9 in cases 10 and 11.
                ' Case 322 builds no GT0 range and fills slot 9 with a Prop01 range.
                GCallVar(2) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1017771), StringTable.GetResourceString(21503), 519, 2912)
                ' Label 305 is 819895 in cases 6 to 9 and a different string in each of cases 10,
                ' 11 and 322. In all seven cases the tool button is built right after it.
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(819895))
                ' The StdDev tool button goes to slot 8 in cases 6 to 9 and to slot 123 in cases
                ' 10 and 11, where slot 8 holds the CL range. Case 322 puts an OddsRatio button in
                ' slot 123.
                GCallVar(8) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                ' List_42 is built from two strings and no trailing number, unlike the ListBox2
                ' and ComboBox2 calls above. Case 8 builds it in slot 306 with other strings, and
                ' case 10 builds it in slot 308.
                GCallVar(306) = GCallMdi.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1017834), StringTable.GetResourceString(1017857))
                ' This SaveCursor is matched by the RestoreCursor after slot 310. Controls added
                ' between the two stay inside that pair, and the heading in slot 304 comes after
                ' the restore.
                Call GCallMdi.SaveCursor()
                ' Inside this saved-cursor block, slot 311 holds a heading and slot 310 a range.
                ' Case 10 shifts them: it puts the same 1017956 heading in slot 310 and its range
                ' in slot 4. Case 8 adds list controls and five more ranges inside its block.
                GCallVar(311) = GCallMdi.AddHeading(StringTable.GetResourceString(1017956))
                ' This range and the one in slot 6 below share the 21503 default and 519, and end
                ' in 2914 and 2916. Its label, 1018015, also labels case 7's only StdDevRange and
                ' is the second string of this case's slot 154 combo box.
                GCallVar(310) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018015), StringTable.GetResourceString(21503), 519, 2914)
                Call GCallMdi.RestoreCursor()
                ' Case 8 builds this second heading from 1019464, and case 10 puts the 1018062
                ' heading in slot 311. Cases 7, 9, 11 and 322 build no headings, and in cases 7
                ' and 9 slot 304 is a label.
                GCallVar(304) = GCallMdi.AddHeading(StringTable.GetResourceString(1018062))
                ' Slot 6 holds a StdDevRange in cases 6 to 9, ending in 2916, 2918, 2926 and 2929
                ' in that order. In cases 10, 11 and 322 slot 6 is an NGroup range.
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018141), StringTable.GetResourceString(21503), 519, 2916)
                ' Slot 308 is a ComboBox2 only in cases 6 and 8. Case 9 uses it for the
                ' AddNCheckBox handle, case 10 for its List_42, and case 10 builds a ComboBox2
                ' with 120 in slot 309 instead.
                GCallVar(308) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018222), StringTable.GetResourceString(1018247), 130)
                ' Every case opens its second panel with AddPanel(185, 60) and fills it in the
                ' same order. The order is label 296, the slot 11 check box, the numbered check
                ' box, the EndUpdate, AddVariable and BeginUpdate group, ParseFieldValues, and
                ' then the five standard check boxes.
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                ' The slot 11 check box gets the same string, 1 and 1032 in every case. The slot 7
                ' check box of cases 7 and 9 passes 0 as its second argument and 2919 or 2930 as
                ' its third.
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The number passed here equals the slot that AddVariable fills just below, 112 in
                ' this case. Cases 10, 11 and 322 use 144 for both. Change the argument and the
                ' slot together.
                GCallVar(314) = GCallMdi.AddNumberedCheckBox(112)
                ' AddVariable is the only call placed between this EndUpdate and the BeginUpdate
                ' after it. Keep the other builder calls on the side of the pair where they are
                ' now.
                Call GCallMdi.EndUpdate()
                GCallVar(112) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                ' ParseFieldValues receives the array after slot 112 has been filled. The
                ' check-box slots below are written only after it returns. Cases 6 to 9 pass
                ' OneGroupNAlt, and cases 10, 11 and 322 pass TwoGroupNAlt.
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, GCallVar, GCallMdi)
                ' These five check-box calls come in the same order in every case. Slots 90, 47
                ' and 300 are the same everywhere. The first check box goes to 162 in cases 6 to 9
                ' and to 161 in the two-group cases. The slot for AddNCheckBox differs from case
                ' to case.
                GCallVar(162) = GCallMdi.AddFirstCheckBox()
                ' The slots are fixed, so building AddThirdCheckBox before AddSecondCheckBox does
                ' not change where the caller finds either handle: 90 and 47 in all seven cases.
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(315) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                ' Case 6 uses SetSize(220, 60) for both its list items and its list options. Cases
                ' 8 and 9 likewise repeat 150 and 140. Case 7 is the only one of cases 6 to 9 that
                ' changes size between the two, going from 220 to 125.
                Call GCallMdi.SetSize(220, 60)
                ' List items pass 2331 and list options pass 2332. Apart from that, all of them
                ' here pass the same trailing arguments, and only the label and the slot vary.
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1018310), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22's item has no matching list option in this case, because the options
                ' panel below adds only slot 21. Case 7 is the same. Cases 8 and 9 pair every item
                ' with an option.
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(1018383), 5, 3361, 2331, 0, 0, 0)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                ' The TextBox2 in slot 13 gets the same two strings and the numbers 510, 0 and 80
                ' in cases 6 to 11. Case 322 builds slot 13 through BuildTextControl instead.
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The last argument, 160, equals the second argument of the AddPanel that follows.
                ' Cases 6 to 9 all keep these two values equal, using 170 in cases 7 and 9.
                Call PanelBuilder.AddSmallButtons(1502, GCallVar, GCallMdi, 160)
                ' This third panel holds the statistic, the list options, the slot 19 label and
                ' the combo boxes that end the case. No case opens a further panel after its
                ' statistic panel.
                Call GCallMdi.AddPanel(170, 160)
                GCallVar(18) = GCallMdi.AddStatistic()
                Call GCallMdi.SetSize(220, 60)
                ' The option in slot 21 repeats the string of the slot 20 item in every case. That
                ' string is 1018310 here and 1012633 in all other cases.
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1018310), 5, 3361, 2332, 0, 0, 0)
                ' In every case the 846438 label in slot 19 comes right after the last list
                ' option, or after the PopState that closes it, and right before the combo boxes.
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                ' This SaveCursor is matched by the RestoreCursor after slot 152. The combo boxes
                ' after that restore are placed by SetPosition, not by where the first three
                ' ended.
                Call GCallMdi.SaveCursor()
                ' The combo boxes here form two columns: three under SetSize(120, 140) and three
                ' more after SetPosition. Several second strings repeat labels used earlier on
                ' this screen. For example, slot 153 takes 202540, the slot 5 range label, and
                ' slot 154 takes 1018015, the slot 310 range label.
                Call GCallMdi.SetSize(120, 140)
                GCallVar(150) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018452), StringTable.GetResourceString(1012729))
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                GCallVar(152) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                Call GCallMdi.RestoreCursor()
                ' In every SetPosition call of the routine, the third argument equals the second
                ' argument of the SetSize before it. Here that is 140 after SetSize(120, 140); in
                ' case 10's list items it is 60 after SetSize(160, 60). When resizing a column,
                ' change both numbers together.
                Call GCallMdi.SetPosition(325, 150, 140)
                ' SetPosition's first two arguments are 325 and 150 in cases 6 and 7. For the
                ' combo columns of cases 10, 11 and 322 they are 290 with 140 or 120.
                GCallVar(151) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018522), StringTable.GetResourceString(1018571))
                GCallVar(154) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018608), StringTable.GetResourceString(1018015))
                ' The slot 309 combo takes 1017726, the label of the slot 307 Prop01 range, as its
                ' second string. Case 8 builds the same combo. Case 7 has no such combo and uses
                ' 309 for the AddNCheckBox handle.
                GCallVar(309) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018631), StringTable.GetResourceString(1017726))

            ' A slot number does not hold the same control in every case. Here 306 holds the
            ' ListBox2 and 307 the numbered check box. Case 6 keeps those in 312 and 314 and uses
            ' 306 for a List_42 and 307 for a Prop01 range. Code that reads GCallVar has to know
            ' which case filled it.
            Case 7
                GCallMessage = StringTable.GetResourceString(878039)
                ' With VarCount 309 the array has 310 elements. Slots 310 to 315, which cases 6
                ' and 8 fill, are out of range here, so lines copied from those cases must have
                ' their slots checked.
                VarCount = 309
                ' The highest slot written in this case is 309, from AddNCheckBox, so VarCount
                ' cannot go lower.
                ReDim GCallVar(VarCount)

                Call GCallMdi.AddPanel(199, 270, True)
                ' BuildSummary passes 2, 1512 and 210 here. Cases 6 and 7 share 210 as the last
                ' argument, cases 8 to 11 pass 270, and case 322 passes 295.
                GCallVar(1) = GCallMdi.BuildSummary(2, 1512, GCallMdi.FormatList(StringTable.GetResourceString(1018672), ""), 210)
                GCallVar(304) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                GCallVar(306) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 120)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017597))
                GCallVar(4) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(946995), StringTable.GetResourceString(947030), 120)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1012526))
                GCallVar(3) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2910)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(301357))
                GCallVar(5) = GCallMdi.AddRange(Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(988073), 309, 1027)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                GCallVar(2) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1017771), StringTable.GetResourceString(21503), 519, 2912)
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(819895))
                GCallVar(8) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                ' Case 7 has no saved-cursor block or headings, so its single StdDevRange goes
                ' straight into slot 6 with 2918. The slot 7 check box follows with 2919, one
                ' above it. Case 9 repeats this with 2929 and 2930.
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018015), StringTable.GetResourceString(21503), 519, 2918)
                ' Slot 7 holds this check box only in cases 7 and 9. Cases 10 and 11 put a
                ' ListBox2 in slot 7, case 322 a List_42 list control, and cases 6 and 8 leave it
                ' Nothing.
                GCallVar(7) = GCallMdi.AddCheckBox(StringTable.GetResourceString(1018707), 0, 2919)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The numbered check box lands in slot 307 here and in case 9, in slot 314 in
                ' cases 6 and 8, and in slot 28 in the two-group cases. In cases 8 and 9, slot 28
                ' is a list item.
                GCallVar(307) = GCallMdi.AddNumberedCheckBox(112)
                Call GCallMdi.EndUpdate()
                GCallVar(112) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, GCallVar, GCallMdi)
                GCallVar(162) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                ' AddNCheckBox writes slot 309 here, which equals VarCount, so in cases 6 to 9
                ' this call fills the last element of the array. Cases 10, 11 and 322 put it in
                ' 341, below their upper bound.
                GCallVar(309) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                Call GCallMdi.SetSize(220, 60)
                ' Case 7's slot 20 item uses 1012633, the string that cases 8 to 11 and 322 also
                ' use there. Its slot 22 item keeps case 6's 1018383.
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(1018383), 5, 3361, 2331, 0, 0, 0)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' The first number here is one above this case's BuildSummary number: 1512 and
                ' 1513. Case 6 uses 1501 and 1502, case 8 uses 1514 and 1515, and case 9 uses 1520
                ' and 1521. Cases 10, 11 and 322 do not follow this and pair 1964 with 1530, 1699
                ' with 1524, and 1997 with 2060.
                Call PanelBuilder.AddSmallButtons(1513, GCallVar, GCallMdi, 170)
                Call GCallMdi.AddPanel(170, 170)
                GCallVar(18) = GCallMdi.AddStatistic()
                Call GCallMdi.SetSize(125, 60)
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                ' This block and the SetPosition after it repeat case 6 exactly: the same
                ' SetSize(120, 140), the same three combos, then SetPosition(325, 150, 140).
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(120, 140)
                GCallVar(150) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018452), StringTable.GetResourceString(1012729))
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018499), StringTable.GetResourceString(202540))
                GCallVar(152) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(325, 150, 140)
                GCallVar(151) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018522), StringTable.GetResourceString(1018571))
                ' Case 7 ends with five combos. Case 6's sixth combo, in slot 309, is left out
                ' because slot 309 holds this case's AddNCheckBox handle, which a combo there
                ' would overwrite.
                GCallVar(154) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018608), StringTable.GetResourceString(1018015))

            Case 8
                GCallMessage = StringTable.GetResourceString(878039)
                ' Case 8 extends case 6 with the same bound and the same headed layout. It adds
                ' list controls and five ranges inside the saved-cursor block, three more list
                ' items, four more list options and five more combo boxes.
                VarCount = 315
                ' The highest slot written in this case is 315, from AddNCheckBox, so VarCount
                ' cannot go lower.
                ReDim GCallVar(VarCount)

                ' The first panel passes 285, the largest first argument of any case. The summary
                ' below passes 270 where case 6 passes 210.
                Call GCallMdi.AddPanel(285, 270, True)
                GCallVar(1) = GCallMdi.BuildSummary(2, 1514, GCallMdi.FormatList(StringTable.GetResourceString(1017447), ""), 270)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                GCallVar(312) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 130)
                GCallVar(313) = GCallMdi.AddLabel(StringTable.GetResourceString(1017597))
                GCallVar(4) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018756), StringTable.GetResourceString(947030), 130)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1017618))
                ' Case 8 numbers its ranges outside the saved-cursor block 2920, 2921, 2924, 2922,
                ' 2925 and 2926, where case 6 used 2910 to 2916. The five ranges inside the block
                ' use 2367 to 2369, 2409 and 2410.
                GCallVar(3) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2920)
                GCallVar(307) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1017726), StringTable.GetResourceString(867427), 518, 2921)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(1018791))
                ' Slot 5 uses N_GE2 here, as in case 9, where cases 6 and 7 use
                ' CountAtLeast1Range.
                GCallVar(5) = GCallMdi.AddRange(Enums._RangeType.N_GE2, StringTable.GetResourceString(1018850), StringTable.GetResourceString(900355), 309, 2924)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                GCallVar(2) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1018921), StringTable.GetResourceString(21503), 519, 2922)
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(819895))
                GCallVar(8) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                GCallVar(306) = GCallMdi.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1019006), StringTable.GetResourceString(1019029))
                ' This saved-cursor block holds nine controls, where case 6's holds two. They are
                ' the heading, the slot 10 list control, the slot 310 range, the slot 40 list
                ' control and the five ranges in slots 41 to 45.
                Call GCallMdi.SaveCursor()
                GCallVar(311) = GCallMdi.AddHeading(StringTable.GetResourceString(1017956))
                ' BuildListControl takes the button type, a label, 0, two numbers, a second string
                ' and a trailing number. Case 9 builds the same slot 10 control but with 1020085
                ' in place of 1019126.
                GCallVar(10) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2365, StringTable.GetResourceString(1019126), 300)
                GCallVar(310) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019193), StringTable.GetResourceString(21503), 519, 2925)
                ' The slot 40 list control and the five ranges after it are built the same way in
                ' cases 8 and 9, down to 308 and the numbers 2367 to 2410. A change to one screen
                ' needs the same change in the other for the two to stay alike.
                GCallVar(40) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3370, 2366, StringTable.GetResourceString(919209), 155)
                GCallVar(41) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019252), StringTable.GetResourceString(21503), 308, 2367)
                GCallVar(42) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019305), StringTable.GetResourceString(21503), 308, 2368)
                GCallVar(43) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019350), StringTable.GetResourceString(21503), 308, 2369)
                ' Slot 44 is the only Corr_GTNeg1_LT1 range in the routine. It is built the same
                ' way in cases 8 and 9.
                GCallVar(44) = GCallMdi.AddRange(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2409)
                GCallVar(45) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019395), StringTable.GetResourceString(21503), 308, 2410)
                Call GCallMdi.RestoreCursor()
                GCallVar(304) = GCallMdi.AddHeading(StringTable.GetResourceString(1019464))
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018141), StringTable.GetResourceString(21503), 519, 2926)
                GCallVar(308) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019547), StringTable.GetResourceString(1019572), 130)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                GCallVar(314) = GCallMdi.AddNumberedCheckBox(112)
                Call GCallMdi.EndUpdate()
                GCallVar(112) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, GCallVar, GCallMdi)
                GCallVar(162) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(315) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                ' Case 8 sizes its five list items and five options at 150, where case 6 uses 220
                ' for its two items and one option.
                Call GCallMdi.SetSize(150, 60)
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' The items are created in slot order 20, 32, 22, 28 and 30, so creation order and
                ' slot order differ. Slot 32, which case 9 leaves out, is built second.
                GCallVar(32) = GCallMdi.AddListItem(StringTable.GetResourceString(1019661), 5, 3361, 2331, 0, 0, 0)
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(1019710), 5, 3361, 2331, 0, 0, 0)
                GCallVar(28) = GCallMdi.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                GCallVar(30) = GCallMdi.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Call PanelBuilder.AddSmallButtons(1515, GCallVar, GCallMdi, 160)
                Call GCallMdi.AddPanel(170, 160)
                GCallVar(18) = GCallMdi.AddStatistic()
                Call GCallMdi.SetSize(150, 60)
                ' Each option here reuses the label of a list item above: 21 with 20, 33 with 32,
                ' 26 with 22, 29 with 28 and 31 with 30. Add or remove them in pairs so the two
                ' lists keep matching.
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                GCallVar(33) = GCallMdi.AddListOption(StringTable.GetResourceString(1019661), 5, 3361, 2332, 0, 0, 0)
                GCallVar(26) = GCallMdi.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                GCallVar(29) = GCallMdi.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                GCallVar(31) = GCallMdi.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                ' The combo boxes here form a single run of eleven under SetSize(165, 150). Unlike
                ' cases 6 and 7, no second column is started with SetPosition.
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(165, 150)
                ' Combos 150 and 153 take 1019731 and 1019796 here, where cases 6 and 7 use
                ' 1018452 and 1018499. The second strings stay the same.
                GCallVar(150) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019731), StringTable.GetResourceString(1012729))
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019796), StringTable.GetResourceString(202540))
                GCallVar(152) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                GCallVar(309) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018631), StringTable.GetResourceString(1017726))
                GCallVar(151) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019819), StringTable.GetResourceString(1018571))
                GCallVar(154) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019868), StringTable.GetResourceString(1019891))
                ' Combos 170, 171 and 172 take the labels of the ranges in slots 41, 42 and 43 as
                ' their second strings: 1019252, 1019305 and 1019350.
                GCallVar(170) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019938), StringTable.GetResourceString(1019252))
                GCallVar(171) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019963), StringTable.GetResourceString(1019305))
                GCallVar(172) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019988), StringTable.GetResourceString(1019350))
                ' Slot 175 is written before slot 173. Slot 174 is never written in this or any
                ' other case and stays Nothing.
                GCallVar(175) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020013), StringTable.GetResourceString(1020038))
                GCallVar(173) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            Case 9
                GCallMessage = StringTable.GetResourceString(878039)
                ' Because the upper bound is 308, slot 309 does not exist here. Case 9 therefore
                ' has no counterpart to case 8's slot 309 combo, and writing one would throw.
                VarCount = 308
                ' The highest slot written in this case is 308, from AddNCheckBox, so VarCount
                ' cannot go lower.
                ReDim GCallVar(VarCount)

                ' Case 9 follows case 7's top panel, with no headings, no Prop01 range and no
                ' saved-cursor block. It also has case 8's extra list controls, ranges, items,
                ' options and combos, built in one run, except slots 32, 33 and 309.
                Call GCallMdi.AddPanel(260, 270, True)
                GCallVar(1) = GCallMdi.BuildSummary(2, 1520, GCallMdi.FormatList(StringTable.GetResourceString(1018672), ""), 270)
                GCallVar(304) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                GCallVar(306) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 120)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017597))
                GCallVar(4) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018756), StringTable.GetResourceString(947030), 120)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1012526))
                GCallVar(3) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2920)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(1018791))
                GCallVar(5) = GCallMdi.AddRange(Enums._RangeType.N_GE2, StringTable.GetResourceString(1018850), StringTable.GetResourceString(900355), 309, 2924)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                GCallVar(2) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1018921), StringTable.GetResourceString(21503), 519, 2922)
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(819895))
                GCallVar(8) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                ' The slot 10 list control and the ranges after it follow the tool button directly
                ' here. In case 8 the same controls sit between SaveCursor and RestoreCursor.
                GCallVar(10) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2365, StringTable.GetResourceString(1020085), 300)
                ' Slot 6 takes 1019193, the label case 8 gives its slot 310 range, and ends in
                ' 2929.
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019193), StringTable.GetResourceString(21503), 519, 2929)
                GCallVar(40) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3370, 2366, StringTable.GetResourceString(919209), 155)
                GCallVar(41) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019252), StringTable.GetResourceString(21503), 308, 2367)
                GCallVar(42) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019305), StringTable.GetResourceString(21503), 308, 2368)
                GCallVar(43) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019350), StringTable.GetResourceString(21503), 308, 2369)
                GCallVar(44) = GCallMdi.AddRange(Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2409)
                GCallVar(45) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1019395), StringTable.GetResourceString(21503), 308, 2410)
                GCallVar(7) = GCallMdi.AddCheckBox(StringTable.GetResourceString(1018707), 0, 2930)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                GCallVar(307) = GCallMdi.AddNumberedCheckBox(112)
                Call GCallMdi.EndUpdate()
                GCallVar(112) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, GCallVar, GCallMdi)
                GCallVar(162) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(308) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                Call GCallMdi.SetSize(140, 60)
                ' Case 9 has four list items and four options. They are case 8's set without slots
                ' 32 and 33.
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(1019710), 5, 3361, 2331, 0, 0, 0)
                GCallVar(28) = GCallMdi.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                GCallVar(30) = GCallMdi.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Call PanelBuilder.AddSmallButtons(1521, GCallVar, GCallMdi, 170)
                Call GCallMdi.AddPanel(170, 170)
                GCallVar(18) = GCallMdi.AddStatistic()
                Call GCallMdi.SetSize(140, 60)
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                GCallVar(26) = GCallMdi.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                GCallVar(29) = GCallMdi.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                GCallVar(31) = GCallMdi.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(165, 150)
                GCallVar(150) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019731), StringTable.GetResourceString(1012729))
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019796), StringTable.GetResourceString(202540))
                GCallVar(152) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                GCallVar(151) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019819), StringTable.GetResourceString(1018571))
                GCallVar(154) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019868), StringTable.GetResourceString(1019891))
                GCallVar(170) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019938), StringTable.GetResourceString(1019252))
                GCallVar(171) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019963), StringTable.GetResourceString(1019305))
                GCallVar(172) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019988), StringTable.GetResourceString(1019350))
                GCallVar(175) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020013), StringTable.GetResourceString(1020038))
                GCallVar(173) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            Case 10
                GCallMessage = StringTable.GetResourceString(878039)
                ' Slots 343 to 346 appear only in this case: one list item and three list options.
                ' That is why cases 11 and 322 can stop at 342.
                VarCount = 346
                ' The highest slot written in this case is 346, from the last list option, so
                ' VarCount cannot go lower.
                ReDim GCallVar(VarCount)

                Call GCallMdi.AddPanel(273, 270, True)
                ' item2 is 240032 here and in cases 11 and 322. item1 differs only in case 322,
                ' which uses 1020974.
                item1 = StringTable.GetResourceString(1020144)
                item2 = StringTable.GetResourceString(240032)
                ' Case 10 is the only case whose summary list has a third item. Cases 11 and 322
                ' join two.
                item3 = StringTable.GetResourceString(1020163)
                ' Items are joined with string 39637 between them and none at the ends. Three
                ' items a, b and c give a, sep, b, sep, c, which is two separators. Four items
                ' give three separators.
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3
                ' BuildSummary gets 1 as its first argument in cases 10, 11 and 322, and 2 in
                ' cases 6 to 9.
                GCallVar(1) = GCallMdi.BuildSummary(1, 1964, GCallMdi.FormatList(listText, ""), 270)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                ' The ListBox2 that cases 6 to 9 keep in slot 312 or 306 moves to slot 7 here,
                ' with the same strings and 130.
                GCallVar(7) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 130)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1017618))
                ' Slot 8 now holds the CL range, numbered 2920 as in cases 8 and 9.
                GCallVar(8) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2920)
                ' This Prop01 range ends in 2943, where cases 6 and 8 use 2911 and 2921.
                GCallVar(307) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1017726), StringTable.GetResourceString(867427), 518, 2943)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(301357))
                ' listText is rebuilt from four new items. The summary call above has already
                ' returned with its FormatList result, so overwriting listText does not change
                ' what it received.
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                ' The ListBox2 text is string 841932 followed directly by the joined items. No
                ' separator goes between that prefix and the first item.
                GCallVar(313) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & listText, 325)
                ' Slot 6 starts a block of NGroup, Ratio_Alloc, N_GE3 and Percent ranges. NGroup
                ' and N_GE3 pass 1794 with default 2701, Ratio_Alloc passes 1795 with 89550, and
                ' Percent passes 1877 with 2696. These pairs recur unchanged in the second group
                ' and in case 11.
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                ' Slot 317 ends in 1064, which the second group's slot 320 repeats. The other
                ' ranges of this group end in 3282 to 3289.
                GCallVar(317) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                GCallVar(117) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                GCallVar(118) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                GCallVar(329) = GCallMdi.AddRange(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                GCallVar(330) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                ' Five items give four separators, with none at either end.
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                ' The slot 323 ListBox2 uses 920177 as its label but has the same 841932 prefix
                ' and 325 as the slot 313 list. Only the label and the joined items tell the two
                ' apart.
                GCallVar(323) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & listText, 325)
                ' This group reuses the labels of slots 317, 117, 118 and 330 but writes its own
                ' slots 320 to 322 and 328. It passes 3285 and 3287 where the first group passes
                ' 3283 and 3289, and it has no counterpart to slot 329. The two groups must keep
                ' separate slots because each handle is read on its own.
                GCallVar(320) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                GCallVar(321) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                GCallVar(322) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                GCallVar(328) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                ' Slot 9's GT0 range ends in 2931 in both cases 10 and 11.
                GCallVar(9) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1018921), StringTable.GetResourceString(21503), 519, 2931)
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(1020178))
                GCallVar(123) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                ' Case 10 puts its List_42 in slot 308, where case 6 uses 306, and never writes
                ' slot 306.
                GCallVar(308) = GCallMdi.BuildControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1020229), StringTable.GetResourceString(1020252))
                Call GCallMdi.SaveCursor()
                GCallVar(310) = GCallMdi.AddHeading(StringTable.GetResourceString(1017956))
                ' This range passes 308 where case 6 passes 519 for the same 1018015 label. Every
                ' StdDevRange in cases 10 and 11 passes 308.
                GCallVar(4) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018015), StringTable.GetResourceString(21503), 308, 2945)
                Call GCallMdi.RestoreCursor()
                GCallVar(311) = GCallMdi.AddHeading(StringTable.GetResourceString(1018062))
                ' In cases 10 and 11, slot 112 holds a standard-deviation range, not the
                ' AddVariable handle it holds in cases 6 to 9. These cases use slot 144 for that
                ' handle.
                GCallVar(112) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1018141), StringTable.GetResourceString(21503), 308, 2946)
                ' This ComboBox2 takes 120 and sits in slot 309. Case 6's comparable combo uses
                ' 130 in slot 308, which this case gives to the List_42.
                GCallVar(309) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020351), StringTable.GetResourceString(1020376), 120)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                GCallVar(28) = GCallMdi.AddNumberedCheckBox(144)
                Call GCallMdi.EndUpdate()
                GCallVar(144) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, GCallVar, GCallMdi)
                GCallVar(161) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(341) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                ' Here the SaveCursor sits between two SetSize calls, 220 and then 160. Case 11
                ' saves first and calls SetSize once, with 140.
                Call GCallMdi.SetSize(220, 60)
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(160, 60)
                ' The first column holds slots 20, 22, 145 and 343. Slot 22 takes 910272, the
                ' string that cases 8 and 9 use for slot 28.
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                GCallVar(145) = GCallMdi.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                GCallVar(343) = GCallMdi.AddListItem(StringTable.GetResourceString(1019661), 5, 3361, 2331, 0, 0, 0)
                ' PushState and PopState enclose RestoreCursor, SetPosition and the three items
                ' after them. The cursor saved before the first four items is used up inside this
                ' pair, so keep PushState ahead of RestoreCursor.
                Call GCallMdi.PushState(True)
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(300, 190, 60)
                ' The second column adds slots 46, 342 and 331. Case 11 builds the same three with
                ' the same strings. Case 322 builds only 46 and 342, with other strings and no
                ' second column.
                GCallVar(46) = GCallMdi.AddListItem(StringTable.GetResourceString(1020488), 5, 3361, 2331, 0, 0, 0)
                GCallVar(342) = GCallMdi.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
                GCallVar(331) = GCallMdi.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                Call GCallMdi.PopState(True)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Cases 10, 11 and 322 use AddPlainButtons with PassSectionKind.Code1, while cases
                ' 6 to 9 use AddSmallButtons.
                Call PanelBuilder.AddPlainButtons(1530, GCallVar, GCallMdi, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' This is the only AddPanel after a case's first that passes True, and its 160
                ' matches the AddPlainButtons number above. Cases 11 and 322 pass 160 and 150 to
                ' AddPlainButtons but then open AddPanel(140, 60) and AddPanel(170, 180).
                Call GCallMdi.AddPanel(170, 160, True)
                GCallVar(18) = GCallMdi.AddStatistic()
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(150, 60)
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                ' Options 344, 345 and 346 exist only in case 10. Slot 346 reuses 1017726, the
                ' Prop01 range label, which is also the second string of the slot 312 combo below.
                GCallVar(344) = GCallMdi.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                GCallVar(345) = GCallMdi.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                GCallVar(346) = GCallMdi.AddListOption(StringTable.GetResourceString(1017726), 5, 3361, 2332, 0, 0, 0)
                ' This pair has the same shape as the one around the list items above.
                ' RestoreCursor uses the SaveCursor placed before the first option, and PopState
                ' comes before the label in slot 19.
                Call GCallMdi.PushState(True)
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(290, 120, 60)
                ' Slots 339 and 340 are list options in cases 10, 11 and 322. Case 322 uses 846694
                ' for slot 340 in place of 846405.
                GCallVar(339) = GCallMdi.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                GCallVar(340) = GCallMdi.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                Call GCallMdi.PopState(True)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                ' This SaveCursor is matched by the RestoreCursor after slot 338. The four combo
                ' boxes after that restore are placed by SetPosition.
                Call GCallMdi.SaveCursor()
                ' This column of five combos, 336, 157, 158, 337 and 338 under SetSize(70, 140),
                ' is the same in case 11. Case 322 builds the same five slots with
                ' BuildComboControl.
                Call GCallMdi.SetSize(70, 140)
                ' The second strings of combos 157, 158 and 337 are the labels of ranges 317, 117
                ' and 118: 842014, 842021 and 842028. The second string of combo 338, 846694, is
                ' also case 322's slot 340 option label.
                GCallVar(336) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                GCallVar(157) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
                GCallVar(158) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
                GCallVar(337) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                GCallVar(338) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(290, 140, 140)
                ' The right column holds 153, 312, 155 and 159. Case 11 keeps 155 and 159
                ' unchanged, uses other strings for 153, and builds slot 154 where this case
                ' builds 312.
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020632), StringTable.GetResourceString(1020657))
                GCallVar(312) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1018631), StringTable.GetResourceString(1017726))
                GCallVar(155) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                GCallVar(159) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019819), StringTable.GetResourceString(1018571))

            Case 11
                GCallMessage = StringTable.GetResourceString(878039)
                ' Case 11 drops case 10's third summary item, the Prop01 range, the List_42 with
                ' its headed block, and the slots 343 to 346. It adds an SD_S1 range and a
                ' ListBox2 in slot 306.
                VarCount = 342
                ' The highest slot written in this case is 342, from a list item, so VarCount
                ' cannot go lower.
                ReDim GCallVar(VarCount)

                Call GCallMdi.AddPanel(260, 270, True)
                item1 = StringTable.GetResourceString(1020144)
                item2 = StringTable.GetResourceString(240032)
                ' Only two items are joined here. item3 to item5 are assigned again before they
                ' are used below, so their values from earlier cases do not carry over.
                listText = item1 & StringTable.GetResourceString(39637) & item2
                ' BuildSummary passes 1699 here. With two items, listText has one separator.
                GCallVar(1) = GCallMdi.BuildSummary(1, 1699, GCallMdi.FormatList(listText, ""), 270)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                GCallVar(7) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017545), StringTable.GetResourceString(1017568), 120)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1012526))
                GCallVar(8) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 2920)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                ' From this slot 313 list through the slot 9 range, this case repeats case 10 call
                ' for call, with the same strings and numbers.
                GCallVar(313) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & listText, 325)
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                GCallVar(317) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                GCallVar(117) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                GCallVar(118) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                GCallVar(329) = GCallMdi.AddRange(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                GCallVar(330) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                GCallVar(323) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & listText, 325)
                GCallVar(320) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                GCallVar(321) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                GCallVar(322) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                GCallVar(328) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                GCallVar(9) = GCallMdi.AddRange(Enums._RangeType.GT0, StringTable.GetResourceString(1018921), StringTable.GetResourceString(21503), 519, 2931)
                ' Label 305 is 909433 here. No heading or saved cursor surrounds the
                ' standard-deviation controls that follow.
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(909433))
                GCallVar(123) = GCallMdi.BuildToolButton(Enums._ToolButton.StdDev)
                GCallVar(4) = GCallMdi.AddRange(Enums._RangeType.StdDevRange, StringTable.GetResourceString(1020692), StringTable.GetResourceString(21503), 308, 2932)
                ' SD_S1 appears only here, in slot 112, with 575 and 2933. That is the number
                ' after the slot 4 range's 2932.
                GCallVar(112) = GCallMdi.AddRange(Enums._RangeType.SD_S1, StringTable.GetResourceString(1020757), StringTable.GetResourceString(317404), 575, 2933)
                ' Slot 306 holds a ListBox2 with 220 in this case. Case 10 leaves 306 unwritten,
                ' and cases 7 and 9 put a ListBox2 there with 120.
                GCallVar(306) = GCallMdi.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1020822), StringTable.GetResourceString(1020845), 220)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                GCallVar(28) = GCallMdi.AddNumberedCheckBox(144)
                Call GCallMdi.EndUpdate()
                GCallVar(144) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, GCallVar, GCallMdi)
                GCallVar(161) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(341) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                ' This SaveCursor is matched by the RestoreCursor inside the PushState and
                ' PopState pair below.
                Call GCallMdi.SaveCursor()
                ' The first column has three items here, one fewer than case 10, which adds slot
                ' 343.
                Call GCallMdi.SetSize(140, 60)
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                GCallVar(145) = GCallMdi.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                Call GCallMdi.PushState(True)
                Call GCallMdi.RestoreCursor()
                ' The second column starts at SetPosition(280, 190, 60), 20 below case 10's first
                ' argument of 300.
                Call GCallMdi.SetPosition(280, 190, 60)
                GCallVar(46) = GCallMdi.AddListItem(StringTable.GetResourceString(1020488), 5, 3361, 2331, 0, 0, 0)
                GCallVar(342) = GCallMdi.AddListItem(StringTable.GetResourceString(1020547), 5, 3361, 2331, 0, 0, 0)
                GCallVar(331) = GCallMdi.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
                Call GCallMdi.PopState(True)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                GCallVar(13) = GCallMdi.BuildControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                Call PanelBuilder.AddPlainButtons(1524, GCallVar, GCallMdi, 160, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' No SetSize, SaveCursor or PushState comes before these five options. They are
                ' built in one run after the statistic, unlike case 10's two columns.
                Call GCallMdi.AddPanel(140, 60)
                GCallVar(18) = GCallMdi.AddStatistic()
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                ' Slots 310 and 311 hold list options here and in case 322. In cases 6 and 8 they
                ' hold a range and a heading, and in case 10 two headings.
                GCallVar(310) = GCallMdi.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                GCallVar(311) = GCallMdi.AddListOption(StringTable.GetResourceString(1019710), 5, 3361, 2332, 0, 0, 0)
                GCallVar(339) = GCallMdi.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                GCallVar(340) = GCallMdi.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                ' This SaveCursor is matched by the RestoreCursor after slot 338.
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(70, 140)
                GCallVar(336) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                GCallVar(157) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020582), StringTable.GetResourceString(842014))
                GCallVar(158) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020607), StringTable.GetResourceString(842021))
                GCallVar(337) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                GCallVar(338) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(290, 120, 140)
                GCallVar(153) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020924), StringTable.GetResourceString(877691))
                GCallVar(154) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1020949), StringTable.GetResourceString(877819))
                GCallVar(155) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012785), StringTable.GetResourceString(1012547))
                GCallVar(159) = GCallMdi.BuildControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1019819), StringTable.GetResourceString(1018571))

            Case 322
                GCallMessage = StringTable.GetResourceString(878039)
                ' Case 322 reuses many of case 11's slots, but builds its lists, text box and
                ' combos with BuildListControl, BuildTextControl and BuildComboControl. Many of
                ' its ranges take CStr defaults.
                VarCount = 342
                ' The highest slot written in this case is 342, from the last list item, so
                ' VarCount cannot go lower.
                ReDim GCallVar(VarCount)

                ' The first panel passes 180, the smallest first argument of any case. The summary
                ' below passes 295 as its last argument.
                Call GCallMdi.AddPanel(180, 270, True)
                item1 = StringTable.GetResourceString(1020974)
                item2 = StringTable.GetResourceString(240032)
                listText = item1 & StringTable.GetResourceString(39637) & item2
                GCallVar(1) = GCallMdi.BuildSummary(1, 1997, GCallMdi.FormatList(listText, ""), 295)
                GCallVar(302) = GCallMdi.AddLabel(StringTable.GetResourceString(1017482))
                ' Slot 7 is a List_42 built by BuildListControl. Its first string is 1017568, the
                ' second string of the ListBox2 in cases 6 to 11, and it takes 2036, 2948, 1021001
                ' and 140.
                GCallVar(7) = GCallMdi.BuildListControl(Enums._ButtonType.List_42, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021001), 140)
                GCallVar(292) = GCallMdi.AddLabel(StringTable.GetResourceString(1012526))
                ' The defaults in this case come from CStr on numbers, not from the string table.
                ' CStr follows the current culture, so 0.95 becomes "0,95" where the decimal
                ' separator is a comma. CStr(1.0) gives "1", not "1.0".
                GCallVar(8) = GCallMdi.AddRange(Enums._RangeType.CL, StringTable.GetResourceString(1017667), CStr(0.95), 518, 3451)
                GCallVar(293) = GCallMdi.AddLabel(StringTable.GetResourceString(301357))
                item1 = StringTable.GetResourceString(919854)
                item2 = StringTable.GetResourceString(933600)
                item3 = StringTable.GetResourceString(933635)
                item4 = StringTable.GetResourceString(933672)
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4
                ' The joined text goes in without the 841932 prefix that cases 10 and 11 add. This
                ' list and the slot 323 list both use 942138 as their first string, with 2059 and
                ' 3261 here and 2058 and 3262 there.
                GCallVar(313) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 2059, 3261, listText, 320)
                ' CStr(100) gives "100" in any culture, so only the fractional defaults in this
                ' case depend on the decimal separator.
                GCallVar(6) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), CStr(100), 1794, 3282)
                ' The NGroup labels 1021022 and 1021079 and the Ratio_Alloc label 1021136 differ
                ' from cases 10 and 11. The combos 157, 158 and 337 at the end of this case still
                ' take 842014, 842021 and 842028, the labels those cases use.
                GCallVar(317) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(1021022), CStr(100), 1794, 1064)
                GCallVar(117) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(1021079), CStr(100), 1794, 3284)
                GCallVar(118) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1021136), CStr(1.0), 1795, 3283)
                ' Slot 329 uses N_GE4 here, where cases 10 and 11 use N_GE3.
                GCallVar(329) = GCallMdi.AddRange(Enums._RangeType.N_GE4, StringTable.GetResourceString(842033), CStr(100), 1794, 3288)
                GCallVar(330) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), CStr(50), 1877, 3289)
                item1 = StringTable.GetResourceString(920022)
                item2 = StringTable.GetResourceString(920061)
                item3 = StringTable.GetResourceString(920090)
                item4 = StringTable.GetResourceString(920119)
                item5 = StringTable.GetResourceString(920148)
                listText = item1 & StringTable.GetResourceString(39637) & item2 & StringTable.GetResourceString(39637) & item3 & StringTable.GetResourceString(39637) & item4 & StringTable.GetResourceString(39637) & item5
                GCallVar(323) = GCallMdi.BuildListControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942138), 0, 2058, 3262, listText, 320)
                GCallVar(320) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(1021022), CStr(100), 1794, 1064)
                GCallVar(321) = GCallMdi.AddRange(Enums._RangeType.NGroup, StringTable.GetResourceString(1021079), CStr(100), 1794, 3284)
                GCallVar(322) = GCallMdi.AddRange(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(1021136), CStr(1.0), 1795, 3285)
                GCallVar(328) = GCallMdi.AddRange(Enums._RangeType.Percent, StringTable.GetResourceString(842078), CStr(50), 1877, 3287)
                GCallVar(294) = GCallMdi.AddLabel(StringTable.GetResourceString(967014))
                ' All three Prop01 ranges in this case pass 1563: slot 9 here, slot 307 and slot
                ' 4.
                GCallVar(9) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1021187), CStr(0.2), 1563, 2977)
                ' This range is the only AddRange in the routine built between an EndUpdate and a
                ' BeginUpdate, in its own pair apart from the AddVariable one below. Keep it
                ' inside the pair when reordering.
                Call GCallMdi.EndUpdate()
                ' Slot 307's default comes from CStr(0.1). Slot 4's Prop01 range below takes its
                ' default from string 89543 instead.
                GCallVar(307) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1021240), CStr(0.1), 1563, 3452)
                Call GCallMdi.BeginUpdate()
                GCallVar(305) = GCallMdi.AddLabel(StringTable.GetResourceString(1021295))
                ' The tool button is OddsRatio only in this case. Every other case builds StdDev.
                GCallVar(123) = GCallMdi.BuildToolButton(Enums._ToolButton.OddsRatio)
                ' Slot 4 ends in 3453, after 3451 for the CL range and 3452 for slot 307.
                GCallVar(4) = GCallMdi.AddRange(Enums._RangeType.Prop01, StringTable.GetResourceString(1021336), StringTable.GetResourceString(89543), 1563, 3453)
                Call GCallMdi.AddPanel(185, 60)
                GCallVar(296) = GCallMdi.AddLabel(StringTable.GetResourceString(845779))
                GCallVar(11) = GCallMdi.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                GCallVar(28) = GCallMdi.AddNumberedCheckBox(144)
                Call GCallMdi.EndUpdate()
                GCallVar(144) = GCallMdi.AddVariable()
                Call GCallMdi.BeginUpdate()
                Call PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupNAlt, GCallVar, GCallMdi)
                GCallVar(161) = GCallMdi.AddFirstCheckBox()
                GCallVar(90) = GCallMdi.AddThirdCheckBox()
                GCallVar(341) = GCallMdi.AddNCheckBox()
                GCallVar(47) = GCallMdi.AddSecondCheckBox()
                GCallVar(300) = GCallMdi.AddExtraCheckBox()
                ' All five list items, including 46 and 342, are built in one run under
                ' SetSize(150, 60), with no SaveCursor, PushState or SetPosition. Cases 10 and 11
                ' put 46, 342 and 331 in a second column. Slot 331 is never written in this case.
                Call GCallMdi.SetSize(150, 60)
                GCallVar(20) = GCallMdi.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22's item uses 1021383, the same string as the slot 311 option below.
                GCallVar(22) = GCallMdi.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                GCallVar(145) = GCallMdi.AddListItem(StringTable.GetResourceString(1020451), 5, 3361, 2331, 0, 0, 0)
                ' The slot 46 item's string, 949262, is also the first string of the slot 153
                ' combo at the end of this case.
                GCallVar(46) = GCallMdi.AddListItem(StringTable.GetResourceString(949262), 5, 3361, 2331, 0, 0, 0)
                GCallVar(342) = GCallMdi.AddListItem(StringTable.GetResourceString(1021426), 5, 3361, 2331, 0, 0, 0)
                GCallVar(301) = GCallMdi.AddLabel(StringTable.GetResourceString(846160))
                ' BuildTextControl takes 846192, the string that BuildControl receives second in
                ' the other cases, as its first string. It is not passed 846181, and it takes 1034
                ' before the 510, 0 and 80 that all cases pass.
                GCallVar(13) = GCallMdi.BuildTextControl(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                Call PanelBuilder.AddPlainButtons(2060, GCallVar, GCallMdi, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' This statistic panel is AddPanel(170, 180), the only one with 180. Cases 6, 8
                ' and 10 pass 160, cases 7 and 9 pass 170, and case 11 opens AddPanel(140, 60).
                Call GCallMdi.AddPanel(170, 180)
                GCallVar(18) = GCallMdi.AddStatistic()
                ' This SaveCursor is matched by the RestoreCursor inside the PushState and
                ' PopState pair below. The second SaveCursor, before the combo boxes, is matched
                ' by the RestoreCursor after slot 338.
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(150, 60)
                GCallVar(21) = GCallMdi.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                ' Options 310 and 311 take 1021451 and 1021383 here, where case 11 uses 910272 and
                ' 1019710.
                GCallVar(310) = GCallMdi.AddListOption(StringTable.GetResourceString(1021451), 5, 3361, 2332, 0, 0, 0)
                GCallVar(311) = GCallMdi.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                Call GCallMdi.PushState(True)
                Call GCallMdi.RestoreCursor()
                ' This column's second argument is 117, three below the 120 that case 10 passes
                ' for its slot 339 and 340 options.
                Call GCallMdi.SetPosition(290, 117, 60)
                GCallVar(339) = GCallMdi.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                ' Slot 340 uses 846694 here, where cases 10 and 11 use 846405. 846694 is also the
                ' first string of the slot 338 combo below.
                GCallVar(340) = GCallMdi.AddListOption(StringTable.GetResourceString(846694), 5, 3361, 2332, 0, 0, 0)
                Call GCallMdi.PopState(True)
                GCallVar(19) = GCallMdi.AddLabel(StringTable.GetResourceString(846438))
                Call GCallMdi.SaveCursor()
                Call GCallMdi.SetSize(70, 140)
                ' BuildComboControl takes a different argument list from BuildControl. The string
                ' that BuildControl receives second in cases 10 and 11 comes first here, and two
                ' numeric arguments follow.
                GCallVar(336) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                ' Every BuildComboControl call passes 1132 last. The fourth argument differs per
                ' combo: 1853, 1525, 1526, 1856 and 1857 in this column.
                GCallVar(157) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1525, 1132)
                GCallVar(158) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1526, 1132)
                GCallVar(337) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                GCallVar(338) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(1021464), 1857, 1132)
                Call GCallMdi.RestoreCursor()
                Call GCallMdi.SetPosition(290, 120, 140)
                ' The right column's fourth arguments are 1572, 2061, 1507 and 1574, and each call
                ' again ends with 1132.
                GCallVar(153) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(949262), StringTable.GetResourceString(1021479), 1572, 1132)
                GCallVar(154) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1021486), StringTable.GetResourceString(1021505), 2061, 1132)
                ' Slot 155 takes 1012547 first, the string that combo 155 receives second in cases
                ' 10 and 11.
                GCallVar(155) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)
                ' Slot 159 is the last handle written in the routine. Nothing runs after the
                ' Select, so an option with no case returns with everything the caller passed left
                ' as it was.
                GCallVar(159) = GCallMdi.BuildComboControl(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(64026), StringTable.GetResourceString(105471), 1574, 1132)
        End Select

    End Sub
End Module
