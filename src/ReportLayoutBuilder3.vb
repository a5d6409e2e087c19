''' <summary>
''' Builds the input layout for one of several program IDs (247, 246, 245 with 617, 364 with 581,
''' and 369 with 569) by making a long, fixed sequence of calls on the panel argument and storing
''' each returned string in a numbered slot of items. Every branch follows one skeleton: set title
''' and upperBound, size items with ReDim, fill a first panel with the summary, range fields and
''' notes, then a second panel with check boxes, the command button, ParseFieldValues, list items, a
''' text box and buttons, then a frame with list options, and finally combo boxes. All layout goes
''' through the single panel argument, so the order of calls on it, not the slot numbers, decides
''' what is added when. Paired calls keep that sequence balanced: EndUpdate before and BeginUpdate
''' after each command button and the 245/617 list box, SaveCursor before RestoreCursor, and
''' PushState before PopState.
''' </summary>
Module ReportLayoutBuilder3
    ''' <summary>
    ''' title, upperBound and items are outputs written through ByRef, and panel is driven in place.
    ''' programId is only read. If programId matches none of the Case values, the method returns
    ''' without touching any argument, so the caller keeps whatever title, bound and array it passed
    ''' in.
    ''' </summary>
    Public Sub BuildReportLayout(ByRef programId As Integer, ByRef title As String, ByRef upperBound As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)

        ' All eight variables are typed String. They are used only in the 245/617 branch, where
        ' the part variables are reassigned before each join, so each join reads only the values
        ' set just above it.
        Dim joinedText, part1, part2, part3, part4, part5, part6, part7 As String

        ' There is no Case Else, so an unlisted programId falls straight through to End Sub.
        ' Branches that share a Case (245/617, 364/581, 369/569) split again with inner Select
        ' Case blocks further down.
        Select Case programId
            Case 247
                ' Every branch sets the same title resource; only the layout that follows differs
                ' by programId.
                title = StringTable.GetResourceString(878039)
                ' A bound of 308 gives 309 slots, 0 through 308. The highest slot written in this
                ' branch is 308, so any new control stored above that needs a larger bound here.
                upperBound = 308
                ' ReDim without Preserve replaces the caller's array, so earlier contents are
                ' discarded. Slots that no call below fills stay Nothing, and that includes slot 0
                ' in every branch.
                ReDim items(upperBound)

                'Panel
                panel.AddPanel(203, 270, True)

                'Static
                items(1) = panel.BuildSummary(5, 963, panel.FormatList(StringTable.GetResourceString(917764), ""), 150)
                ' Slots 38, 39 and 292 receive the same three static texts in every branch,
                ' followed by the Power and Alpha range fields, so these five slots mean the same
                ' thing whatever the programId.
                items(38) = panel.AddStaticText(StringTable.GetResourceString(247586))
                items(39) = panel.AddStaticText(StringTable.GetResourceString(277655))
                items(292) = panel.AddStaticText(StringTable.GetResourceString(841678))
                ' The Power field uses identical arguments (1286, 2747) in all branches; only the
                ' fields after the 293 static text differ between procedures.
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' The Alpha field likewise repeats unchanged (311, 1130) in every branch. Its
                ' label resource 841731 reappears below as a list item, a list option and a combo
                ' text.
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddStaticText(StringTable.GetResourceString(301357))
                ' This branch uses _RangeType.N_GE2 for slot 118; branch 246 uses N_GE3 with the
                ' same 309 and 2071, while 364/581 and 369/569 use N_GE2 with 3635.
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE2, StringTable.GetResourceString(900310), StringTable.GetResourceString(917938), 309, 2071)
                items(294) = panel.AddStaticText(StringTable.GetResourceString(824698))
                ' Notes go to slots 306, 307 and 308 and are called just before the range fields
                ' they precede, so moving a note moves it relative to those fields in the call
                ' order.
                items(306) = panel.AddNote(StringTable.GetResourceString(917969))
                ' Slots 6 and 8 form a pair: Ratio_GT1_RU with 960/2074 and Ratio_LT1_RL with
                ' 961/2075.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(320407), 960, 2074)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 2075)
                items(307) = panel.AddNote(StringTable.GetResourceString(918133))
                ' Across this group the last arguments run 2074, 2075, 2077, 2076 in call order,
                ' so 2077 here and 2076 on the COV field are not sequential with the calls; each
                ' value is tied to its own call.
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 959, 2077)
                items(308) = panel.AddNote(StringTable.GetResourceString(900514))
                items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2076)

                'Panel
                panel.AddPanel(85, 60)

                'Static
                items(296) = panel.AddStaticText(StringTable.GetResourceString(845779))
                ' Slot 11 gets the same check box (847154, 1, 1032) in every branch.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 is the same number as the slot the command button is stored in a
                ' few lines below; every branch passes 46 here and stores the button in items(46).
                items(28) = panel.AddNumberedCheckBox(46)

                'CommandButon
                panel.EndUpdate()

                ' In every branch the command button is added between EndUpdate and BeginUpdate.
                ' Keep these three calls together and in this order when editing, or the panel's
                ' update calls become unbalanced.
                items(46) = panel.AddCommandButton()
                ' BeginUpdate closes the EndUpdate bracket opened just before the command button.
                panel.BeginUpdate()

                ' items is handed over at this point, when the slots filled above hold their
                ' results and every slot filled below is still Nothing from the ReDim. Moving this
                ' call changes which slots are populated when it runs.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                'Button
                items(161) = panel.AddFirstCheckBox()
                ' The five check box calls are always made in First, Third, Fourth, Second, Fifth
                ' order. Their slots are fixed per branch: 161, 47 and 300 never change, the Third
                ' goes to 90 or 98, and the Fourth to 305 or 341.
                items(90) = panel.AddThirdCheckBox()
                items(305) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' Every list item in this group passes 5, 3361, 2331, 0, 0, 0. The matching list
                ' options inside the frame below reuse the same labels with 2332 instead of 2331,
                ' so adding an item here usually needs a matching option there. Here, slots
                ' 20/30/22/31 pair with 21/32/33/34.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(918158), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                ' Slots 301 and 13 (a static text and then a TextBox2 with 510, 0, 80) are
                ' identical in every branch and always come just before the button call.
                items(301) = panel.AddStaticText(StringTable.GetResourceString(846160))

                'TextBox
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The first argument is the only one that changes between branches that use
                ' AddSmallButtons (3326 here, 1012, 2525 and 2793 elsewhere). It also receives
                ' items and panel, so it runs after every slot up to here has been filled.
                PanelBuilder.AddSmallButtons(3326, items, panel, 150)
                ' This second-level panel is opened without the True flag that the first panel of
                ' each branch passes; branch 245/617 is the one place where the frame panel passes
                ' True.
                panel.AddPanel(170, 150)

                'Frame
                items(18) = panel.AddFrame()

                'Panel
                panel.SetSize(90, 60)

                'Static
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The options mirror list items 30, 22 and 31 above (same labels, 2332 instead of
                ' 2331) but are stored in slots 32, 33 and 34.
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(918158), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                ' Slot 19 always holds the static text that ends the list options, in every
                ' branch.
                items(19) = panel.AddStaticText(StringTable.GetResourceString(846438))

                ' Pairs with RestoreCursor further down. The four combos added after SetSize(115,
                ' 140) form one group, and the four after RestoreCursor and SetPosition form a
                ' second.
                panel.SaveCursor()
                'Panel
                panel.SetSize(115, 140)

                'Combo
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918181), StringTable.GetResourceString(846552))
                ' The second text of several combos reuses a resource already used above: 202540
                ' here, 841731 on slot 158 (the Alpha label) and 841709 on slot 160 (the Power
                ' label).
                items(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918220), StringTable.GetResourceString(202540))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                ' Returns to the point recorded by the SaveCursor above, so the next
                ' SetPosition(325, 120, 140) lays out the second group of combos from that same
                ' point.
                panel.RestoreCursor()

                'Panel
                panel.SetPosition(325, 120, 140)

                'Combo
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918241), StringTable.GetResourceString(918264))
                ' Combos 154, 155, 152 and 153 are called in that order. The slot numbers are not
                ' ascending, so each slot is tied to its call, not to its position in the list.
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918299), StringTable.GetResourceString(918322))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
                ' The second text 900651 is also the label of list item 31 and list option 34
                ' above.
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))

            ' Branch 246 shares title, bound 308, the first five fields and the overall skeleton
            ' with 247. It differs in the summary (956 instead of 963, another list resource), in
            ' N_GE3 for slot 118, and in a larger block of StdDevRange fields.
            Case 246
                title = StringTable.GetResourceString(878039)
                upperBound = 308
                ' As above, this replaces items with 309 empty slots; slot 308 is the highest
                ' written in this branch.
                ReDim items(upperBound)

                'Panel
                panel.AddPanel(230, 270, True)

                'Static
                items(1) = panel.BuildSummary(5, 956, panel.FormatList(StringTable.GetResourceString(918357), ""), 150)
                items(38) = panel.AddStaticText(StringTable.GetResourceString(247586))
                items(39) = panel.AddStaticText(StringTable.GetResourceString(277655))
                items(292) = panel.AddStaticText(StringTable.GetResourceString(841678))
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddStaticText(StringTable.GetResourceString(301357))

                ' N_GE3 instead of the N_GE2 used by 247, with its own unit resource 322057, but
                ' the same 309 and 2071 as branch 247's slot 118.
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(322057), 309, 2071)
                items(294) = panel.AddStaticText(StringTable.GetResourceString(824698))

                items(306) = panel.AddNote(StringTable.GetResourceString(917969))
                ' Slots 6, 8 and 4 use GT0, LT0_LL and Unbounded with 361/2252, 611/2253 and
                ' 360/2251. Branch 245/617 repeats the same three types and the same 361, 611 and
                ' 360 with 2291, 2292 and 2290.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 361, 2252)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.LT0_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(315581), 611, 2253)
                items(307) = panel.AddNote(StringTable.GetResourceString(918653))
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(918684), StringTable.GetResourceString(2675), 360, 2251)

                ' Slot 100 is a label added between the 307 note and the 308 note; this branch is
                ' the only one that fills slot 100.
                items(100) = panel.AddLabel(StringTable.GetResourceString(918751))

                items(308) = panel.AddNote(StringTable.GetResourceString(819895))

                ' The StdDev tool button in slot 115 is always added just before the StdDevRange
                ' controls, in every branch that has them (246, 245/617, 364/581, 369/569).
                items(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                ' Slot 5 takes a ListBox2 with 300 as its last argument; the three StdDevRange
                ' fields that follow all share 958 and unit resource 21503, with final values
                ' 2843, 2844 and 2845.
                items(5) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(918878), StringTable.GetResourceString(918899), 300)
                items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 958, 2843)
                items(32) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(919087), StringTable.GetResourceString(21503), 958, 2844)
                items(16) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(919148), StringTable.GetResourceString(21503), 958, 2845)

                ' The grouped list box in slot 40 takes 0, 3366, 2442, a text resource and 155.
                ' The three StdDevRange fields after it use 308 with 2443 to 2445, and the
                ' correlation field continues with 2446.
                items(40) = panel.BuildGroupedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2442, StringTable.GetResourceString(919209), 155)
                items(41) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2443)
                items(42) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2444)
                items(43) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2445)

                ' Corr_GTNeg1_LT1 is the one non-StdDevRange type in this block; it shares 308
                ' with the fields above and uses unit resource 89543, the same unit as the COV
                ' field in branch 247.
                items(44) = panel.AddRangeField(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2446)

                'Panel
                panel.AddPanel(85, 60)

                'Static
                items(296) = panel.AddStaticText(StringTable.GetResourceString(845779))
                ' Same check box as in every other branch; the second panel above is opened at 85
                ' by 60, as in 247.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = panel.AddNumberedCheckBox(46)

                'CommandButon
                panel.EndUpdate()

                ' Same EndUpdate, AddCommandButton, BeginUpdate triple as in every branch; keep
                ' the order intact.
                items(46) = panel.AddCommandButton()
                panel.BeginUpdate()

                ' Like 247, this uses the three-argument ParseFieldValues with
                ' ProcedureType.OneGroupN; only branch 245/617 passes a PassFieldIndexes.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                'Button
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(305) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' Five list items here against four in 247. The Alpha-label item goes to slot 26,
                ' not 30, and slots 84 and 85 are new.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(26) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(919232), 5, 3361, 2331, 0, 0, 0)
                items(84) = panel.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                items(85) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                ' The layout from slot 301 through the frame repeats branch 247, except for the
                ' AddSmallButtons first argument and the option slots.
                items(301) = panel.AddStaticText(StringTable.GetResourceString(846160))

                'TextBox
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 1012 is this branch's first argument to AddSmallButtons; the other two arguments
                ' match every other branch.
                PanelBuilder.AddSmallButtons(1012, items, panel, 150)
                panel.AddPanel(170, 150)

                'Frame
                items(18) = panel.AddFrame()
                'Panel
                panel.SetSize(85, 60)

                'Static
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The five options mirror list items 26, 22, 84 and 85 in order but are stored in
                ' slots 30, 31, 33 and 86. Slot 30, a list item in 247, is an option here.
                items(30) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(31) = panel.AddListOption(StringTable.GetResourceString(919232), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                items(86) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddStaticText(StringTable.GetResourceString(846438))

                ' Every combo in this branch is added after a single SetSize(165, 140), and all
                ' fourteen of them are laid out as one run.
                panel.SaveCursor()

                'Panel
                panel.SetSize(165, 140)

                'Combo
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918181), StringTable.GetResourceString(846552))
                ' Combos 160, 158 and 156 reuse the Power, Alpha and 202540 resources as their
                ' second text, as in 247, but in a different call order.
                items(160) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(918220), StringTable.GetResourceString(202540))
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919264), StringTable.GetResourceString(919287))
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919322), StringTable.GetResourceString(919345))
                items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919380), StringTable.GetResourceString(909310))
                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919403), StringTable.GetResourceString(919428))
                ' Slots 162 and 163, and 170 to 174 below, are filled only in some branches. In
                ' the other branches they stay Nothing after the ReDim.
                items(162) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919475), StringTable.GetResourceString(919500))
                items(163) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(919549), StringTable.GetResourceString(919574))
                ' Combos 170, 171 and 172 take as their second text the labels of StdDevRange
                ' fields 41, 42 and 43 (902299, 902352, 902397).
                items(170) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
                items(171) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
                items(172) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
                items(174) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))

            ' This branch uses bound 345, giving 346 slots, because its controls go into slots 309
            ' to 345 that the 308-slot branches never allocate.
            Case 245, 617
                title = StringTable.GetResourceString(878039)
                upperBound = 345
                ' The highest slot written in this branch is 345 (a list option below). A bound
                ' below 345 would make the assignment at that slot throw IndexOutOfRangeException.
                ReDim items(upperBound)

                ' Only the first panel's leading size differs between the two IDs (200 for 245,
                ' 240 for 617). Both IDs are covered, so exactly one AddPanel call runs.
                Select Case programId
                    Case 245
                        'Panel
                        panel.AddPanel(200, 270, True)
                    Case 617
                        'Panel
                        panel.AddPanel(240, 270, True)
                End Select

                ' Seven parts are loaded, but only part7, part5 and part1 enter this join, in that
                ' order. For example, parts A to G give G, separator, E, separator, A.
                part1 = StringTable.GetResourceString(919623)
                part2 = StringTable.GetResourceString(919646)
                part3 = StringTable.GetResourceString(919697)
                part4 = StringTable.GetResourceString(919728)
                part5 = StringTable.GetResourceString(919759)
                part6 = StringTable.GetResourceString(919786)
                part7 = StringTable.GetResourceString(919819)
                ' Resource 39637 is placed between joined pieces here and in the two joins below,
                ' so each join has one fewer separator than pieces: three pieces, two separators
                ' here.
                joinedText = part7 & StringTable.GetResourceString(39637) & part5 & StringTable.GetResourceString(39637) & part1

                'Static
                items(1) = panel.BuildSummary(1, 3311, panel.FormatList(joinedText, ""), 120)

                items(38) = panel.AddStaticText(StringTable.GetResourceString(247586))
                items(39) = panel.AddStaticText(StringTable.GetResourceString(277655))
                items(292) = panel.AddStaticText(StringTable.GetResourceString(841678))
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddStaticText(StringTable.GetResourceString(301357))

                ' The part variables are overwritten here before the second join, so part5 to
                ' part7 still hold values from the first join but are not read again.
                part1 = StringTable.GetResourceString(919854)
                part2 = StringTable.GetResourceString(919903)
                part3 = StringTable.GetResourceString(919942)
                part4 = StringTable.GetResourceString(919983)
                ' Four pieces with three separators in part order 1 to 4. The list text for slot
                ' 313 is resource 841932 followed by this joined string.
                joinedText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' Slot 313 lies above 308, so it needs the 345 bound set for this branch. The
                ' trailing 325 is the same value passed to the second list box at slot 323.
                items(313) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & joinedText, 325)

                ' Slots 106, 317 and 117 are NGroup fields sharing 1794 and unit 2701. 118 is
                ' Ratio_Alloc with 1795, 329 is N_GE3 and 330 is Percent with 1877.
                items(106) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' A third join of five pieces with four separators, again in part order 1 to 5;
                ' part5 is reassigned here, replacing its first-join value.
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                part5 = StringTable.GetResourceString(920148)
                joinedText = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' This second list box at slot 323 uses the same 841932 prefix and 325 width-style
                ' argument as slot 313, with a different label and five joined pieces.
                items(323) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & joinedText, 325)

                ' This group mirrors slots 317, 117, 118 and 330 above with the same labels. Slots
                ' 320 and 321 keep the same final values (1064, 3284), while 322 uses 3285 instead
                ' of 3283 and 328 uses 3287 instead of 3289.
                items(320) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeField(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeField(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeField(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(294) = panel.AddStaticText(StringTable.GetResourceString(824698))
                items(306) = panel.AddNote(StringTable.GetResourceString(917969))
                ' Same GT0, LT0_LL and Unbounded types and the same 361, 611 and 360 as branch
                ' 246, with final values 2291, 2292 and 2290.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 361, 2291)
                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.LT0_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(315581), 611, 2292)
                items(307) = panel.AddNote(StringTable.GetResourceString(918653))

                ' The Unbounded field's label 920200 is also the second text of the list box in
                ' slot 326 just below.
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(920200), StringTable.GetResourceString(2675), 360, 2290)

                'Listbox
                panel.EndUpdate()
                ' This list box is the only control besides the command buttons added inside an
                ' EndUpdate/BeginUpdate bracket; keep the bracket around it when editing.
                items(326) = panel.BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920245), StringTable.GetResourceString(920200), 105)
                panel.BeginUpdate()

                ' A vertical spacer of 5 is stored in slot 180 and then a label in 181, both
                ' before the branch-specific StdDevRange block.
                items(180) = panel.BuildVertSpacer(5)
                items(181) = panel.AddLabel(StringTable.GetResourceString(920268))

                'LISTBOX SD
                Select Case programId
                    ' Both IDs fill slots 308 and 115. The StdDevRange fields differ: 245 has one
                    ' field using 1974 - 1614 = 360, and 617 has two fields (112 and 113) using
                    ' 3379 - 1606 = 1773.
                    Case 245
                        items(308) = panel.AddNote(StringTable.GetResourceString(819895))
                        items(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                        ' The computed argument here is 360, the same value the Unbounded field at
                        ' slot 4 passes above.
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1974 - 1614, 3274)
                    Case 617
                        items(308) = panel.AddNote(StringTable.GetResourceString(909433))
                        items(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                        ' 3379 - 1606 evaluates to 1773 for both of this ID's fields; they differ
                        ' only in label and in the final values 2286 and 2287.
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(920321), StringTable.GetResourceString(21503), 3379 - 1606, 2286)
                        items(113) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(920392), StringTable.GetResourceString(21503), 3379 - 1606, 2287)
                End Select

                'Panel
                panel.AddPanel(185, 60)

                'Static
                items(296) = panel.AddStaticText(StringTable.GetResourceString(845779))
                ' The second panel here is opened at 185 by 60 (85 in 247 and 246); the check box
                ' itself matches every branch.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                'Static
                items(28) = panel.AddNumberedCheckBox(46)

                'CommandButon
                panel.EndUpdate()

                ' The same EndUpdate, AddCommandButton, BeginUpdate triple as elsewhere.
                items(46) = panel.AddCommandButton()
                panel.BeginUpdate()

                ' A PassFieldIndexes is created per call, and only FifthCode is set, to 110,
                ' before it is passed to the four-argument ParseFieldValues overload with
                ' ProcedureType.TwoGroupN. This is the only branch that does so.
                Dim mnp As New PanelBuilder.PassFieldIndexes
                mnp.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, mnp, items, panel)

                'Button
                items(161) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                ' The Fourth check box goes to slot 341 in this branch instead of 305, since slots
                ' above 308 exist only here.
                items(341) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' One SaveCursor is followed by two RestoreCursor calls, so both later columns of
                ' list items start from this same saved point, each with its own SetPosition.
                panel.SaveCursor()
                'Panel
                panel.SetSize(60, 60)
                ' The first column holds three list items (Power label, Alpha label and 920463),
                ' sized by SetSize(60, 60).
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(343) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(920463), 5, 3361, 2331, 0, 0, 0)

                'Group box in panel
                panel.PushState(True)

                ' PushState(True) is called before the cursor is restored and is balanced by
                ' PopState(True) after the third column, so the two repositioned columns sit
                ' between the pair.
                panel.RestoreCursor()

                ' Second column at 190, 135, 60; the options section below uses the same
                ' SetPosition for its second column.
                panel.SetPosition(190, 135, 60)

                items(344) = panel.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)

                ' Both IDs fill slot 309, with different label resources. Because both IDs are
                ' covered, the slot is never left Nothing in this branch.
                Select Case programId
                    Case 245
                        items(309) = panel.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
                    Case 617
                        items(309) = panel.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                End Select
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)

                panel.RestoreCursor()

                ' Third column at 432, 120, 60; the matching options column below uses 420, 115,
                ' 60 instead.
                panel.SetPosition(432, 120, 60)

                items(331) = panel.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)

                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

                ' Closes the PushState(True) opened above before the static text and text box
                ' resume the usual skeleton.
                panel.PopState(True)

                ' From here the order matches the other branches: static 301, then the text box,
                ' then the buttons.
                items(301) = panel.AddStaticText(StringTable.GetResourceString(846160))

                'TextBox
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                'Small TextBox
                Select Case programId
                    Case 245
                        ' This branch calls AddPlainButtons with PassSectionKind.Code1 instead of
                        ' AddSmallButtons. For 245 the first argument is 1974, the same base
                        ' number used in 1974 - 1614 above.
                        PanelBuilder.AddPlainButtons(1974, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                    Case 617
                        ' For 617 the first argument is 3500 - 186 = 3314; the other arguments
                        ' match 245.
                        PanelBuilder.AddPlainButtons(3500 - 186, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                End Select

                'Frame
                panel.AddPanel(170, 150, True)
                ' Unlike the other branches, the frame panel here is opened with True.
                items(18) = panel.AddFrame()

                ' As with the list items, one SaveCursor serves two RestoreCursor calls, and a
                ' PushState/PopState pair wraps the two repositioned option columns.
                panel.SaveCursor()

                'Panel
                panel.SetSize(60, 60)

                'Static
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The first-column options mirror list items 343 and 22 but go to slots 310 and
                ' 311.
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(920463), 5, 3361, 2332, 0, 0, 0)

                ' Balanced by PopState(True) after the third options column.
                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(190, 135, 60)

                ' Slot 345 is the highest index written in this branch, which is why upperBound is
                ' 345.
                items(345) = panel.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
                ' As with list item 309, both IDs are covered, so slot 312 is always filled here.
                Select Case programId
                    Case 245
                        items(312) = panel.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
                    Case 617
                        items(312) = panel.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                End Select

                panel.RestoreCursor()

                ' The options' third column is at 420, 115, 60, against 432, 120, 60 for the list
                ' items. Option 339 reuses label 846370, which the list items show in their second
                ' column (slot 145).
                panel.SetPosition(420, 115, 60)

                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)

                items(340) = panel.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)

                ' Closes the PushState(True) for the options.
                panel.PopState(True)

                items(19) = panel.AddStaticText(StringTable.GetResourceString(846438))

                ' Pairs with the RestoreCursor before SetPosition(320, 65, 140): the first six
                ' combos follow SetSize(80, 140), and the rest come after returning to this point.
                panel.SaveCursor()

                'Panel
                panel.SetSize(80, 140)

                'Combo
                items(150) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920538), StringTable.GetResourceString(846552))
                ' The second texts of combos 157, 158 and 337 reuse the labels of the NGroup and
                ' Ratio_Alloc fields (842014, 842021, 842028).
                items(336) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                items(157) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(158) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))

                'Panel
                panel.RestoreCursor()
                ' Second combo column after RestoreCursor, starting from the point saved above.
                panel.SetPosition(320, 65, 140)

                'Combo
                items(155) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                ' As in the other branches, combos 155 and 159 (or 158/160 elsewhere) reuse the
                ' Alpha and Power labels as their second text.
                items(159) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))

                items(153) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920595), StringTable.GetResourceString(920620))
                items(154) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920627), StringTable.GetResourceString(920652))
                items(151) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))

                ' 245 fills slot 152 only; 617 fills 152 with other resources and also slot 156,
                ' which stays Nothing for 245.
                Select Case programId
                    Case 245
                        items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
                    Case 617
                        items(152) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                        items(156) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))
                End Select

            ' Branches 364 and 581 share bound 308. They differ only in the arguments of the
            ' grouped list boxes, the StdDevRange final values and the first combo.
            Case 364, 581
                title = StringTable.GetResourceString(878039)
                upperBound = 308
                ReDim items(upperBound)

                'Panel
                panel.AddPanel(230, 270, True)

                'Static
                items(1) = panel.BuildSummary(2, 2524, panel.FormatList(StringTable.GetResourceString(920710), ""), 130)
                items(38) = panel.AddStaticText(StringTable.GetResourceString(247586))
                items(39) = panel.AddStaticText(StringTable.GetResourceString(277655))
                items(292) = panel.AddStaticText(StringTable.GetResourceString(841678))
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddStaticText(StringTable.GetResourceString(301357))

                ' N_GE2 with 3635; branch 369/569 uses the same arguments for slot 118.
                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 3635)

                items(294) = panel.AddStaticText(StringTable.GetResourceString(824698))
                items(306) = panel.AddNote(StringTable.GetResourceString(917969))

                ' Slots 6 and 4 use Unbounded and slot 8 uses Unbounded_LL, with 361, 611 and 360
                ' as in 246, and final values 3631, 3632 and 3633.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 361, 3631)

                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(315581), 611, 3632)
                items(307) = panel.AddNote(StringTable.GetResourceString(100302))
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(920823), StringTable.GetResourceString(2675), 360, 3633)

                items(308) = panel.AddNote(StringTable.GetResourceString(819895))

                items(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
                ' 581 gets its own case and 364 falls to Case Else. The grouped list box argument
                ' is 2271 + 91 = 2362 for 581 and 2271 + 81 = 2352 for 364, and the StdDevRange
                ' final value is 2269 for 581 and 2268 for 364.
                Select Case programId
                    Case 581
                        'listbox 1
                        items(2) = panel.BuildGroupedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2271 + 91, StringTable.GetResourceString(920888), 300)
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 958, 2269)
                    Case Else
                        'listbox 1
                        items(2) = panel.BuildGroupedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2271 + 81, StringTable.GetResourceString(920888), 300)
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 958, 2268)
                End Select

                'Listbox 2
                items(40) = panel.BuildGroupedControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2353, StringTable.GetResourceString(919209), 155)
                ' Same split again: for 581 the five fields use 2358 to 2361 and 2364, and for 364
                ' they use 2354 to 2357 and 2363. The grouped list box above them uses 2353 for
                ' both IDs.
                Select Case programId
                    Case 581
                        items(41) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2358)
                        items(42) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2359)
                        items(43) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2360)
                        ' The correlation field stays fourth in the block for both IDs, between
                        ' the third StdDevRange field and slot 45.
                        items(44) = panel.AddRangeField(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2361)
                        items(45) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2364)
                    Case Else
                        items(41) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2354)
                        items(42) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2355)
                        items(43) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2356)
                        items(44) = panel.AddRangeField(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2357)
                        items(45) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2363)
                End Select

                'Panel
                panel.AddPanel(60, 60)

                'Static
                items(296) = panel.AddStaticText(StringTable.GetResourceString(845779))
                ' The second panel of this branch is opened at 60 by 60; the check box is
                ' unchanged.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                'Static
                items(28) = panel.AddNumberedCheckBox(46)

                'CommandButon
                panel.EndUpdate()

                ' The same EndUpdate, AddCommandButton, BeginUpdate triple as in every branch.
                items(46) = panel.AddCommandButton()
                panel.BeginUpdate()

                ' This uses the three-argument ParseFieldValues with ProcedureType.OneGroupN, like
                ' 247, 246 and 369/569.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                'Button
                items(161) = panel.AddFirstCheckBox()
                ' The Third check box goes to slot 98 here, because slot 90 is used by a list item
                ' just below.
                items(98) = panel.AddThirdCheckBox()
                items(305) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' Six list items go to slots 20, 22, 90, 91, 92 and 85. Their options below go to
                ' 21, 93, 94, 95, 96 and 86.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(920463), 5, 3361, 2331, 0, 0, 0)

                items(91) = panel.AddListItem(StringTable.GetResourceString(910419), 5, 3361, 2331, 0, 0, 0)
                items(92) = panel.AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
                items(85) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddStaticText(StringTable.GetResourceString(846160))

                'TextBox
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 2525 is this branch's AddSmallButtons argument, one above the 2524 used in slot
                ' 1's summary.
                PanelBuilder.AddSmallButtons(2525, items, panel, 150)
                panel.AddPanel(170, 150)

                'Frame
                items(18) = panel.AddFrame()

                'Panel
                panel.SetSize(60, 60)

                'Static
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                ' The options repeat the six list item labels in the same order.
                items(93) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(94) = panel.AddListOption(StringTable.GetResourceString(920463), 5, 3361, 2332, 0, 0, 0)

                items(95) = panel.AddListOption(StringTable.GetResourceString(910419), 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
                items(86) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddStaticText(StringTable.GetResourceString(846438))

                ' Both IDs apply SetSize(165, 140) and fill slot 150. For 364 the position
                ' argument is 2524 + 270 = 2794, and for 581 it is 2795 with a different second
                ' text. Since the outer Case admits only these two IDs, slot 150 is always set.
                Select Case programId
                    Case 364
                        panel.SetSize(165, 140)
                        items(150) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(920968), 2524 + 270, 1132)
                    Case 581
                        panel.SetSize(165, 140)
                        items(150) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(921005), 2795, 1132)
                End Select

                ' From here every combo uses BuildPositionedControl with an explicit number
                ' followed by 1132, instead of the SaveCursor and SetPosition columns used by 247,
                ' 246 and 245/617.
                items(156) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 485, 1132)
                items(158) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(160) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)

                ' Slots 155 and 154 use 2529 and 2528, close to the 2524 and 2525 values used by
                ' this branch's summary and buttons.
                items(155) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921042), StringTable.GetResourceString(921089), 2529, 1132)
                items(154) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921094), StringTable.GetResourceString(921141), 2528, 1132)

                items(152) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921146), StringTable.GetResourceString(921199), 913, 1132)
                items(153) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904103), StringTable.GetResourceString(921204), 3367, 1132)

                items(170) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902299), StringTable.GetResourceString(921207), 3368, 1132)
                ' 3563 + 285 evaluates to 3848, one below the 3849 passed for slot 172.
                items(171) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902352), StringTable.GetResourceString(317409), 3563 + 285, 1132)
                items(172) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(902397), StringTable.GetResourceString(921212), 3849, 1132)
                items(175) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904250), StringTable.GetResourceString(921217), 3369, 1132)
                ' Slot 175 is called before 173, so slot order and call order differ here too.
                items(173) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904320), StringTable.GetResourceString(921222), 3457, 1132)

            ' Branches 369 and 569 repeat the 364/581 first panel with different final values, one
            ' StdDevRange field and no grouped list boxes.
            Case 369, 569
                title = StringTable.GetResourceString(878039)
                upperBound = 308
                ReDim items(upperBound)

                'Panel
                panel.AddPanel(200, 270, True)

                'Static
                items(1) = panel.BuildSummary(2, 2532, panel.FormatList(StringTable.GetResourceString(920710), ""), 195)
                items(38) = panel.AddStaticText(StringTable.GetResourceString(247586))
                items(39) = panel.AddStaticText(StringTable.GetResourceString(277655))
                items(292) = panel.AddStaticText(StringTable.GetResourceString(841678))
                items(10) = panel.AddRangeField(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(9) = panel.AddRangeField(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
                items(293) = panel.AddStaticText(StringTable.GetResourceString(301357))

                items(118) = panel.AddRangeField(Pass2023.Enums._RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 3635)

                items(294) = panel.AddStaticText(StringTable.GetResourceString(824698))
                items(306) = panel.AddNote(StringTable.GetResourceString(917969))

                ' Same types and 361, 611, 360 as 364/581, with final values 3636, 3637 and 3638;
                ' slot 8 uses unit resource 328500.
                items(6) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(918535), StringTable.GetResourceString(21503), 361, 3636)

                items(8) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded_LL, StringTable.GetResourceString(918594), StringTable.GetResourceString(328500), 611, 3637)
                items(307) = panel.AddNote(StringTable.GetResourceString(100302))
                items(4) = panel.AddRangeField(Pass2023.Enums._RangeType.Unbounded, StringTable.GetResourceString(901804), StringTable.GetResourceString(2675), 360, 3638)

                items(308) = panel.AddNote(StringTable.GetResourceString(819895))

                items(115) = panel.BuildToolButton(Pass2023.Enums._ToolButton.StdDev)

                ' 569 passes 2266 and every other ID reaching this branch (only 369) passes 1025;
                ' the label and other arguments are the same.
                Select Case programId
                    Case 569
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 958, 2266)
                    Case Else
                        items(112) = panel.AddRangeField(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 958, 1025)
                End Select

                'Panel
                panel.AddPanel(185, 60)

                'Static
                items(296) = panel.AddStaticText(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                'Static
                items(28) = panel.AddNumberedCheckBox(46)

                'CommandButon
                panel.EndUpdate()

                ' The same EndUpdate, AddCommandButton, BeginUpdate triple as in every branch.
                items(46) = panel.AddCommandButton()
                panel.BeginUpdate()

                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)

                'Button
                items(161) = panel.AddFirstCheckBox()
                ' As in 364/581, the Third check box goes to slot 98 because slot 90 holds a list
                ' item.
                items(98) = panel.AddThirdCheckBox()
                items(305) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()

                ' SetWidth(60) is called before the list items here, where 245/617 uses
                ' SetSize(60, 60) after SaveCursor.
                panel.SetWidth(60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(920463), 5, 3361, 2331, 0, 0, 0)

                ' Five list items in slots 20, 22, 90, 91 and 92. The options below mirror them in
                ' slots 21, 93, 94, 95 and 96, with no slot 85/86 pair in this branch.
                items(91) = panel.AddListItem(StringTable.GetResourceString(921225), 5, 3361, 2331, 0, 0, 0)
                items(92) = panel.AddListItem(StringTable.GetResourceString(903577), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddStaticText(StringTable.GetResourceString(846160))

                'TextBox
                items(13) = panel.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' 2793 is this branch's AddSmallButtons argument.
                PanelBuilder.AddSmallButtons(2793, items, panel, 150)
                panel.AddPanel(170, 150)

                'Frame
                items(18) = panel.AddFrame()

                'Panel
                panel.SetSize(60, 60)

                'Static
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(93) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(94) = panel.AddListOption(StringTable.GetResourceString(920463), 5, 3361, 2332, 0, 0, 0)

                items(95) = panel.AddListOption(StringTable.GetResourceString(921225), 5, 3361, 2332, 0, 0, 0)
                items(96) = panel.AddListOption(StringTable.GetResourceString(903577), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddStaticText(StringTable.GetResourceString(846438))

                'Panel
                panel.SetSize(65, 140)

                'Combo
                Select Case programId
                    ' Both IDs are covered, so slot 150 is always filled. 369 uses 2524 + 270 =
                    ' 2794 and 569 uses 2795 with a different second text, the same split as
                    ' between 364 and 581.
                    Case 369
                        items(150) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(920968), 2524 + 270, 1132)
                    Case 569
                        items(150) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(921005), 2795, 1132)
                End Select

                ' The remaining combos all pass 1132 as the final argument, like branch 364/581.
                ' Slots 152 and 153 use 2530 and 2531, following the 2528 and 2529 of slots 154
                ' and 155.
                items(160) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(158) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)

                items(156) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 485, 1132)
                items(154) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920620), StringTable.GetResourceString(921141), 2528, 1132)
                items(155) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(920652), StringTable.GetResourceString(921089), 2529, 1132)
                ' The first texts of slots 152 and 153 reuse the labels of list items 91 and 92
                ' (921225, 903577).
                items(152) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(921232), 2530, 1132)
                items(153) = panel.BuildPositionedControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(903577), StringTable.GetResourceString(921204), 2531, 1132)
        End Select

    End Sub
End Module
