Imports Pass2023.Enums

''' <summary>
''' The module holds LoadScreenTable and no fields. Nothing carries from one call to the next except
''' what the caller keeps in the four ByRef arguments and in the panel it passes in. Every Case
''' follows the same outline: set title, size items, add panels and controls, then store what each
''' panel call returns in a fixed slot of items.
''' </summary>
Module ScreenTables
    ''' <summary>
    ''' Fills title, lastIndex and items for the screen chosen by screenId, and adds that screen's
    ''' controls to panel in the order the statements run. Each Case has its own fixed slot layout
    ''' in items. A slot number identifies an item only within one screen: slot 35 is a combo box on
    ''' screen 710, a note on 711 and a heading on 713. screenId is read but never assigned.
    ''' </summary>
    Public Sub LoadScreenTable(ByRef screenId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' There is no Case Else. A screenId outside 710 to 719 leaves title, lastIndex and items
        ' as the caller passed them. It does not resize items and adds nothing to panel.
        Select Case screenId
            ' Screen 710 differs from the other nine in several ways. It has its own title
            ' resource and the largest table at 351 slots. It makes four AddPanel calls where the
            ' others make three. Its slot-1 caption is joined from three parts. Its twelve combo
            ' boxes are added in a single run with BuildControl.
            Case 710
                ' Every visible string on this screen comes from StringTable.GetResourceString by
                ' number. This title resource is fetched once and not passed to any control, so
                ' changing the number affects only what the caller receives in title.
                title = StringTable.GetResourceString(889648)
                ' lastIndex has to equal the highest slot written below, which here is items(350),
                ' the fourth check box. ReDim items(350) makes 351 slots, 0 through 350. A new
                ' item in slot 351 would throw IndexOutOfRangeException unless this number is
                ' raised with it.
                lastIndex = 350
                ' ReDim without Preserve hands the caller a new array, so whatever items held
                ' before is dropped. Every slot starts as Nothing. Any slot this screen never
                ' writes stays Nothing rather than an empty string. Slot 0 is never written on any
                ' screen.
                ReDim items(lastIndex)

                ' Screens 711 and 712 call AddPanel with four arguments including -2. All other
                ' screens use this three-argument form for the first panel.
                panel.AddPanel(255, 270, True)
                ' The three parts are kept in locals rather than joined inline so the same
                ' variables can be reused for the four-part and five-part captions later in this
                ' Case. part1 to part3 each take a new value twice more before the Case ends.
                Dim part1 As String = StringTable.GetResourceString(954997)
                Dim part2 As String = StringTable.GetResourceString(955016)
                Dim part3 As String = StringTable.GetResourceString(955070)
                ' The caption is built from three parts with the 39637 resource placed between
                ' each pair. Three parts give two separators: part1, separator, part2, separator,
                ' part3. A fourth part needs one more separator in front of it.
                Dim caption As String = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
                ' Slot 1 holds the summary on every screen and is the first slot filled after the
                ' table is sized.
                items(1) = panel.BuildSummary(1, 3703, panel.FormatList(caption, ""), 120)

                '--- Outcome
                items(88) = panel.AddLabel(StringTable.GetResourceString(1154208), 550, -3, 0, 1)
                ' Slots 88 and 89 share the width 550 and the trailing 0 and 1. Only the resource
                ' and the third argument differ: -3 for the first label, 17 for the second.
                ' Screens 711 to 714 keep this pair in the same slots with the same numbers, and
                ' screens 715 to 719 move it to slots 100 and 101.
                items(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                ' Slot 218 is written only on this screen. Every table has at least 313 slots, so
                ' on any other screen items(218) exists and reads as Nothing.
                items(218) = panel.AddHeading(StringTable.GetResourceString(942722))
                ' This table list and the ones in slots 143 and 31 below all use ListBox2. They
                ' differ in the third argument (1, 2 and 0), in their two numeric IDs, and in
                ' width (180, 230 and 180). Slot 143 passes an empty string where the other two
                ' pass a resource.
                items(30) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(942757), 1, 2310, 3169, StringTable.GetResourceString(954026), 180)
                ' Slot 304 holds a note on this screen only. Screens 711 and 712 put their first
                ' two notes in slots 305 and 306 instead.
                items(304) = panel.AddNote(StringTable.GetResourceString(954069))
                ' This is the nine-argument form of AddComboField and appears only here; screens
                ' 713 to 719 call a five-argument form. The empty string is the sixth argument.
                ' The call ends with 110, 0, 280, the same three trailing values as slot 175
                ' below.
                items(170) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(954126), StringTable.GetResourceString(2740), 2325, 3170, "", 110, 0, 280)
                ' Slot 174 is a ListBox2 built through BuildControl rather than AddTableList, and
                ' it ends 170, 0, 280. Its neighbour in slot 175 is a ComboBox2 ending 110, 0,
                ' 280. Apart from their resources, the two calls differ only in control type and
                ' in their first trailing number.
                items(174) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(954211), StringTable.GetResourceString(939618), 170, 0, 280)
                items(175) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(954234), StringTable.GetResourceString(868629), 110, 0, 280)
                items(294) = panel.AddHeading(StringTable.GetResourceString(177716))
                items(143) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(841463), 2, 927, 4562, "", 230)
                ' Heading resources 247586 and 841678 appear on every screen from 710 to 719. They
                ' sit in slots 38 and 292 here, on 711 and 712, and on 715 to 719, but in slots 31
                ' and 32 on 713 and 714.
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' The power and alpha fields use the same resources and IDs on screens 710 to 714:
                ' 1286 and 2747 for power, 311 and 1029 for alpha.
                items(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                ' Here slot 9 holds power and slot 8 holds alpha. Screens 713 and 714 use slots 2
                ' and 3, and screens 715 to 719 use slots 5 and 6. A slot number alone therefore
                ' does not say which field it holds.
                items(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                ' Heading 301357 goes to slot 293 on 710 to 712 and to slot 33 on 713 and 714.
                ' Screens 715 to 719 put a different heading, 1047298, in slot 293.
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' part1 to part3 are reassigned here. The caption built from them above has
                ' already been passed on to BuildSummary for slot 1.
                part1 = StringTable.GetResourceString(939312)
                part2 = StringTable.GetResourceString(939357)
                part3 = StringTable.GetResourceString(933635)
                ' part4 is declared at first use because only the four-part and five-part captions
                ' need it. Its scope is this Case block, the same as for the other parts.
                Dim part4 As String = StringTable.GetResourceString(939388)
                ' Four parts, three separators between them.
                caption = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
                ' The 841932 resource is joined directly to the front of the caption with no
                ' separator, unlike the parts inside the caption.
                items(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & caption, 325)
                ' Slots 6, 317 and 117 are three NGroup fields with the same ID 1794 and the same
                ' 2731 resource; only the label and the last argument change (3282, 1064, 3284).
                ' Screens 713 and 714 repeat them with slot 106 in place of slot 6.
                items(6) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2731), 1794, 3282)
                items(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2731), 1794, 1064)
                items(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2731), 1794, 3284)
                ' Slot 4 is the only Ratio_Alloc field in this group and the only one whose first
                ' ID is 1795. Screens 713 and 714 move it to slot 118.
                items(4) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                ' On screens 710 and 714 the N_GE3 field passes 1154736 as its second resource,
                ' while screen 713 passes 277044. Its IDs 1794 and 3288 are the same on all three
                ' screens.
                items(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(1154736), 1794, 3288)
                items(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                part1 = StringTable.GetResourceString(920022)
                part2 = StringTable.GetResourceString(920061)
                part3 = StringTable.GetResourceString(920090)
                part4 = StringTable.GetResourceString(920119)
                ' With five parts and a separator between each pair, the caption's length is the
                ' sum of the five parts plus four separator lengths. For example, five parts of 10
                ' characters and a 3-character separator give 50 + 12 = 62 characters, before the
                ' 841932 prefix is joined to the front.
                Dim part5 As String = StringTable.GetResourceString(920148)
                ' Five parts, four separators.
                caption = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
                ' This uses the same 841932 prefix as slot 313.
                items(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & caption, 325)
                ' Slots 320 and 321 are built with exactly the same arguments as slots 317 and 117
                ' above. Slots 322 and 328 differ from slots 4 and 330 only in their last
                ' argument: 3285 and 3287 against 3283 and 3289.
                items(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2731), 1794, 1064)
                ' The group after slot 323 has four fields, while the group after slot 313 has
                ' six. It has no counterpart for the NGroup field in slot 6 or the N_GE3 field in
                ' slot 329.
                items(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2731), 1794, 3284)
                items(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Heading 1152939 in slot 296 belongs only to screen 710. Screens 711 and 712 put
                ' 824698 in the same slot.
                items(296) = panel.AddHeading(StringTable.GetResourceString(1152939))
                ' On screens 711 and 712, slot 31 keeps the same type, first resource, third
                ' argument 0, IDs 3702 and 4568, and width 180. Only the resource just before the
                ' width changes: 1154240 here, 1154963 there.
                items(31) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3702, 4568, StringTable.GetResourceString(1154240), 180)
                ' The five fields from here to slot 2 end 4569 to 4573, each number used once:
                ' 4569 for slot 3, 4572 for slot 5, 4573 for slot 162, 4571 for slot 123 and 4570
                ' for slot 2. Screen 711 uses 4563 to 4567 for the same five slots.
                items(3) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154745), StringTable.GetResourceString(892473), 1563, 4569)
                items(5) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154348), StringTable.GetResourceString(871115), 1563, 4572)
                ' The two LT1 fields, slots 162 and 123, are told apart by their first IDs, 444
                ' and 252. Both IDs stay the same on screens 711 and 712.
                items(162) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154830), StringTable.GetResourceString(1006393), 444, 4573)
                items(123) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(984606), 252, 4571)
                items(2) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1153208), StringTable.GetResourceString(89543), 336, 4570)
                ' Only screen 710 adds a panel at this point, holding the heading in slot 34 and
                ' the combo box in slot 35, before the check-box panel. The other screens go
                ' straight from their last range field to the check-box panel.
                panel.AddPanel(260, 120)
                items(34) = panel.AddHeading(StringTable.GetResourceString(845362))
                ' Slot 35 uses the shortest BuildControl form: a type and two resources, with no
                ' numbers. The same form is used below for all twelve combo boxes.
                items(35) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1153283), StringTable.GetResourceString(845448))
                ' This panel holds the heading in slot 297, the check box in slot 11 and the
                ' numbered check box. Its size is 110, 60 here and on 711 and 712, 90, 60 on 713
                ' and 714, and 125, 60 on 715 to 719.
                panel.AddPanel(110, 60)
                ' Heading 845779 appears on every screen: slot 297 on 710 to 712, slot 35 on 713
                ' and 714, and slot 296 on 715 to 719.
                items(297) = panel.AddHeading(StringTable.GetResourceString(845779))
                ' The check box in slot 11 takes exactly the same arguments, 847154, 1 and 1032,
                ' on all ten screens.
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument has to match the slot that receives the final button two lines
                ' down, 112 on this screen. Moving the final button to another slot means changing
                ' both numbers together.
                items(28) = panel.AddNumberedCheckBox(112)
                ' Only the final button is added between this EndUpdate and the BeginUpdate right
                ' after it. Anything inserted between the two calls is added in the state
                ' EndUpdate leaves the panel in, not the state the rest of the screen is built in.
                panel.EndUpdate()
                ' The returned final button lands in slot 112 on screens 710 to 712 and 715 to
                ' 719, but in slot 46 on 713 and 714. Any code reading the final button out of
                ' items has to know which screen built the table.
                items(112) = panel.AddFinalButton()
                ' Each EndUpdate in this method is followed by a BeginUpdate in the same Case,
                ' with one or two calls between them. Everything after this BeginUpdate, including
                ' the ParseFieldValues call and the rest of the screen, is built after the pair
                ' has closed.
                panel.BeginUpdate()
                ' This runs once the slots up to the final button in slot 112 are filled. The
                ' check boxes, list items, list options and combo boxes assigned below are still
                ' Nothing in items when this call is made. Moving the call changes which slots it
                ' is handed filled.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)
                ' Every screen makes the five check-box calls in this same order: first, third,
                ' fourth, second, fifth. Only the receiving slots change from screen to screen.
                items(179) = panel.AddFirstCheckBox()
                ' The third check box goes to slot 90 and the second to slot 47 on every screen.
                ' Only the first, fourth and fifth check boxes change slots between screens.
                items(90) = panel.AddThirdCheckBox()
                ' On screens 710 and 713 to 719, the fourth check box goes to the slot equal to
                ' lastIndex, so its slot sets the table size there. On 711 and 712 it goes to slot
                ' 310, and the list option in slot 312 sets the size instead.
                items(350) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                ' Slot 301 takes the fifth check box here and on 711 and 712. On 715 to 719, slot
                ' 301 holds the heading 846160 and the fifth check box goes to slot 300.
                items(301) = panel.AddFifthCheckBox()
                ' The list-option run further down repeats most of these labels with 2332 in place
                ' of 2331. Slot 342 has no counterpart there. Slots 344 and 331 pass 3 and 2 here,
                ' while their options pass 5.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Every list item in the method passes 3361 and 2331 followed by three zeros, and
                ' every list option passes 3361 and 2332 with three zeros. Only the resource and
                ' the second argument vary, and that second argument is 5 everywhere except slots
                ' 344 and 331 on this screen.
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1154556), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                items(344) = panel.AddListItem(StringTable.GetResourceString(842028), 3, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(877439), 2, 3361, 2331, 0, 0, 0)
                items(342) = panel.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
                ' Heading 846160 is followed by the TextBox2 in slot 13 on every screen. The
                ' heading sits in slot 302 on 710 to 712, slot 39 on 713 and 714, and slot 301 on
                ' 715 to 719.
                items(302) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' Slot 13 is a TextBox2 on every screen, and its call ends 510, 0, 80 whichever
                ' builder makes it. Resource 846192 appears in the call on all ten screens, with
                ' 846181 before it on the screens that use BuildControl.
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' Only CaptionId29 and CaptionId30 are set. Every other member of the writer keeps
                ' its default value when it is passed to AddPlainButtons.
                Dim writer As PanelBuilder.PassSectionWriter
                ' Screens 713 and 714 set these two members to 68 and 69 instead of 56 and 57, and
                ' they also set CaptionId15, 16, 27 and 28.
                writer.CaptionId29 = 56
                writer.CaptionId30 = 57
                ' items is passed after the list items are filled. The separator, list options and
                ' combo boxes below are still Nothing at this point.
                PanelBuilder.AddPlainButtons(3708, writer, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' Here the list options get a 110, 60 panel, with no SetSize after the separator.
                ' Screens 711 and 712 open a 170, 150 panel and then set 110, 60. Screens 713 and
                ' 714 open 170, 150 with True and then set 130, 60.
                panel.AddPanel(110, 60)
                ' On all ten screens, slot 18 holds the separator and slot 19 the heading 846438,
                ' so these two slots mean the same thing everywhere.
                items(18) = panel.AddSeparator()
                ' List option slot 21 and list item slot 20 carry resource 841709 on every screen.
                ' The other options match their list items only by sharing a resource, not by a
                ' fixed slot offset: here item 308 pairs with option 310, and item 344 pairs with
                ' option 339.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1154556), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(842028), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(877439), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' No RestoreCursor follows on this screen, so all twelve combo boxes are added in
                ' a single run. Screens 713 to 719 split theirs into two runs.
                panel.SaveCursor()
                ' The combo-box size is 80, 140 here, 110, 140 on 711 and 712, and 70, 140 on 713
                ' to 719.
                panel.SetSize(80, 140)
                ' Screens 710 to 712 build their combo boxes with BuildControl. Screens 713 to 719
                ' use AddComboField with 1132 as the last argument on every one.
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                ' In this combo box and the one before it, slots 155 and 157, the second resources
                ' are 841731 and 841709. These are the same resources carried by the list items in
                ' slots 308 and 20.
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                ' Slot 336 pairs label 846575 with 14668. On 713 and 714 the slot-336 call instead
                ' starts with 14668 and adds ID 1853.
                items(336) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
                ' Slots 153 and 154 take 842014 and 842021 as their second resources. Those are
                ' the labels of the NGroup fields in slots 317 and 117.
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
                items(337) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
                items(338) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
                ' Slots 150, 151 and 156 carry the same resource pairs on screens 710 to 712.
                ' Screen 710 puts the 1154678 pair in slot 152 and the 868862 pair in slot 158,
                ' while 711 and 712 swap those two slots.
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154606), StringTable.GetResourceString(1154633))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154642), StringTable.GetResourceString(1154669))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154678), StringTable.GetResourceString(870435))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154707), StringTable.GetResourceString(870473))
                ' Slot 158 is the last combo box and the last statement of this Case. Control then
                ' passes to End Select, as it does at the end of every Case.
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
            ' Screens 711 and 712 share one layout with no AddPlainButtons call, no
            ' ParseFieldValues call and no joined captions. The summary's list text comes from a
            ' single resource.
            Case 711
                ' Screens 711 to 719 all use the 878039 title resource. Only screen 710 has its
                ' own.
                title = StringTable.GetResourceString(878039)
                ' The highest slot written on this screen is 312, the last list option, so items
                ' gets 313 slots, 0 through 312. Slots above 312 that screen 710 uses, such as 313
                ' or 350, do not exist here.
                lastIndex = 312
                ReDim items(lastIndex)
                ' Case 712 repeats this screen line for line, with two exceptions: this width (255
                ' here, 269 there) and the arguments of the five fields in slots 162, 123, 3, 5
                ' and 2. Any other change made here has to be made there too if the two screens
                ' are to stay alike.
                panel.AddPanel(255, 270, -2, True)
                ' FormatList receives a single resource here instead of a joined caption, and the
                ' last argument is 180 rather than 120. Screens 711 and 712 both use summary ID
                ' 3709.
                items(1) = panel.BuildSummary(1, 3709, panel.FormatList(StringTable.GetResourceString(906526), ""), 180)

                '--- Outcome
                items(88) = panel.AddLabel(StringTable.GetResourceString(1154208), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' The notes in slots 305, 306, 35, 270, 308 and 309 split the range fields into
                ' groups. On screen 710, slot 35 is a combo box and slot 308 a list item, but here
                ' both hold notes.
                items(305) = panel.AddNote(StringTable.GetResourceString(1154909))
                ' Slots 117 and 4 are IntegerRange2To500 fields with consecutive IDs: 513 with
                ' 1994, and 514 with 1995. On screen 710 the same two slots hold an NGroup field
                ' and a Ratio_Alloc field.
                items(117) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                items(4) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                items(306) = panel.AddNote(StringTable.GetResourceString(1154936))
                ' BuildIndexedItem takes a range type, three resources and a trailing 0. Screens
                ' 715 to 719 build the same KeyedIntegerRange2To500 type in slot 7 through
                ' AddKeyedRangeField, reusing 904833 and 276833 and adding IDs 309 and 3854.
                items(163) = panel.BuildIndexedItem(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                ' Slot 128, the Int_2to500_M1 field, is filled only on screens 711 and 712.
                items(128) = panel.BuildIndexedItem(_RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                items(35) = panel.AddNote(StringTable.GetResourceString(1048078))
                ' Slot 34 is a CoverageRange field with IDs 514 and 2847; its first ID, 514, is
                ' the same as slot 4's above. On screen 710, slot 34 is a heading.
                items(34) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                ' Resource 824698 also appears on screen 719, as the heading in slot 294.
                items(296) = panel.AddHeading(StringTable.GetResourceString(824698))
                items(31) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3702, 4568, StringTable.GetResourceString(1154963), 180)
                ' This is the only AddNote call in the method with a second argument, 570. Every
                ' other note passes only its resource.
                items(270) = panel.AddNote(StringTable.GetResourceString(733946), 570)
                items(162) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154424), StringTable.GetResourceString(879719), 444, 4564)
                items(123) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(911985), 252, 4567)
                items(308) = panel.AddNote(StringTable.GetResourceString(1155006))
                items(3) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154271), StringTable.GetResourceString(1155041), 1563, 4565)
                items(5) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154348), StringTable.GetResourceString(974092), 1563, 4563)
                items(2) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1153208), StringTable.GetResourceString(841744), 336, 4566)
                items(309) = panel.AddNote(StringTable.GetResourceString(905941))
                ' Slot 6 ends the range fields with a Corr_GTNeg1_LT1 field with IDs 510 and 4810.
                ' Screens 715 to 719 put the same type in slot 14, with 3401 and 4813.
                items(6) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(906053), 510, 4810)
                panel.AddPanel(110, 60)
                items(297) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                ' Screens 711 and 712 make no ParseFieldValues call, so the check boxes follow the
                ' final button directly.
                items(179) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                ' Here the fourth check box takes slot 310, which holds a list option on screen
                ' 710. The table ends at 312, so slots 311 and 312 go to the list item and list
                ' option that share resource 1085700.
                items(310) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(301) = panel.AddFifthCheckBox()
                ' The list items here use slots 20, 100, 22, 46, 311, 101 and 102. Their options
                ' use 21, 105, 106, 107, 312, 108 and 109, and each option repeats the resource of
                ' the list item in the same position.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1154556), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                items(311) = panel.AddListItem(StringTable.GetResourceString(1085700), 5, 3361, 2331, 0, 0, 0)
                items(101) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(102) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                items(302) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' No writer is built on this screen. items is passed with the separator, list
                ' options and combo boxes still Nothing.
                PanelBuilder.AddSmallButtons(3710, items, panel, 150)
                ' Unlike screen 710, this screen opens a 170, 150 panel for the separator and only
                ' then sets 110, 60 for the options. The separator is therefore added before the
                ' size change.
                panel.AddPanel(170, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(106) = panel.AddListOption(StringTable.GetResourceString(1154556), 5, 3361, 2332, 0, 0, 0)
                items(107) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1085700), 5, 3361, 2332, 0, 0, 0)
                items(108) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(109) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' As on screen 710, no RestoreCursor follows this SaveCursor, so all eleven combo
                ' boxes form one run.
                panel.SaveCursor()
                panel.SetSize(110, 140)
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                ' On screens 711 and 712, slots 153 and 154 take the resource pairs 906154/906175
                ' and 906206/906227, not the 842014 and 842021 pairs used on screen 710.
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154606), StringTable.GetResourceString(1154633))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154642), StringTable.GetResourceString(1154669))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154678), StringTable.GetResourceString(870435))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154707), StringTable.GetResourceString(870473))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                ' Slots 178 and 159 are the last two combo boxes on 711 and 712. Their second
                ' resources, 883124 and 900651, repeat those of the list items in slots 101 and
                ' 102.
                items(178) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1082871), StringTable.GetResourceString(883124))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1155050), StringTable.GetResourceString(900651))
            Case 712
                title = StringTable.GetResourceString(878039)
                ' The table size matches screen 711: the top slot written is 312, giving 313
                ' slots.
                lastIndex = 312
                ReDim items(lastIndex)
                ' Only this width and the fields in slots 162, 123, 3, 5 and 2 differ from screen
                ' 711. The rest of this Case has to stay in step with it.
                panel.AddPanel(269, 270, -2, True)
                items(1) = panel.BuildSummary(1, 3709, panel.FormatList(StringTable.GetResourceString(906526), ""), 180)

                '--- Outcome
                items(88) = panel.AddLabel(StringTable.GetResourceString(1154208), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' Power and alpha sit in slots 9 and 8 with exactly the arguments screen 711 uses.
                items(9) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(293) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(305) = panel.AddNote(StringTable.GetResourceString(1154909))
                items(117) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(2681), 513, 1994)
                items(4) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904741), StringTable.GetResourceString(2701), 514, 1995)
                items(306) = panel.AddNote(StringTable.GetResourceString(1154936))
                items(163) = panel.BuildIndexedItem(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904810), StringTable.GetResourceString(904833), StringTable.GetResourceString(276833), 0)
                items(128) = panel.BuildIndexedItem(_RangeType.Int_2to500_M1, StringTable.GetResourceString(904884), StringTable.GetResourceString(904907), StringTable.GetResourceString(178762), 0)
                items(35) = panel.AddNote(StringTable.GetResourceString(1048078))
                items(34) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1048161), StringTable.GetResourceString(905528), 514, 2847)
                items(296) = panel.AddHeading(StringTable.GetResourceString(824698))
                items(31) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3702, 4568, StringTable.GetResourceString(1154963), 180)
                items(270) = panel.AddNote(StringTable.GetResourceString(733946), 570)
                ' These five fields take exactly the same arguments as slots 162, 123, 3, 5 and 2
                ' on screen 710.
                items(162) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154830), StringTable.GetResourceString(1006393), 444, 4573)
                items(123) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(984606), 252, 4571)
                items(308) = panel.AddNote(StringTable.GetResourceString(1155006))
                items(3) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154745), StringTable.GetResourceString(892473), 1563, 4569)
                items(5) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1154348), StringTable.GetResourceString(871115), 1563, 4572)
                items(2) = panel.AddRangeField(_RangeType.Prop01, StringTable.GetResourceString(1153208), StringTable.GetResourceString(89543), 336, 4570)
                items(309) = panel.AddNote(StringTable.GetResourceString(905941))
                items(6) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(906053), 510, 4810)
                ' From this panel onward, screen 712 matches 711 call for call, including the
                ' final button in slot 112 and the 3710 ID passed to AddSmallButtons.
                panel.AddPanel(110, 60)
                items(297) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(179) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(310) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(301) = panel.AddFifthCheckBox()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(100) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1154556), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                items(311) = panel.AddListItem(StringTable.GetResourceString(1085700), 5, 3361, 2331, 0, 0, 0)
                items(101) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(102) = panel.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
                items(302) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(3710, items, panel, 150)
                panel.AddPanel(170, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(105) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(106) = panel.AddListOption(StringTable.GetResourceString(1154556), 5, 3361, 2332, 0, 0, 0)
                items(107) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1085700), 5, 3361, 2332, 0, 0, 0)
                items(108) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(109) = panel.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' As on 711, no RestoreCursor follows this SaveCursor, so the eleven combo boxes
                ' stay in one run at size 110, 140.
                panel.SaveCursor()
                panel.SetSize(110, 140)
                items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882133), StringTable.GetResourceString(841731))
                items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(906154), StringTable.GetResourceString(906175))
                items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(906206), StringTable.GetResourceString(906227))
                items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154606), StringTable.GetResourceString(1154633))
                items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154642), StringTable.GetResourceString(1154669))
                items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154678), StringTable.GetResourceString(870435))
                items(156) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1154707), StringTable.GetResourceString(870473))
                items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(868862), StringTable.GetResourceString(127788))
                items(178) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1082871), StringTable.GetResourceString(883124))
                items(159) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1155050), StringTable.GetResourceString(900651))
            ' Screens 713 and 714 share one slot layout with each other but not with 710. Power
            ' and alpha move to slots 2 and 3, the final button moves to slot 46, and the combo
            ' boxes are built with AddComboField in two runs.
            Case 713
                title = StringTable.GetResourceString(878039)
                ' The top slot written is 344, the fourth check box, so items gets 345 slots.
                lastIndex = 344
                ReDim items(lastIndex)

                ' Case 714 repeats this screen except for four things: this width (260 here, 280
                ' there), the unit resource on the NGroup fields (2740 here, 2731 there), the
                ' label resource of slot 329, and the arguments of the fields in slots 6, 74, 8, 9
                ' and 5.
                panel.AddPanel(260, 270, True)
                ' A variable declared with Dim inside a Case block is scoped to that block. That
                ' is why first, second and caption here do not clash with the same names declared
                ' again on screen 714.
                Dim first As String = StringTable.GetResourceString(1155077)
                Dim second As String = StringTable.GetResourceString(1155096)
                ' Two parts, so a single 39637 separator between them.
                Dim caption As String = first & StringTable.GetResourceString(39637) & second
                ' Summary ID 3712 and width 120 are the same on screen 714. The two-part caption
                ' is the only joined text either screen passes to BuildSummary.
                items(1) = panel.BuildSummary(1, 3712, panel.FormatList(caption, ""), 120)

                '--- Outcome
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                ' These labels use 871886 and 1155127 in place of the 1154208 and 867364 pair used
                ' on screens 710 to 712. The numeric arguments stay 550, -3, 0, 1 and 550, 17, 0,
                ' 1.
                items(89) = panel.AddLabel(StringTable.GetResourceString(1155127), 550, 17, 0, 1)
                items(34) = panel.AddHeading(StringTable.GetResourceString(177716))
                ' Slot 48 is a table list with 4 as its third argument, IDs 1467 and 629, and an
                ' empty resource. On screens 715 to 719, slot 48 holds a list option instead.
                items(48) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 4, 1467, 629, "", 180)
                items(31) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(32) = panel.AddHeading(StringTable.GetResourceString(841678))
                ' The power field's second resource is 918124 here, on 714, and on 715 to 719,
                ' where screens 710 to 712 use 841722.
                items(2) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(3) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddHeading(StringTable.GetResourceString(301357))
                ' Slots 4 and 14 are GT0 fields with the same ID 1454 and the same 21503 resource,
                ' ending 4580 and 4581.
                items(4) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155150), StringTable.GetResourceString(21503), 1454, 4580)
                items(14) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155223), StringTable.GetResourceString(21503), 1454, 4581)
                first = StringTable.GetResourceString(919854)
                second = StringTable.GetResourceString(919903)
                Dim third As String = StringTable.GetResourceString(919942)
                Dim fourth As String = StringTable.GetResourceString(919983)
                ' Four parts, three separators.
                caption = first & StringTable.GetResourceString(39637) & second & StringTable.GetResourceString(39637) & third & StringTable.GetResourceString(39637) & fourth
                items(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & caption, 325)
                ' Slot 106 takes the NGroup field that screen 710 puts in slot 6. On this screen,
                ' slot 6 is an LT1 field further down.
                items(106) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2740), 1794, 3282)
                items(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2740), 1794, 1064)
                items(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2740), 1794, 3284)
                ' Slot 118 takes the Ratio_Alloc field that screen 710 puts in slot 4, because
                ' slot 4 here is a GT0 field.
                items(118) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(277044), 1794, 3288)
                items(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                first = StringTable.GetResourceString(920022)
                second = StringTable.GetResourceString(920061)
                third = StringTable.GetResourceString(920090)
                fourth = StringTable.GetResourceString(920119)
                Dim fifth As String = StringTable.GetResourceString(920148)
                ' Five parts, four separators. These are the same five resources as the five-part
                ' caption on screen 710.
                caption = first & StringTable.GetResourceString(39637) & second & StringTable.GetResourceString(39637) & third & StringTable.GetResourceString(39637) & fourth & StringTable.GetResourceString(39637) & fifth
                items(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & caption, 325)
                items(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2740), 1794, 1064)
                items(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2740), 1794, 3284)
                items(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                ' Heading 1155296 in slot 50 appears only on 713 and 714. Screen 719 uses the same
                ' resource for its note in slot 290.
                items(50) = panel.AddHeading(StringTable.GetResourceString(1155296))
                ' meansTable is fetched into a local only to be passed as the sixth argument of
                ' the table list in slot 26.
                Dim meansTable As String = StringTable.GetResourceString(1155369)
                ' Slot 26 takes third argument 0, IDs 3711 and 4574, and width 180, the same on
                ' 713 and 714.
                items(26) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3711, 4574, meansTable, 180)
                ' The five fields from slot 6 to slot 5 end 4575 to 4579 here. Screen 714 keeps
                ' their slots, types and first IDs but ends them 4582 to 4586.
                items(6) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154424), StringTable.GetResourceString(89536), 1455, 4575)
                items(74) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(892473), 1455, 4576)
                ' Slots 8 and 9 hold power and alpha on screen 710, but here they are Ratio_GT0
                ' fields with ID 1441. The GT0 field in slot 5 uses 1441 as well.
                items(8) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(1155394), StringTable.GetResourceString(1155479), 1441, 4577)
                items(9) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(1155490), StringTable.GetResourceString(1155565), 1441, 4578)
                items(5) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155576), StringTable.GetResourceString(974092), 1441, 4579)
                panel.AddPanel(90, 60)
                items(35) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument is 46 here because the final button goes to slot 46 on this screen,
                ' not 112. The two numbers must change together.
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                ' Slot 46, which holds a list item on screens 710 to 712, holds the final button
                ' on this screen.
                items(46) = panel.AddFinalButton()
                panel.BeginUpdate()
                ' Only FifthCode is set, and every other member keeps its default. Screen 710
                ' calls ParseFieldValues without this argument.
                Dim fields As PanelBuilder.PassFieldIndexes
                fields.FifthCode = 110
                ' This is called after the final button in slot 46 is filled. The check boxes,
                ' list items, list options and combo boxes below are still Nothing when items is
                ' handed over.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, items, panel)
                ' The first check box goes to slot 10 and the fifth to slot 38. Slot 38 is a
                ' heading on 710 to 712 and 715 to 719, and slot 10 is a list item on 715 to 719.
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(344) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddFifthCheckBox()
                ' This SetSize before the list items has no counterpart on screens 710 to 712,
                ' which add their list items straight after the check boxes.
                panel.SetSize(130, 60)
                ' The list items go to slots 20, 308, 145, 331, 44, 22 and 43. The options below
                ' go to 21, 310, 339, 340, 343, 311 and 312, repeating the same resources in the
                ' same order.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)
                items(44) = panel.AddListItem(StringTable.GetResourceString(941527), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1132558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                ' The BuildTextControl call after this heading passes 846192 first, then an empty
                ' string, then 1034 ahead of the 510, 0, 80 tail.
                items(39) = panel.AddHeading(StringTable.GetResourceString(846160))
                ' Screens 713 and 714 build slot 13 with BuildTextControl. The other screens use
                ' BuildControl.
                items(13) = panel.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                ' Six caption members are set: 15, 16, and 27 to 30. Every other member stays at
                ' its default.
                Dim writer As PanelBuilder.PassSectionWriter
                writer.CaptionId15 = 59
                writer.CaptionId16 = 65
                writer.CaptionId27 = 66
                writer.CaptionId28 = 67
                writer.CaptionId29 = 68
                writer.CaptionId30 = 69
                ' AddPlainButtons receives 3713 here and on screen 714. Screen 710 passes 3708,
                ' with the same 150 and Code1 arguments.
                PanelBuilder.AddPlainButtons(3713, writer, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' This panel call passes True as a third argument, which 711 and 712 do not pass
                ' for their 170, 150 panel.
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddSeparator()
                panel.SetSize(130, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
                items(343) = panel.AddListOption(StringTable.GetResourceString(941527), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1132558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' This SaveCursor pairs with the RestoreCursor after the first run of seven combo
                ' boxes.
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' The first run holds seven combo fields with IDs 397, 395, 1853, 1457, 1458, 1856
                ' and 1857, in that order.
                items(58) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(336) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' This pairs with the SaveCursor before the first run. The seven combo boxes after
                ' SetPosition form the second run.
                panel.RestoreCursor()
                ' SetPosition(320, 50, 140) follows RestoreCursor with the same three values on
                ' every screen from 713 to 719. Its last value equals the 140 passed to the
                ' SetSize before the first run.
                panel.SetPosition(320, 50, 140)
                ' The second run's IDs are 1452, 1453, 3716, 3715, 3714, 3705 and 3704.
                items(54) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941620), StringTable.GetResourceString(941627), 1452, 1132)
                items(55) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941632), StringTable.GetResourceString(941639), 1453, 1132)
                items(51) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 3716, 1132)
                items(49) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1155645), StringTable.GetResourceString(1155656), 3715, 1132)
                items(57) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1155665), StringTable.GetResourceString(1155676), 3714, 1132)
                items(53) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154669), StringTable.GetResourceString(246572), 3705, 1132)
                items(52) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154633), StringTable.GetResourceString(247347), 3704, 1132)
            Case 714
                title = StringTable.GetResourceString(878039)
                ' The table size matches screen 713: slot 344 is the top slot written.
                lastIndex = 344
                ReDim items(lastIndex)

                ' The width is 280 here against 260 on screen 713. The other differences are
                ' listed on that Case.
                panel.AddPanel(280, 270, True)
                ' The two caption parts, the separator and the summary arguments match screen 713
                ' resource for resource.
                Dim first As String = StringTable.GetResourceString(1155077)
                Dim second As String = StringTable.GetResourceString(1155096)
                ' Two parts, one separator, matching screen 713.
                Dim caption As String = first & StringTable.GetResourceString(39637) & second
                items(1) = panel.BuildSummary(1, 3712, panel.FormatList(caption, ""), 120)

                '--- Outcome
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(1155127), 550, 17, 0, 1)
                items(34) = panel.AddHeading(StringTable.GetResourceString(177716))
                items(48) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(940899), 4, 1467, 629, "", 180)
                items(31) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(32) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(3) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddHeading(StringTable.GetResourceString(301357))
                items(4) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155150), StringTable.GetResourceString(21503), 1454, 4580)
                items(14) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155223), StringTable.GetResourceString(21503), 1454, 4581)
                first = StringTable.GetResourceString(919854)
                second = StringTable.GetResourceString(919903)
                Dim third As String = StringTable.GetResourceString(919942)
                Dim fourth As String = StringTable.GetResourceString(919983)
                caption = first & StringTable.GetResourceString(39637) & second & StringTable.GetResourceString(39637) & third & StringTable.GetResourceString(39637) & fourth
                items(313) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & caption, 325)
                items(106) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2731), 1794, 3282)
                items(317) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2731), 1794, 1064)
                items(117) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2731), 1794, 3284)
                items(118) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeField(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(1154736), 1794, 3288)
                items(330) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
                first = StringTable.GetResourceString(920022)
                second = StringTable.GetResourceString(920061)
                third = StringTable.GetResourceString(920090)
                fourth = StringTable.GetResourceString(920119)
                Dim fifth As String = StringTable.GetResourceString(920148)
                caption = first & StringTable.GetResourceString(39637) & second & StringTable.GetResourceString(39637) & third & StringTable.GetResourceString(39637) & fourth & StringTable.GetResourceString(39637) & fifth
                items(323) = panel.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & caption, 325)
                items(320) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2731), 1794, 1064)
                items(321) = panel.AddRangeField(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2731), 1794, 3284)
                items(322) = panel.AddRangeField(_RangeType.Ratio_Alloc, StringTable.GetResourceString(1098295), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeField(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
                items(50) = panel.AddHeading(StringTable.GetResourceString(1155296))
                Dim meansTable As String = StringTable.GetResourceString(1155369)
                items(26) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 0, 3711, 4574, meansTable, 180)
                ' Slots 6 and 74 keep the LT1 type and ID 1455 from screen 713, but both resources
                ' change and the calls end 4582 and 4583.
                items(6) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154830), StringTable.GetResourceString(328500), 1455, 4582)
                items(74) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(89536), 1455, 4583)
                ' Slot 8 changes both of its resources from screen 713. Slot 9 keeps 1155490 but
                ' takes 1155479, the second resource slot 8 has on 713.
                items(8) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(1155685), StringTable.GetResourceString(1048265), 1441, 4584)
                items(9) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(1155490), StringTable.GetResourceString(1155479), 1441, 4585)
                items(5) = panel.AddRangeField(_RangeType.GT0, StringTable.GetResourceString(1155576), StringTable.GetResourceString(974092), 1441, 4586)
                panel.AddPanel(90, 60)
                items(35) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(46)
                panel.EndUpdate()
                items(46) = panel.AddFinalButton()
                panel.BeginUpdate()
                Dim fields As PanelBuilder.PassFieldIndexes
                ' FifthCode is set to 110 here as well, so screens 713 and 714 pass
                ' ParseFieldValues the same field indexes.
                fields.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fields, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(344) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddFifthCheckBox()
                panel.SetSize(130, 60)
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)
                items(44) = panel.AddListItem(StringTable.GetResourceString(941527), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1132558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                items(39) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildTextControl(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, 0, 80)
                Dim writer As PanelBuilder.PassSectionWriter
                writer.CaptionId15 = 59
                writer.CaptionId16 = 65
                writer.CaptionId27 = 66
                writer.CaptionId28 = 67
                writer.CaptionId29 = 68
                writer.CaptionId30 = 69
                PanelBuilder.AddPlainButtons(3713, writer, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The separator panel passes True, as on screen 713.
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddSeparator()
                panel.SetSize(130, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
                items(343) = panel.AddListOption(StringTable.GetResourceString(941527), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(1132558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                ' The combo-box runs, their IDs and their slots match screen 713 exactly.
                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(247586), 395, 1132)
                items(336) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)
                ' This pairs with the SaveCursor before the first run of seven, as on screen 713.
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                items(54) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941620), StringTable.GetResourceString(941627), 1452, 1132)
                items(55) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941632), StringTable.GetResourceString(941639), 1453, 1132)
                items(51) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 3716, 1132)
                items(49) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1155645), StringTable.GetResourceString(1155656), 3715, 1132)
                items(57) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1155665), StringTable.GetResourceString(1155676), 3714, 1132)
                items(53) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154669), StringTable.GetResourceString(246572), 3705, 1132)
                items(52) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154633), StringTable.GetResourceString(247347), 3704, 1132)
            ' From this Case to the end, the labels sit in slots 100 and 101, the first and fifth
            ' check boxes in 299 and 300, and the text-box heading in 301.
            Case 715
                title = StringTable.GetResourceString(878039)
                ' The top slot written is 325, the fourth check box, giving 326 slots. Screens 715
                ' to 719 all share this size.
                lastIndex = 325
                ReDim items(lastIndex)

                ' Screens 715 to 718 share this slot layout. They differ in resource strings,
                ' table IDs, range types and the last arguments of individual fields, and screen
                ' 718 adds slots 45 and 36.
                panel.AddPanel(265, 270, True)
                ' Screens 715 to 719 share summary ID 3717, width 250, and a summary text
                ' formatted from the single resource 1155778.
                items(1) = panel.BuildSummary(1, 3717, panel.FormatList(StringTable.GetResourceString(1155778), ""), 250)

                '--- Outcome
                items(100) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                ' Heading 177716 also appears on screen 710 in slot 294 and on 713 and 714 in slot
                ' 34.
                items(295) = panel.AddHeading(StringTable.GetResourceString(177716))
                Dim listName As String = StringTable.GetResourceString(1155815)
                ' This AddTableList call has six arguments and no trailing width, unlike the other
                ' table lists. Screens 715 to 718 all use this shorter form for slot 2.
                items(2) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1155834), 1, 3718, 4587, listName)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                ' Heading 277655 in slot 39 sits between the two headings that screens 710 to 712
                ' place side by side, and it appears only on 715 to 719.
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(5) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                ' Screens 715 to 719 pass 4588 as the last argument of the alpha field, where
                ' screens 710 to 714 pass 1029.
                items(6) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 4588)
                items(293) = panel.AddHeading(StringTable.GetResourceString(1047298))
                items(73) = panel.AddNote(StringTable.GetResourceString(312429))
                ' Slot 114 keeps the IntegerRange2To500 type and IDs 309 and 4589 on 715 to 719.
                ' Only its second resource changes: 1155869 here, 1156478 on 716 and 717, 1156656
                ' on 718, and 315979 on 719.
                items(114) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(1155869), 309, 4589)
                ' AddKeyedRangeField takes two resources, two IDs, a third resource and a trailing
                ' 0. Its first ID, 309, is the same as slot 114's above.
                items(7) = panel.AddKeyedRangeField(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = panel.AddNote(StringTable.GetResourceString(1123610))
                ' Slots 8 and 16 are identical on all five screens from 715 to 719. Slot 8 is
                ' CountAtLeast1Range with 938 and 3860, and slot 16 is CoverageRange with 938 and
                ' 3862.
                items(8) = panel.AddRangeField(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1155888), StringTable.GetResourceString(879719), 938, 3862)
                items(294) = panel.AddHeading(StringTable.GetResourceString(1155969))
                items(290) = panel.AddNote(StringTable.GetResourceString(1132386))
                ' countTypes goes through FormatList before reaching AddTableList. This is the
                ' same two-step used to build the slot-1 summary text.
                Dim countTypes As String = panel.FormatList(StringTable.GetResourceString(1156058), "")
                ' The table list in slot 9 passes 0, 3719 and 4590 on screens 715 and 716, but 1,
                ' 3725 and 4820 on 717 and 718.
                items(9) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1156097), 0, 3719, 4590, countTypes, 220)
                ' The fields from slot 3 through slot 4 all start with ID 938, as do slots 8 and
                ' 16 above. Slot 14 is the exception and starts with 3401.
                items(3) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156150), StringTable.GetResourceString(957853), 938, 4591)
                items(59) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156227), StringTable.GetResourceString(89536), 938, 4592)
                items(29) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(869175), StringTable.GetResourceString(841744), 938, 4811)
                ' The two title labels in slots 288 and 289 are added between EndUpdate and
                ' BeginUpdate. This is the same bracket used for the final button further down.
                panel.EndUpdate()
                items(288) = panel.AddTitleLabel(StringTable.GetResourceString(1156286), 576)
                items(289) = panel.AddTitleLabel(StringTable.GetResourceString(1156309), 576)
                panel.BeginUpdate()
                ' Slot 58 follows the title labels and ends 4812 here. Screens 716, 717 and 718
                ' end it with 4818, 4824 and 4828.
                items(58) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(869251), StringTable.GetResourceString(2675), 938, 4812)
                ' Slot 4 ends 4593 here and on 716, 4825 on 717 and 718, and 4834 on 719.
                items(4) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156332), StringTable.GetResourceString(89536), 938, 4593)
                items(291) = panel.AddNote(StringTable.GetResourceString(905941))
                ' Slot 14 keeps Corr_GTNeg1_LT1, 3401 and 4813 on all five screens from 715 to
                ' 719. Only its second resource changes between them.
                items(14) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(974092), 3401, 4813)
                panel.AddPanel(125, 60)
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 matches the final-button slot two lines down.
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(325) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(110, 60)
                ' On screens 715 to 719, a SaveCursor comes before the list items as well as
                ' before the combo boxes. Only one RestoreCursor follows, after the first six
                ' combo boxes.
                panel.SaveCursor()
                ' The eight list items take slots 20, 30, 10, 31, 41, 43, 46 and 35. The item in
                ' slot 10, resource 14668, is the only one without a list option below that
                ' repeats its resource.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1156407), 5, 3361, 2331, 0, 0, 0)
                items(35) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons is handed items with the separator, list options and combo boxes
                ' still Nothing.
                PanelBuilder.AddSmallButtons(3722, items, panel, 150)
                ' The separator panel is 110, 150 on screens 715 to 719, narrower than the 170,
                ' 150 used on 711 to 714.
                panel.AddPanel(110, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                ' Slot 33 holds the option for list item 46 and slot 44 the option for item 35, so
                ' options and their items are not a fixed number of slots apart.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(1156407), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' The first run's IDs are 3414, 3421, 3422, 3419, 3420 and 3423. Screens 716, 717
                ' and 719 repeat them exactly, and 718 changes only the first, to 3730.
                items(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3414, 1132)
                items(155) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                ' This pairs with the SaveCursor just before the first six combo boxes. The seven
                ' after SetPosition form the second run.
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                ' The second run's IDs are 3424, 3720, 3721 and 3426, then a pair that varies,
                ' then 3406. The varying pair is 920 and 921 here and on 716, 3726 and 3727 on 717
                ' and 718, and 3704 and 3705 on 719.
                items(160) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156438), StringTable.GetResourceString(1156449), 3720, 1132)
                items(162) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156458), StringTable.GetResourceString(1156469), 3721, 1132)
                items(158) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                items(151) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 920, 1132)
                items(161) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 921, 1132)
                items(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3406, 1132)
            Case 716
                title = StringTable.GetResourceString(878039)
                ' The table size matches screen 715: slot 325 is the top slot written.
                lastIndex = 325
                ReDim items(lastIndex)

                ' The layout and slot numbers match screen 715. The differences lie in the table
                ' IDs of slot 2, resource strings, and the last arguments of some fields.
                panel.AddPanel(265, 270, True)
                items(1) = panel.BuildSummary(1, 3717, panel.FormatList(StringTable.GetResourceString(1155778), ""), 250)

                '--- Outcome
                items(100) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = panel.AddHeading(StringTable.GetResourceString(177716))
                Dim listName As String = StringTable.GetResourceString(1155815)
                ' Slot 2's IDs are 3723 and 4814 here, against 3718 and 4587 on 715. Screen 717
                ' uses 3724 and 4819, and screen 718 uses 3729 and 4826.
                items(2) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1155834), 1, 3723, 4814, listName)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(5) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(6) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 4588)
                items(293) = panel.AddHeading(StringTable.GetResourceString(1047298))
                items(73) = panel.AddNote(StringTable.GetResourceString(312429))
                items(114) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(1156478), 309, 4589)
                items(7) = panel.AddKeyedRangeField(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = panel.AddNote(StringTable.GetResourceString(1123610))
                items(8) = panel.AddRangeField(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1155888), StringTable.GetResourceString(879719), 938, 3862)
                items(294) = panel.AddHeading(StringTable.GetResourceString(1155969))
                items(290) = panel.AddNote(StringTable.GetResourceString(1132386))
                Dim countTypes As String = panel.FormatList(StringTable.GetResourceString(1156058), "")
                items(9) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1156097), 0, 3719, 4590, countTypes, 220)
                ' Slots 3, 59 and 29 end 4815, 4816 and 4817 here, where screen 715 uses 4591,
                ' 4592 and 4811.
                items(3) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156501), StringTable.GetResourceString(937544), 938, 4815)
                items(59) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156227), StringTable.GetResourceString(89536), 938, 4816)
                items(29) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(906739), StringTable.GetResourceString(869240), 938, 4817)
                ' The title labels are added between EndUpdate and BeginUpdate, as on screen 715.
                panel.EndUpdate()
                ' The two title labels come in the opposite order to screen 715: slot 288 gets
                ' 1156309 here and 1156286 there.
                items(288) = panel.AddTitleLabel(StringTable.GetResourceString(1156309), 576)
                items(289) = panel.AddTitleLabel(StringTable.GetResourceString(1156286), 576)
                panel.BeginUpdate()
                items(58) = panel.AddRangeField(_RangeType.Unbounded, StringTable.GetResourceString(869251), StringTable.GetResourceString(1006393), 938, 4818)
                items(4) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156332), StringTable.GetResourceString(1156570), 938, 4593)
                items(291) = panel.AddNote(StringTable.GetResourceString(905941))
                items(14) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 3401, 4813)
                panel.AddPanel(125, 60)
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(325) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(110, 60)
                panel.SaveCursor()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1156407), 5, 3361, 2331, 0, 0, 0)
                items(35) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons receives 3722, the same ID screen 715 passes.
                PanelBuilder.AddSmallButtons(3722, items, panel, 150)
                panel.AddPanel(110, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(1156407), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3414, 1132)
                items(155) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                items(160) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156438), StringTable.GetResourceString(1156449), 3720, 1132)
                items(162) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156458), StringTable.GetResourceString(1156469), 3721, 1132)
                items(158) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                items(151) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(870376), StringTable.GetResourceString(1117308), 920, 1132)
                items(161) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(868787), StringTable.GetResourceString(1083066), 921, 1132)
                items(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3406, 1132)
            Case 717
                title = StringTable.GetResourceString(878039)
                ' Slot 325 is again the top slot written, giving 326 slots.
                lastIndex = 325
                ReDim items(lastIndex)

                panel.AddPanel(265, 270, True)
                items(1) = panel.BuildSummary(1, 3717, panel.FormatList(StringTable.GetResourceString(1155778), ""), 250)

                '--- Outcome
                items(100) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = panel.AddHeading(StringTable.GetResourceString(177716))
                Dim listName As String = StringTable.GetResourceString(1155815)
                items(2) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1155834), 1, 3724, 4819, listName)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(5) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(6) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 4588)
                items(293) = panel.AddHeading(StringTable.GetResourceString(1047298))
                items(73) = panel.AddNote(StringTable.GetResourceString(312429))
                items(114) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(1156478), 309, 4589)
                items(7) = panel.AddKeyedRangeField(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = panel.AddNote(StringTable.GetResourceString(1123610))
                items(8) = panel.AddRangeField(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1155888), StringTable.GetResourceString(879719), 938, 3862)
                items(294) = panel.AddHeading(StringTable.GetResourceString(1155969))
                items(290) = panel.AddNote(StringTable.GetResourceString(1132386))
                Dim countTypes As String = panel.FormatList(StringTable.GetResourceString(1156058), "")
                items(9) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1156097), 1, 3725, 4820, countTypes, 220)
                items(3) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156501), StringTable.GetResourceString(937544), 938, 4821)
                items(59) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156227), StringTable.GetResourceString(89536), 938, 4822)
                ' On screens 717 and 718, slot 29 uses Ratio_NE1 and slot 58 uses Ratio_GT0.
                ' Screens 715 and 716 use Unbounded for both.
                items(29) = panel.AddRangeField(_RangeType.Ratio_NE1, StringTable.GetResourceString(906886), StringTable.GetResourceString(911985), 938, 4823)
                panel.EndUpdate()
                ' Slots 288 and 289 take the same two resources as on screen 718, in the opposite
                ' order.
                items(288) = panel.AddTitleLabel(StringTable.GetResourceString(1156579), 576)
                items(289) = panel.AddTitleLabel(StringTable.GetResourceString(1156602), 576)
                panel.BeginUpdate()
                items(58) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89543), 938, 4824)
                items(4) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156332), StringTable.GetResourceString(1156570), 938, 4825)
                items(291) = panel.AddNote(StringTable.GetResourceString(905941))
                items(14) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(841744), 3401, 4813)
                panel.AddPanel(125, 60)
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(325) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(110, 60)
                panel.SaveCursor()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                ' List item slot 46 carries a different resource on several screens: 1156407 on
                ' 715 and 716, 1156625 here, 1156697 on 718 and 1154587 on 719. On each of these
                ' screens one list option repeats that resource.
                items(46) = panel.AddListItem(StringTable.GetResourceString(1156625), 5, 3361, 2331, 0, 0, 0)
                items(35) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons receives 3728 here and on 718, 3722 on 715 and 716, and 3732 on
                ' 719.
                PanelBuilder.AddSmallButtons(3728, items, panel, 150)
                panel.AddPanel(110, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                items(33) = panel.AddListOption(StringTable.GetResourceString(1156625), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3414, 1132)
                items(155) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                items(160) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156438), StringTable.GetResourceString(1156449), 3720, 1132)
                items(162) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156458), StringTable.GetResourceString(1156469), 3721, 1132)
                items(158) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                ' On screens 717 and 718, slots 151 and 161 use IDs 3726 and 3727, with the
                ' resource pairs 870509/1073082 and 868819/922085.
                items(151) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3726, 1132)
                items(161) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3727, 1132)
                items(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3406, 1132)
            Case 718
                title = StringTable.GetResourceString(878039)
                ' Slot 325 is again the top slot written, even though this screen also fills slots
                ' 45 and 36.
                lastIndex = 325
                ReDim items(lastIndex)

                panel.AddPanel(265, 270, True)
                items(1) = panel.BuildSummary(1, 3717, panel.FormatList(StringTable.GetResourceString(1155778), ""), 250)

                '--- Outcome
                items(100) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                items(295) = panel.AddHeading(StringTable.GetResourceString(177716))
                Dim listName As String = StringTable.GetResourceString(1155815)
                items(2) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1155834), 1, 3729, 4826, listName)
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(5) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(6) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 4588)
                items(293) = panel.AddHeading(StringTable.GetResourceString(1047298))
                items(73) = panel.AddNote(StringTable.GetResourceString(312429))
                items(114) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(1156656), 309, 4589)
                items(7) = panel.AddKeyedRangeField(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = panel.AddNote(StringTable.GetResourceString(1123610))
                items(8) = panel.AddRangeField(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1155888), StringTable.GetResourceString(879719), 938, 3862)
                items(294) = panel.AddHeading(StringTable.GetResourceString(1155969))
                items(290) = panel.AddNote(StringTable.GetResourceString(1132386))
                Dim countTypes As String = panel.FormatList(StringTable.GetResourceString(1156058), "")
                ' Slot 9 passes exactly the same arguments as on screen 717.
                items(9) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1156097), 1, 3725, 4820, countTypes, 220)
                ' Slots 3 and 59 end 4591 and 4592, the values screen 715 uses, but their second
                ' resources differ from 715's.
                items(3) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156150), StringTable.GetResourceString(1156679), 938, 4591)
                items(59) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156227), StringTable.GetResourceString(1156688), 938, 4592)
                items(29) = panel.AddRangeField(_RangeType.Ratio_NE1, StringTable.GetResourceString(869616), StringTable.GetResourceString(871232), 938, 4827)
                panel.EndUpdate()
                items(288) = panel.AddTitleLabel(StringTable.GetResourceString(1156602), 576)
                items(289) = panel.AddTitleLabel(StringTable.GetResourceString(1156579), 576)
                panel.BeginUpdate()
                items(58) = panel.AddRangeField(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(911985), 938, 4828)
                items(4) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156332), StringTable.GetResourceString(879719), 938, 4825)
                items(291) = panel.AddNote(StringTable.GetResourceString(905941))
                items(14) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(974092), 3401, 4813)
                panel.AddPanel(125, 60)
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(325) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                ' The size here and for the list options is 60, 60, where screens 715 to 717 and
                ' 719 use 110, 60.
                panel.SetSize(60, 60)
                panel.SaveCursor()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                ' Slot 45 is filled only on screen 718. Its matching list option goes to slot 36,
                ' which screen 719 also uses.
                items(45) = panel.AddListItem(StringTable.GetResourceString(953734), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1156697), 5, 3361, 2331, 0, 0, 0)
                items(35) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                PanelBuilder.AddSmallButtons(3728, items, panel, 150)
                panel.AddPanel(110, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(60, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                ' This option repeats resource 953734 from list item slot 45. The option in slot
                ' 36 repeats resource 1156697 from list item slot 46.
                items(33) = panel.AddListOption(StringTable.GetResourceString(953734), 5, 3361, 2332, 0, 0, 0)
                items(36) = panel.AddListOption(StringTable.GetResourceString(1156697), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' Slot 153 differs from the other four screens in this group: it takes second
                ' resource 1156712 and ID 3730 in place of 892725 and 3414.
                items(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1156712), 3730, 1132)
                items(155) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                items(160) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156438), StringTable.GetResourceString(1156449), 3720, 1132)
                items(162) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156458), StringTable.GetResourceString(1156469), 3721, 1132)
                items(158) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                items(151) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 3726, 1132)
                items(161) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(868819), StringTable.GetResourceString(922085), 3727, 1132)
                items(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3406, 1132)
            Case 719
                title = StringTable.GetResourceString(878039)
                ' Slot 325 is the top slot written, giving 326 slots, although several slots used
                ' on 715 to 718 stay empty here.
                lastIndex = 325
                ReDim items(lastIndex)

                panel.AddPanel(265, 270, True)
                items(1) = panel.BuildSummary(1, 3717, panel.FormatList(StringTable.GetResourceString(1155778), ""), 250)

                '--- Outcome
                items(100) = panel.AddLabel(StringTable.GetResourceString(867337), 550, -3, 0, 1)
                items(101) = panel.AddLabel(StringTable.GetResourceString(867364), 550, 17, 0, 1)
                ' Unlike screens 715 to 718, this screen puts no heading in slot 295 and no table
                ' list in slot 2, so both slots stay Nothing. Slots 288 and 289 are not filled
                ' either, because no title labels are added.
                items(38) = panel.AddHeading(StringTable.GetResourceString(247586))
                items(39) = panel.AddHeading(StringTable.GetResourceString(277655))
                items(292) = panel.AddHeading(StringTable.GetResourceString(841678))
                items(5) = panel.AddRangeField(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(918124), 1286, 2747)
                items(6) = panel.AddRangeField(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 4588)
                items(293) = panel.AddHeading(StringTable.GetResourceString(1047298))
                items(73) = panel.AddNote(StringTable.GetResourceString(312429))
                items(114) = panel.AddRangeField(_RangeType.IntegerRange2To500, StringTable.GetResourceString(904690), StringTable.GetResourceString(315979), 309, 4589)
                items(7) = panel.AddKeyedRangeField(_RangeType.KeyedIntegerRange2To500, StringTable.GetResourceString(904833), StringTable.GetResourceString(317154), 309, 3854, StringTable.GetResourceString(276833), 0)
                items(74) = panel.AddNote(StringTable.GetResourceString(1123610))
                items(8) = panel.AddRangeField(_RangeType.CountAtLeast1Range, StringTable.GetResourceString(1123637), StringTable.GetResourceString(2686), 938, 3860)
                items(16) = panel.AddRangeField(_RangeType.CoverageRange, StringTable.GetResourceString(1155888), StringTable.GetResourceString(879719), 938, 3862)
                ' Heading 824698 in slot 294 is the resource that screens 711 and 712 put in slot
                ' 296. Screens 715 to 718 use 1155969 in slot 294.
                items(294) = panel.AddHeading(StringTable.GetResourceString(824698))
                ' This note uses 1155296, the resource that screens 713 and 714 give their heading
                ' in slot 50.
                items(290) = panel.AddNote(StringTable.GetResourceString(1155296))
                Dim countTypes As String = panel.FormatList(StringTable.GetResourceString(1156727), "")
                ' The table list sits in slot 9, as on screens 715 to 718, but passes 230 as its
                ' width argument instead of 220.
                items(9) = panel.AddTableList(_ButtonType.ListBox2, StringTable.GetResourceString(1153020), 1, 3731, 4829, countTypes, 230)
                ' Slots 3, 59, 29, 58 and 4 end 4830 to 4834 in that order. None of these five
                ' values appears on any other screen.
                items(3) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156501), StringTable.GetResourceString(1156750), 938, 4830)
                items(59) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156227), StringTable.GetResourceString(1156761), 938, 4831)
                ' On this screen, slots 29 and 58 are LT1 fields added one after the other, with
                ' no EndUpdate bracket between them.
                items(29) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154424), StringTable.GetResourceString(905528), 938, 4832)
                ' Both LT1 fields here start with ID 938. Screen 711 builds LT1 fields with the
                ' same labels, 1154424 and 1154495, but with IDs 444 and 252.
                items(58) = panel.AddRangeField(_RangeType.LT1, StringTable.GetResourceString(1154495), StringTable.GetResourceString(911985), 938, 4833)
                items(4) = panel.AddRangeField(_RangeType.StdDevRange, StringTable.GetResourceString(1156332), StringTable.GetResourceString(1154415), 938, 4834)
                items(291) = panel.AddNote(StringTable.GetResourceString(905941))
                items(14) = panel.AddRangeField(_RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(1047848), StringTable.GetResourceString(1048265), 3401, 4813)
                panel.AddPanel(125, 60)
                items(296) = panel.AddHeading(StringTable.GetResourceString(845779))
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = panel.AddNumberedCheckBox(112)
                ' This is the only EndUpdate and BeginUpdate pair on this screen, and it surrounds
                ' the final button.
                panel.EndUpdate()
                items(112) = panel.AddFinalButton()
                panel.BeginUpdate()
                items(299) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(325) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(300) = panel.AddFifthCheckBox()
                panel.SetSize(110, 60)
                panel.SaveCursor()
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(30) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(10) = panel.AddListItem(StringTable.GetResourceString(14668), 5, 3361, 2331, 0, 0, 0)
                items(31) = panel.AddListItem(StringTable.GetResourceString(1081843), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(1123994), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1154587), 5, 3361, 2331, 0, 0, 0)
                ' Slot 42 holds a list item here. Its matching option goes to slot 36, as on
                ' screen 718.
                items(42) = panel.AddListItem(StringTable.GetResourceString(1156772), 5, 3361, 2331, 0, 0, 0)
                ' The last list item, 883124 in slot 35, and its option in slot 44 are the same on
                ' every screen from 715 to 719.
                items(35) = panel.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
                items(301) = panel.AddHeading(StringTable.GetResourceString(846160))
                items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
                ' AddSmallButtons receives 3732 on this screen. The list options and combo boxes
                ' are still Nothing at this point.
                PanelBuilder.AddSmallButtons(3732, items, panel, 150)
                panel.AddPanel(110, 150)
                items(18) = panel.AddSeparator()
                panel.SetSize(110, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(32) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(34) = panel.AddListOption(StringTable.GetResourceString(1081843), 5, 3361, 2332, 0, 0, 0)
                items(48) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(49) = panel.AddListOption(StringTable.GetResourceString(1123994), 5, 3361, 2332, 0, 0, 0)
                ' This option repeats resource 1154587 from list item slot 46.
                items(33) = panel.AddListOption(StringTable.GetResourceString(1154587), 5, 3361, 2332, 0, 0, 0)
                items(36) = panel.AddListOption(StringTable.GetResourceString(1156772), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
                items(19) = panel.AddHeading(StringTable.GetResourceString(846438))
                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' The first run of six combo fields matches screens 715 to 717, including ID 3414
                ' for slot 153.
                items(153) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(892725), 3414, 1132)
                items(155) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 3421, 1132)
                items(152) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 3422, 1132)
                items(154) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047983), StringTable.GetResourceString(317154), 3419, 1132)
                items(159) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1047990), StringTable.GetResourceString(1047997), 3420, 1132)
                items(157) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 3423, 1132)
                panel.RestoreCursor()
                panel.SetPosition(320, 50, 140)
                items(160) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1123994), StringTable.GetResourceString(1048298), 3424, 1132)
                items(156) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156438), StringTable.GetResourceString(1156449), 3720, 1132)
                items(162) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1156458), StringTable.GetResourceString(1156469), 3721, 1132)
                items(158) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 3426, 1132)
                ' The combo boxes in slots 151 and 161 take the same arguments as slots 52 and 53
                ' on screen 713, with IDs 3704 and 3705.
                items(151) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154633), StringTable.GetResourceString(247347), 3704, 1132)
                items(161) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(1154669), StringTable.GetResourceString(246572), 3705, 1132)
                ' On every screen from 715 to 719, the 883124 combo box in slot 150 with ID 3406
                ' closes the second run. Here it is also the last statement before End Select.
                items(150) = panel.AddComboField(_ButtonType.ComboBox2, StringTable.GetResourceString(883124), StringTable.GetResourceString(921222), 3406, 1132)
        End Select
    End Sub
End Module
