Imports Pass2023.Enums


''' <summary>
''' Screen layouts for the procedure pages handled in PopulatePage. Each page is one Case. The
''' module holds no fields of its own, so everything a page needs comes in through the arguments.
''' </summary>
Module PageLayouts2

    ''' <summary>
    ''' Fills title, lastIndex and items for the page given by pageId, adding controls to panel as
    ''' it goes. title, lastIndex and items are outputs, and pageId is only read. The items array is
    ''' replaced, not extended: ReDim without Preserve drops whatever the caller passed in.
    ''' </summary>
    Public Sub PopulatePage(ByRef pageId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)
        ' There is no Case Else. A pageId not listed here returns with title, lastIndex and items
        ' exactly as the caller left them, and no call is made on panel.
        Select Case pageId
        ' Within a case, the slot index in items and the order of the calls are separate things.
        ' Slots are filled out of order (186 first, then 139, 165, 31 and so on), and a slot never
        ' assigned stays Nothing. Several panel calls take no slot at all (AddPanel, SetSize,
        ' SaveCursor, EndUpdate/BeginUpdate, SetSecondaryBase). Keep each add on the same side of
        ' these when moving it.
        Case 650

            ' Title resource 878039 is shared with pages 651 and 653. Pages 655 to 658 share
            ' 889648, and 652 has a title of its own.
            title = StringTable.GetResourceString(878039)
            ' lastIndex is the highest valid slot, not the count. ReDim items(210) gives 211
            ' entries, 0 through 210. The largest slot written below is items(210), so lowering
            ' lastIndex by even one raises IndexOutOfRangeException at that assignment.
            lastIndex = 210
            ' ReDim must come before every items(...) assignment in this case. An assignment
            ' placed above it would write into the array the caller passed in, which may be
            ' Nothing or shorter than 211 entries. That array is then dropped when ReDim replaces
            ' the reference the caller sees.
            ReDim items(lastIndex)

            ' True is passed only on the first AddPanel of each case. The two later calls in this
            ' case pass just (60, 60). Page 653 puts an extra numeric argument before its True.
            panel.AddPanel(250, 270, True)


            Dim maxy As Integer = 551
            ' Every FormatList call in this module passes an empty string as its second argument.
            ' The result here goes to no slot of its own. It only becomes the list text handed to
            ' BuildSummary on the next line.
            Dim ass_img As String = panel.FormatList(StringTable.GetResourceString(1076668), "")
            ' BuildSummary gets 1, 3489, the formatted list and 120, and page 651 passes the same
            ' four values. Page 653 also passes 1 but with its own id and width. Pages 655 to 658
            ' pass 0 as the first argument.
            items(186) = panel.BuildSummary(1, 3489, ass_img, 120)

            Dim tmp_y As Integer
            tmp_y = 135
            ' Two group headers are added back to back with nothing between them. Page 653 adds
            ' headers with these same two resource ids in the opposite order, 247586 first.
            items(139) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(165) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            ' The Power range box takes 1286 and 2747 on every page that has one (650, 651, 653
            ' and 655 to 658). These numbers are therefore shared across pages, not specific to
            ' this one.
            items(31) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            ' The Alpha range box ends in 4430 on 650 and 651, while 653 and 656 to 658 pass 1029
            ' with the same caption ids and 311. On this page the 44xx ids rise in call order from
            ' 4430 here to 4440 at items(58), with items(38) sitting among them at 3964.
            items(32) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)

            ' y is read by three BuildToolButton calls: items(115) and items(116) get 614, and
            ' items(47) gets 603.
            Dim y As Integer = 614
            Dim addy1 As Integer = 95
            items(30) = panel.AddGroupHeader(StringTable.GetResourceString(1076713))
            items(34) = panel.AddGroupHeader(StringTable.GetResourceString(1076778))
            ' The two buttons come from separate calls with identical arguments, and each result
            ' goes into its own slot. So items(115) and items(116) are both filled even though
            ' nothing in the calls tells them apart.
            items(115) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, y, 3909)
            items(116) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, y, 3909)
            ' This AddInputBox passes six arguments and ends in 100. items(41), items(42) and
            ' items(57) pass nine, ending in "", 270, 0, 0.
            items(38) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)

            ' z is built before items(39) because AddListBox takes the formatted list as its sixth
            ' argument. items(56) follows the same pattern with opts. Both list boxes use caption
            ' 1076924, with 3439 and 3440 as their fourth arguments.
            Dim z As String = panel.FormatList(StringTable.GetResourceString(1076811), "")
            items(39) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3439, 4432, z, 220)
            ' items(41), items(42) and items(57) all pass 2747 as the fourth argument, the same
            ' number the Power range box passes as its fifth. Only the caption, the second text
            ' and the 44xx id differ among the three.
            items(41) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129620), StringTable.GetResourceString(315979), 2747, 4433, "", 270, 0, 0)

            items(42) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 4434, "", 270, 0, 0)
            ' The two NGroup_GT1 range boxes share the units text 9737 and the number 1897. They
            ' differ only in caption and in id, 4435 against 4436.
            items(40) = panel.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1129667), StringTable.GetResourceString(9737), 1897, 4435)
            items(49) = panel.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1129716), StringTable.GetResourceString(9737), 1897, 4436)
            ' The multi-line text boxes at items(43), items(58) and items(48) all pass 322374 as
            ' their second text. Only the caption and the final id change between them.
            items(43) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1129775), StringTable.GetResourceString(322374), 4437)

            Dim opts As String = panel.FormatList(StringTable.GetResourceString(1077250), "")
            items(56) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3440, 4438, opts, 250)

            items(57) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 4439, "", 270, 0, 0)
            items(58) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 4440)
            ' A header with id 824698 is added on every page in this module: items(160) here and
            ' on 651, items(39) on 652, items(125) on 653, and items(303) on 655 to 658.
            items(160) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(112) = panel.AddSubHeader(StringTable.GetResourceString(1124806))


            ' y is 614 here, so this button gets 603. It shares y with items(115) and items(116),
            ' so changing y shifts all three and keeps the gap of 11.
            items(47) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, (y - 11), 3353)
            Dim hint1 As String = panel.FormatList(StringTable.GetResourceString(1077656), "")
            ' Unlike items(39) and items(56), this list box gets a resource string directly as its
            ' list text rather than a FormatList result. It ends in 220, 0, 0.
            items(45) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1079374), 0, 2820, 3996, StringTable.GetResourceString(1079407), 220, 0, 0)

            items(46) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1079430), StringTable.GetResourceString(1079463), 2821, 3997, "", 270, 0, 0)
            items(48) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1079494), StringTable.GetResourceString(322374), 3998)
            ' This second AddPanel separates the first block of inputs from the check-box and
            ' options block. The controls from items(185) up to AddSmallButtons are added after it
            ' and before the next AddPanel(60, 60).
            panel.AddPanel(60, 60)


            items(185) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            ' Both check boxes pass 1 as their second argument. items(182) stops at 226, while
            ' items(28) adds a fourth argument, a FormatList result built inline from resource
            ' 1052032.
            items(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
            items(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

            ' EndUpdate comes before the add and BeginUpdate after it. Every such pair in this
            ' file wraps exactly one add. Keep the pair with its add and keep the two calls
            ' balanced.
            panel.EndUpdate()
            ' items(175) has an empty caption. It passes 371 and 1121 like items(23) on page 652,
            ' but ends in 60, 205, 1 where that page uses 0, 235, 3.
            items(175) = panel.AddInputBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
            panel.BeginUpdate()

            ' ParseFieldValues receives items as filled so far. Slots assigned after this call
            ' (180, 90, 210, 181, 140 and the rest) have not been set by this method when it runs,
            ' so moving an add across this call changes what it is handed. Pages 650, 651, 655 and
            ' 656 pass OneGroupN, while 657 and 658 pass TwoGroupN.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
            ' Every page calls the four check-box helpers in the order First, Third, Extra, Second
            ' and then AddOptionsHeader, and only the slots change. Here they are 180, 90, 210,
            ' 181 and 140. items(210) is the slot that fixes lastIndex at 210.
            items(180) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            items(210) = panel.AddExtraCheckBox()
            items(181) = panel.AddSecondCheckBox()
            items(140) = panel.AddOptionsHeader()
            ' SaveCursor comes right after the options header, as it does on page 653. There a
            ' later RestoreCursor follows the saved cursor. The list items below are added after
            ' this call.
            panel.SaveCursor()


            ' Every AddListItem in this file passes 3361 and 2331 as its last two arguments, and
            ' every AddListOption passes 3361 and 2332. Only the first number varies: 5 for most
            ' items, and 0 here for items(18).
            items(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            items(18) = panel.AddListItem(StringTable.GetResourceString(1129808), 0, 3361, 2331)

            items(16) = panel.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331)
            items(14) = panel.AddListItem(StringTable.GetResourceString(1079769), 5, 3361, 2331)
            items(6) = panel.AddListItem(StringTable.GetResourceString(1129815), 5, 3361, 2331)

            ' SetSecondaryBase(0) is called only on pages 650 and 651. Each time it sits between
            ' the last list item and the header at items(147).
            panel.SetSecondaryBase(0)

            items(147) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            ' This TextBox2 call, with 846192, an empty string, 1034, 510, an omitted argument and
            ' 80, is repeated exactly for items(24) on page 652. Pages 653 and 655 to 658 build
            ' the matching box with BuildControl and caption 846181 instead.
            items(163) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, , 80)

            ' This id is what separates the button rows of 650 (3491) and 651 (3492). Pages 657
            ' and 658 both use 3509.
            PanelBuilder.AddSmallButtons(3491, items, panel, 150)

            ' The third AddPanel(60, 60) comes after AddSmallButtons, so the reports header and
            ' the combo boxes below follow the button row.
            panel.AddPanel(60, 60)

            ' The two report options reuse the captions of items(11) and items(13), 841709 and
            ' 841731. They pass 2332 where the list items pass 2331.
            items(89) = panel.AddReportsHeader()
            items(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            items(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332)

            items(109) = panel.AddGroupHeader(StringTable.GetResourceString(1045667))
            ' SetSize(60, 140) is called once, before the eight combo boxes that close this page.
            ' Each of those boxes passes 1132 as its fifth argument.
            panel.SetSize(60, 140)
            items(167) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1129820), 3490, 1132)

            ' items(154) and items(162) pair captions 841709 and 841731 with 277655 and 1045768,
            ' and pass 397 and 395. Page 653 repeats these exact arguments for items(158) and
            ' items(157), with 2774 in place of 1132.
            items(154) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
            items(162) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
            items(155) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129835), StringTable.GetResourceString(1129850), 3436, 1132)
            items(153) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3443, 1132)
            items(172) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 3169, 1132)
            ' items(157) passes 1124968, 1079800 and 2822 here, against 1124791, 1077861 and 2805
            ' on page 651.
            items(157) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1124968), StringTable.GetResourceString(1079800), 2822, 1132)
            items(170) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)

        ' Identical to Case 650 except for the sub-header text at items(112), the arguments of
        ' items(45), items(46) and items(48), the caption of items(14), the AddSmallButtons id
        ' 3492, and items(157). A change meant for both pages must be made in both cases.
        Case 651

            title = StringTable.GetResourceString(878039)
            lastIndex = 210
            ReDim items(lastIndex)

            panel.AddPanel(250, 270, True)


            Dim maxy As Integer = 551
            Dim ass_img As String = panel.FormatList(StringTable.GetResourceString(1076668), "")
            items(186) = panel.BuildSummary(1, 3489, ass_img, 120)

            Dim tmp_y As Integer
            tmp_y = 135
            items(139) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(165) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            items(31) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            items(32) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 4430)

            Dim y As Integer = 614
            Dim addy1 As Integer = 95
            items(30) = panel.AddGroupHeader(StringTable.GetResourceString(1076713))
            items(34) = panel.AddGroupHeader(StringTable.GetResourceString(1076778))
            items(115) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, y, 3909)
            items(116) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, y, 3909)
            items(38) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(940481), StringTable.GetResourceString(9734), 350, 3964, 100)

            Dim z As String = panel.FormatList(StringTable.GetResourceString(1076811), "")
            items(39) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3439, 4432, z, 220)
            items(41) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129620), StringTable.GetResourceString(315979), 2747, 4433, "", 270, 0, 0)

            items(42) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1077028), StringTable.GetResourceString(962629), 2747, 4434, "", 270, 0, 0)
            items(40) = panel.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1129667), StringTable.GetResourceString(9737), 1897, 4435)
            items(49) = panel.AddRangeBox(_RangeType.NGroup_GT1, StringTable.GetResourceString(1129716), StringTable.GetResourceString(9737), 1897, 4436)
            items(43) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1129775), StringTable.GetResourceString(322374), 4437)

            Dim opts As String = panel.FormatList(StringTable.GetResourceString(1077250), "")
            items(56) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1076924), 0, 3440, 4438, opts, 250)
            items(57) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1077289), StringTable.GetResourceString(962629), 2747, 4439, "", 270, 0, 0)
            items(58) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077376), StringTable.GetResourceString(322374), 4440)
            items(160) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(112) = panel.AddSubHeader(StringTable.GetResourceString(1124593))

            items(47) = panel.BuildToolButton(_ToolButton.InputSpreadsheet, (y - 11), 3353)
            Dim hint1 As String = panel.FormatList(StringTable.GetResourceString(1077656), "")
            ' Here items(45) passes 1077663, 2700 and 3876, where 650 passes 1079374, 2820 and
            ' 3996. The list text 1079407 and the trailing 220, 0, 0 are the same on both pages.
            items(45) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1077663), 0, 2700, 3876, StringTable.GetResourceString(1079407), 220, 0, 0)
            ' items(46) and items(48) take ids 4464 and 4465 here, while the same slots take 3997
            ' and 3998 on 650. items(46) also passes 2747, like the other nine-argument input
            ' boxes, instead of 2821.
            items(46) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1077711), StringTable.GetResourceString(170700), 2747, 4464, "", 270, 0, 0)
            items(48) = panel.AddTextBox(_ButtonType.MultiLineTextBox, StringTable.GetResourceString(1077744), StringTable.GetResourceString(322374), 4465)
            panel.AddPanel(60, 60)


            items(185) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(182) = panel.AddCheckBox(StringTable.GetResourceString(246747), 1, 226)
            items(28) = panel.AddCheckBox(StringTable.GetResourceString(252569), 1, 1483, panel.FormatList(StringTable.GetResourceString(1052032), ""))

            panel.EndUpdate()
            items(175) = panel.AddInputBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 60, 205, 1)
            panel.BeginUpdate()

            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)
            items(180) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            items(210) = panel.AddExtraCheckBox()
            items(181) = panel.AddSecondCheckBox()
            items(140) = panel.AddOptionsHeader()
            panel.SaveCursor()


            items(11) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(13) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            items(18) = panel.AddListItem(StringTable.GetResourceString(1129808), 0, 3361, 2331)

            items(16) = panel.AddListItem(StringTable.GetResourceString(1077816), 5, 3361, 2331)
            items(14) = panel.AddListItem(StringTable.GetResourceString(1077823), 5, 3361, 2331)
            items(6) = panel.AddListItem(StringTable.GetResourceString(1129815), 5, 3361, 2331)

            panel.SetSecondaryBase(0)

            items(147) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            items(163) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, , 80)

            PanelBuilder.AddSmallButtons(3492, items, panel, 150)

            panel.AddPanel(60, 60)

            items(89) = panel.AddReportsHeader()
            items(8) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            items(21) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332)

            items(109) = panel.AddGroupHeader(StringTable.GetResourceString(1045667))
            panel.SetSize(60, 140)
            items(167) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(933433), StringTable.GetResourceString(1129820), 3490, 1132)

            items(154) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
            items(162) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
            items(155) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129835), StringTable.GetResourceString(1129850), 3436, 1132)
            items(153) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129808), StringTable.GetResourceString(1129863), 3443, 1132)
            items(172) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1078186), StringTable.GetResourceString(1077843), 3169, 1132)
            items(157) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1124791), StringTable.GetResourceString(1077861), 2805, 1132)
            items(170) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 3445, 1132)


        Case 652

            ' Resource 957412 gives this page a title no other case uses.
            title = StringTable.GetResourceString(957412)
            ' lastIndex 50 gives 51 slots, 0 to 50, and items(50) is the highest one written. This
            ' page does not call ParseFieldValues.
            lastIndex = 50
            ReDim items(lastIndex)
            ' The first panel takes 324 and 90. No other page opens with those numbers.
            panel.AddPanel(324, 90, True)


            items(40) = panel.AddGroupHeader(StringTable.GetResourceString(958117))
            Dim img_crit1 As String = panel.FormatList(StringTable.GetResourceString(1129868), "")
            Dim tmp_crit2 As String = panel.FormatList(StringTable.GetResourceString(25329), "")
            ' Each half goes through FormatList on its own, and the two results are then joined
            ' with the separator string. Case 653 does the reverse: it joins the parts first and
            ' runs FormatList once on the whole.
            Dim tmp_crit3 As String = img_crit1 & StringTable.GetResourceString(39637) & tmp_crit2
            ' items(46) gets the joined string as its list text, omits the eighth argument and
            ' passes 100 as the ninth. On this page items(46) is a list box, whereas on 653 and
            ' 655 to 658 that slot holds the numbered input.
            items(46) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1129921), 0, 3495, 4466, tmp_crit3, 120, , 100)

            items(38) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            ' items(5) passes 1286, the number the Power range boxes pass on other pages, but here
            ' it is a plain input box with id 4467.
            items(5) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1129946), StringTable.GetResourceString(867427), 1286, 4467)
            ' AddLinkedInputBox is called only here in the module. It takes the same kinds of
            ' arguments as AddInputBox, with caption 1130053 and 841744, the units text the Alpha
            ' range boxes use.
            items(4) = panel.AddLinkedInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130053), StringTable.GetResourceString(841744), 689, 4468)
            items(39) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            ' BuildToolButton takes only the button kind here. Pages 650 and 651 also pass a y and
            ' an id, and 653 passes 605.
            items(18) = panel.BuildToolButton(_ToolButton.OddsRatio)

            ' items(2) and items(3) both pass 336. The 44xx ids on this page, 4466 to 4473, follow
            ' the order of the calls.
            items(2) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(957663), StringTable.GetResourceString(841744), 336, 4469)
            items(3) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(957758), StringTable.GetResourceString(957853), 336, 4470)
            items(41) = panel.AddGroupHeader(StringTable.GetResourceString(958315))


            items(45) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130160), StringTable.GetResourceString(990352), 3493, 4471)

            ' SetWidth is called only here in the module. It runs before BaseTop, OffsetBase and
            ' MarginRight are read into y and yB.
            panel.SetWidth(220)
            ' y and yB are plain Integer copies taken once here. The adds that follow do not
            ' update them, so every control placed at yB gets the same value.
            Dim y As Integer = panel.BaseTop + panel.OffsetBase + 0
            ' yB is y plus MarginRight plus 15. For example, with BaseTop 100, OffsetBase 20 and
            ' MarginRight 5, y is 120 and yB is 140.
            Dim yB As Integer = y + panel.MarginRight + 15

            ' items(42) uses y and is not wrapped. Everything placed at yB (items 43, 7, 10, 13
            ' and 16) sits inside its own EndUpdate/BeginUpdate pair.
            items(42) = panel.AddTitleLabel(StringTable.GetResourceString(1130239), y)
            panel.EndUpdate()
            items(43) = panel.AddTitleLabel(StringTable.GetResourceString(1130256), yB)
            panel.BeginUpdate()

            ' The boxes come in pairs: 6/7, 9/10, 12/13 and 15/16. The second box of each pair is
            ' given "", 0, yB, 3 and is wrapped in EndUpdate/BeginUpdate. Slots 8, 11 and 14 are
            ' never written on this page and stay Nothing.
            items(6) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(958386), StringTable.GetResourceString(2678), 552, 1362)

            panel.EndUpdate()
            items(7) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(958538), StringTable.GetResourceString(1130273), 553, 1363, "", 0, yB, 3)
            panel.BeginUpdate()

            ' The first box of each pair takes five arguments and no y. The ids of each pair are
            ' consecutive, running from 1362 and 1363 up to 1369 and 1370.
            items(9) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130286), StringTable.GetResourceString(2675), 555, 1365)
            panel.EndUpdate()
            items(10) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130391), StringTable.GetResourceString(1130454), 556, 1366, "", 0, yB, 3)
            panel.BeginUpdate()

            ' items(12) is the one first box with 2535 and the units text 21503. items(9) and
            ' items(15) both use 555 and 2675, and items(6) uses 552 and 2678.
            items(12) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130465), StringTable.GetResourceString(21503), 2535, 1367)
            panel.EndUpdate()
            items(13) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130603), StringTable.GetResourceString(1130682), 556, 1368, "", 0, yB, 3)
            panel.BeginUpdate()

            items(15) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130693), StringTable.GetResourceString(2675), 555, 1369)
            panel.EndUpdate()
            items(16) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1130851), StringTable.GetResourceString(1130940), 556, 1370, "", 0, yB, 3)
            panel.BeginUpdate()


            ' The second panel takes 90 and 60. Page 653 opens its second panel with the same
            ' AddPanel(90, 60).
            panel.AddPanel(90, 60)
            items(34) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            ' items(47) omits the list text and the eighth argument, and items(48) omits the sixth
            ' and the eighth. Both end in 210, where items(46) ends in 100.
            items(47) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1130951), 0, 3496, 4472, , 270, , 210)
            items(48) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1131014), StringTable.GetResourceString(2731), 3497, 4473, , 90, , 210)
            ' This check box, with 847154, 1 and 1032, is added with the same arguments at
            ' items(11) on 653 and 655 to 658.
            items(21) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' The 23 passed here is the slot of the input box added just below at items(23). The
            ' other pages pair AddNumberedCheckBox(46) with items(46) the same way. Change the
            ' number and the slot together.
            items(28) = panel.AddNumberedCheckBox(23)
            panel.EndUpdate()
            ' Here the numbered input is built with AddInputBox and explicit arguments, 371 and
            ' 1121 as in 650's items(175). The later pages call AddNumberedInput with no arguments
            ' instead.
            items(23) = panel.AddInputBox(_ButtonType.ComboBox2, "", StringTable.GetResourceString(21503), 371, 1121, "", 0, 235, 3)
            panel.BeginUpdate()


            ' The helper slots here are 33, 30, 50, 22 and 35, all within the 51-slot array.
            ' AddExtraCheckBox sets items(50), the highest slot.
            items(33) = panel.AddFirstCheckBox()
            items(30) = panel.AddThirdCheckBox()
            items(50) = panel.AddExtraCheckBox()
            items(22) = panel.AddSecondCheckBox()
            items(35) = panel.AddOptionsHeader()
            ' This page has a single list item, 877397, and no report options. Page 656 uses
            ' 877397 as the caption of its first report option.
            items(20) = panel.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331)
            items(36) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            ' The closing text box repeats the arguments of 650's items(163). This page calls
            ' neither AddSmallButtons nor AddCompactButtons and adds no reports header, so the
            ' case ends here.
            items(24) = panel.AddTextBox(_ButtonType.TextBox2, StringTable.GetResourceString(846192), "", 1034, 510, , 80)


        Case 653

            ' The title is 878039, the same as on 650 and 651.
            title = StringTable.GetResourceString(878039)
            ' lastIndex 200 matches the highest slot written on this page, items(200) from
            ' AddExtraCheckBox.
            lastIndex = 200
            ReDim items(lastIndex)

            ' totHH7 is used twice: as the second AddPanel argument and as the seventh argument of
            ' the AddListBox call for items(6). Both get 290 and change together.
            Dim totHH7 As Integer = 290
            ' This first AddPanel takes four arguments, with a 0 before True, where the other
            ' pages' first calls take three.
            panel.AddPanel(235, totHH7, 0, True)


            Dim hcrit1 As String = StringTable.GetResourceString(1044410)
            Dim hcrit2 As String = StringTable.GetResourceString(1044447)
            Dim hcrit3 As String = StringTable.GetResourceString(1044482)
            ' The three strings are joined in the order hcrit2, hcrit1, hcrit3, with the separator
            ' string between each pair, and then go through a single FormatList call.
            Dim myTmp As String = panel.FormatList(hcrit2 & StringTable.GetResourceString(39637) & hcrit1 & StringTable.GetResourceString(39637) & hcrit3, "")

            ' The summary gets 1, 2208, the legend and 230, the largest last argument of any
            ' BuildSummary call in the module.
            items(1) = panel.BuildSummary(1, 2208, myTmp, 230)
            ' The two labels pass 500, then -3 and 17, so their third arguments are 20 apart.
            ' Pages 657 and 658 add a similar pair with 520 and the same -3 and 17.
            items(40) = panel.AddLabel(StringTable.GetResourceString(1044513), 500, -3, 0, 1)
            items(41) = panel.AddLabel(StringTable.GetResourceString(1044554), 500, 17, 0, 1)
            items(120) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

            ' items(7) uses caption 878214 with 0, 1224 and 3529. Pages 656 to 658 reuse 878214
            ' and 1224 but pass 1 and 4483.
            items(7) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1224, 3529, , 120)
            items(122) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            items(121) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(9) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            ' The Alpha range box ends in 1029 here, as on 656 to 658, not in the 4430 used on 650
            ' and 651.
            items(8) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            items(123) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
            ' The N range here passes 1794 and 3533. Pages 655 and 656 use the same N_GE2 type
            ' with 541 and 4488.
            items(10) = panel.AddRangeBox(_RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(2701), 1794, 3533)
            items(19) = panel.AddSubHeader(StringTable.GetResourceString(1131063))

            ' The accrual list box gets a raw resource string as its list text. Three range boxes
            ' with 339 follow it, split by the sub-header at items(124).
            items(20) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1131078), 0, 3498, 4474, StringTable.GetResourceString(1131117), 150)
            items(21) = panel.AddRangeBox(_RangeType.G0_Accrual, StringTable.GetResourceString(1131130), StringTable.GetResourceString(21503), 339, 3532)
            items(4) = panel.AddRangeBox(_RangeType.GE0_Accrual, StringTable.GetResourceString(1044595), StringTable.GetResourceString(21503), 339, 3530)
            items(124) = panel.AddSubHeader(StringTable.GetResourceString(1131167))
            items(112) = panel.AddRangeBox(_RangeType.Times_FollowUp, StringTable.GetResourceString(1044632), StringTable.GetResourceString(9731), 339, 3531)
            items(125) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(110) = panel.AddSubHeader(StringTable.GetResourceString(231975))

            ' The Survival tool button passes 605 and no id. The InputSpreadsheet buttons on 650
            ' and 651 pass 614 and 603.
            items(102) = panel.BuildToolButton(_ToolButton.Survival, 605)

            Dim _p1 As String = StringTable.GetResourceString(1044673)
            Dim _p2 As String = StringTable.GetResourceString(1044728)
            Dim _p3 As String = StringTable.GetResourceString(1044783)
            Dim _p4 As String = StringTable.GetResourceString(1044838)
            Dim _p5 As String = StringTable.GetResourceString(1044893)
            Dim _p6 As String = StringTable.GetResourceString(1044942)
            ' The six parts are joined with no separator between them before FormatList runs once.
            Dim tmpsurv As String = panel.FormatList(_p1 & _p2 & _p3 & _p4 & _p5 & _p6, "")

            items(6) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1131196), 0, 2207, 4475, tmpsurv, totHH7, 0, 0)
            ' The two HR range boxes share 938 and differ in caption, units text and id, 4476
            ' against 4477. The two Times boxes below do the same with 4478 and 4479.
            items(30) = panel.AddRangeBox(_RangeType.HR, StringTable.GetResourceString(1044989), StringTable.GetResourceString(21503), 938, 4476)
            items(31) = panel.AddRangeBox(_RangeType.HR, StringTable.GetResourceString(1045044), StringTable.GetResourceString(911985), 938, 4477)
            ' Each list box at items(35), items(39), items(37) and items(36) repeats the caption
            ' of the range box just above it (items 31, 33, 3 and 34). Edit these captions in
            ' pairs.
            items(35) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045044), 0, 2209, 3537, , 120)
            items(32) = panel.AddRangeBox(_RangeType.Times, StringTable.GetResourceString(1045091), StringTable.GetResourceString(21503), 938, 4478)
            items(33) = panel.AddRangeBox(_RangeType.Times, StringTable.GetResourceString(1045154), StringTable.GetResourceString(871349), 938, 4479)
            items(39) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045154), 0, 2211, 3542, , 120)

            ' The two Prop01 boxes pass 346. items(2) uses units text 880020, which the RateRatio
            ' box at items(34) reuses.
            items(2) = panel.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1045209), StringTable.GetResourceString(880020), 346, 4480)
            items(3) = panel.AddRangeBox(_RangeType.Prop01, StringTable.GetResourceString(1045282), StringTable.GetResourceString(1045347), 346, 4481)
            items(37) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045282), 0, 2212, 3545, , 120)
            items(34) = panel.AddRangeBox(_RangeType.RateRatio, StringTable.GetResourceString(1045356), StringTable.GetResourceString(880020), 1225, 3538)
            items(36) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1045356), 0, 2210, 3539, , 120)
            ' items(45) passes 339, the number the accrual range boxes use, along with 3546 and a
            ' sixth argument of 120.
            items(45) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045409), StringTable.GetResourceString(21503), 339, 3546, 120)

            ' The second panel opens with AddPanel(90, 60), as on page 652.
            panel.AddPanel(90, 60)

            items(126) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' 46 is the slot that AddNumberedInput fills just below.
            items(28) = panel.AddNumberedCheckBox(46)
            panel.EndUpdate()
            ' AddNumberedInput takes no arguments, so the only link between it and items(28) is
            ' the 46 passed above. Keep its result in items(46).
            items(46) = panel.AddNumberedInput()
            panel.BeginUpdate()

            items(161) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            items(200) = panel.AddExtraCheckBox()
            items(47) = panel.AddSecondCheckBox()
            items(127) = panel.AddOptionsHeader()
            ' The first RestoreCursor below follows this saved cursor. Between the two come
            ' SetSize(60, 60) and the five list items at 131 to 135.
            panel.SaveCursor()


            panel.SetSize(60, 60)
            items(131) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(132) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            ' items(133) passes 1 as its first number, and it is the only list item in the module
            ' to do so.
            items(133) = panel.AddListItem(StringTable.GetResourceString(881258), 1, 3361, 2331)
            items(134) = panel.AddListItem(StringTable.GetResourceString(1045610), 5, 3361, 2331)
            items(135) = panel.AddListItem(StringTable.GetResourceString(877883), 5, 3361, 2331)
            ' PushState(True) here is matched by the PopState(True) after the second group of list
            ' items. items 136 to 140 are added between the two, after RestoreCursor and
            ' SetPosition(235, 65, 60).
            panel.PushState(True)
            panel.RestoreCursor()

            panel.SetPosition(235, 65, 60)
            items(136) = panel.AddListItem(StringTable.GetResourceString(1045625), 5, 3361, 2331)
            items(137) = panel.AddListItem(StringTable.GetResourceString(1045640), 5, 3361, 2331)
            ' items(140) is added between items(137) and items(138), so call order and slot order
            ' differ within this group.
            items(140) = panel.AddListItem(StringTable.GetResourceString(127781), 5, 3361, 2331)
            items(138) = panel.AddListItem(StringTable.GetResourceString(1131245), 5, 3361, 2331)
            items(139) = panel.AddListItem(StringTable.GetResourceString(1045660), 5, 3361, 2331)
            panel.PopState(True)

            items(129) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            ' BuildControl makes the TextBox2 with caption 846181 and text 846192. Pages 655 to
            ' 658 build items(13) the same way.
            items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)


            ' Only these two fields of lAttrRng are assigned before it goes to AddCompactButtons.
            ' Nothing else in it is set here. This is the one page that uses AddCompactButtons
            ' instead of AddSmallButtons.
            Dim lAttrRng As PanelBuilder.PassSectionWriter
            lAttrRng.CaptionId32 = 86
            lAttrRng.CaptionId31 = 14
            ' AddCompactButtons takes the id 3500, lAttrRng, items and panel. Its last argument is
            ' the same 150 that AddSmallButtons gets on the other pages.
            PanelBuilder.AddCompactButtons(3500, lAttrRng, items, panel, 150)


            ' The third panel takes 110, 160 and 0. Pages 655 to 658 open their reports panel with
            ' AddPanel(170, 160).
            panel.AddPanel(110, 160, 0)

            Dim hcrit As Integer = 60
            Dim dataysurv As Integer = 130


            ' These constants feed the SetSize and SetPosition calls below. SetSize(wstd, hcrit)
            ' is (62, 60) and SetSize(wstd, dataysurv) is (62, 130). SetPosition(w0d, hdf,
            ' dataysurv) is (235, 44, 130), and SetPosition(h0d, wdf, dataysurv) is (430, 70,
            ' 130). dataysurv appears in three of these calls, so changing it affects all three.
            Const wstd As Integer = 62
            Const wdf As Integer = 70
            Const hdf As Integer = 44
            Const w0d As Integer = 235
            Const h0d As Integer = 430

            ' The reports header goes into items(18), the slot pages 655 to 658 also use for
            ' theirs.
            items(18) = panel.AddReportsHeader()
            panel.SetSize(wstd, hcrit)
            ' The nine report options fill slots 91 to 99 in call order. Each passes 5, 3361 and
            ' 2332, and several reuse captions of the list items above, such as 841709 and 841731.
            items(91) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            items(92) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332)
            items(93) = panel.AddListOption(StringTable.GetResourceString(881258), 5, 3361, 2332)
            items(94) = panel.AddListOption(StringTable.GetResourceString(1045610), 5, 3361, 2332)
            items(95) = panel.AddListOption(StringTable.GetResourceString(1045625), 5, 3361, 2332)
            items(96) = panel.AddListOption(StringTable.GetResourceString(1045640), 5, 3361, 2332)
            items(97) = panel.AddListOption(StringTable.GetResourceString(1131245), 5, 3361, 2332)
            items(98) = panel.AddListOption(StringTable.GetResourceString(877458), 5, 3361, 2332)
            items(99) = panel.AddListOption(StringTable.GetResourceString(877883), 5, 3361, 2332)

            ' Header 1045667 also heads the combo-box block on 650 and 651, at items(109).
            items(130) = panel.AddGroupHeader(StringTable.GetResourceString(1045667))
            panel.SaveCursor()
            panel.SetSize(wstd, dataysurv)

            ' All 18 input boxes that follow pass 2774 as their fifth argument, where 650 and 651
            ' pass 1132. Six are added here, six after the first RestoreCursor and six after the
            ' second.
            items(150) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1131252), 3501, 2774)

            ' items(158) and items(157) repeat 650's items(154) and items(162), including the
            ' captions, the texts, 397 and 395.
            items(158) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 2774)
            items(157) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 2774)
            items(155) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2225, 2774)
            items(166) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(881258), StringTable.GetResourceString(264510), 1848, 2774)
            items(153) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045771), StringTable.GetResourceString(1045778), 2216, 2774)
            ' One SaveCursor serves two RestoreCursor calls here. The first is followed by the
            ' inputs at 154, 156, 165, 159, 160 and 162, and the second by the last six.
            ' PopState(True) closes the pair opened by this PushState.
            panel.PushState(True)
            panel.RestoreCursor()
            ' This column is placed at 235, 44, 130. 235 is also the first argument of this page's
            ' first AddPanel and of the SetPosition used for the list-item group.
            panel.SetPosition(w0d, hdf, dataysurv)

            items(154) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045783), StringTable.GetResourceString(1045790), 2217, 2774)

            items(156) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877883), StringTable.GetResourceString(1045795), 2218, 2774)

            items(165) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1131245), StringTable.GetResourceString(1131267), 3499, 2774)

            items(159) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941922), StringTable.GetResourceString(1045803), 2219, 2774)
            items(160) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2220, 2774)

            items(162) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045808), StringTable.GetResourceString(1045815), 2221, 2774)

            panel.RestoreCursor()
            ' The second column starts at 430, 70, 130, so it shares only dataysurv with the first
            ' column.
            panel.SetPosition(h0d, wdf, dataysurv)
            items(163) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877723), StringTable.GetResourceString(322201), 2222, 2774)

            items(151) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045820), StringTable.GetResourceString(1045827), 2215, 2774)
            items(152) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(877691), StringTable.GetResourceString(317404), 2214, 2774)
            items(164) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045660), StringTable.GetResourceString(1045832), 2223, 2774)
            ' items(167) and items(168) use 1414 and 1415, where the other boxes in this column
            ' use 22xx numbers.
            items(167) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045837), StringTable.GetResourceString(1045854), 1414, 2774)
            items(168) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1045859), StringTable.GetResourceString(1045876), 1415, 2774)

            ' PopState closes the PushState opened before the first RestoreCursor, so both columns
            ' are added while that state is pushed.
            panel.PopState(True)

        Case 655

            ' Title 889648 is shared by pages 655 to 658.
            title = StringTable.GetResourceString(889648)
            ' lastIndex 306 gives 307 slots. items(306) is written here by AddSubHeader, while 656
            ' to 658 write that slot with AddExtraCheckBox, so all four pages need the full 306.
            lastIndex = 306
            ReDim items(lastIndex)

            ' Unlike 650, 651, 653 and 656 to 658, this page adds no Alpha range box, only the
            ' Power and N ranges.
            panel.AddPanel(235, 270, True)


            Dim part1 As String = StringTable.GetResourceString(1131272)
            Dim part2 As String = StringTable.GetResourceString(1131283)
            Dim part3 As String = StringTable.GetResourceString(1131296)
            ' The three parts are joined with no separator, unlike the legend of Case 653.
            Dim lgnd As String = panel.FormatList(part1 & part2 & part3, "")
            ' The summary passes 0, 3503, the legend and 150. Pages 656 to 658 pass 0, 3510 and
            ' 200.
            items(2) = panel.BuildSummary(0, 3503, lgnd, 150)


            ' Header 1099063 at items(302) is added before the title labels on 655 to 658.
            items(302) = panel.AddGroupHeader(StringTable.GetResourceString(1099063))
            Dim s1 As String = StringTable.GetResourceString(1131307)
            Dim s2 As String = StringTable.GetResourceString(1131499)
            ' These title labels take only the text, with no y, unlike the two on page 652. They
            ' fill 111 and 112 here and 113 and 114 on 656.
            items(111) = panel.AddTitleLabel(s1)
            items(112) = panel.AddTitleLabel(s2)


            items(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
            items(9) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            items(40) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
            ' The N_GE2 box passes 541 and 4488, the same pair 656 uses. Pages 657 and 658 keep
            ' 541 but pass 4490 and a different caption.
            items(6) = panel.AddRangeBox(_RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(1131616), 541, 4488)
            items(303) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            ' The sub-headers at items(305) and items(306) each come just before one range box, so
            ' items(4) and items(5) each follow their own sub-header.
            items(305) = panel.AddSubHeader(StringTable.GetResourceString(1131657))
            ' GT0_Small passes 532 here. Page 656 passes 531 for its GT0_Small and 532 for
            ' NE0_Small.
            items(4) = panel.AddRangeBox(_RangeType.GT0_Small, StringTable.GetResourceString(1131686), StringTable.GetResourceString(1131725), 532, 4486)
            items(306) = panel.AddSubHeader(StringTable.GetResourceString(1131736))
            items(5) = panel.AddRangeBox(_RangeType.Int_1to100, StringTable.GetResourceString(1131819), StringTable.GetResourceString(170700), 533, 4487)
            ' AddPanel(125, 150) follows the last range box. Pages 656 to 658 use the same numbers
            ' at the same point.
            panel.AddPanel(125, 150)


            items(301) = panel.AddGroupHeader(StringTable.GetResourceString(967014))
            ' BuildControl gets only a type and two texts here. The same call fills items(10) on
            ' 656 to 658.
            items(10) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131888), StringTable.GetResourceString(1131921))

            panel.AddPanel(115, 60)
            items(295) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' 46 is the slot that AddNumberedInput fills just below, as on the other pages that
            ' use this pairing.
            items(28) = panel.AddNumberedCheckBox(46)
            panel.EndUpdate()
            items(46) = panel.AddNumberedInput()
            panel.BeginUpdate()

            ' ParseFieldValues runs after the numbered-input pair. So items(46) and items(28) are
            ' already set when it receives items, while the helper check boxes and list items are
            ' not.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)


            items(161) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            ' AddExtraCheckBox goes to items(304) here, where 656 to 658 use 306. On this page
            ' slot 306 holds a sub-header instead.
            items(304) = panel.AddExtraCheckBox()
            items(47) = panel.AddSecondCheckBox()
            items(299) = panel.AddOptionsHeader()

            items(20) = panel.AddListItem(StringTable.GetResourceString(881130), 5, 3361, 2331)
            ' Only two list items are added here, 881130 and 1131962. The second reappears as the
            ' caption of report option items(26).
            items(22) = panel.AddListItem(StringTable.GetResourceString(1131962), 5, 3361, 2331)


            items(300) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            ' Button id 3506 is used only by this page.
            PanelBuilder.AddSmallButtons(3506, items, panel, 150)

            ' The reports panel takes 170 and 160, and pages 656 to 658 use the same numbers.
            panel.AddPanel(170, 160)
            items(18) = panel.AddReportsHeader()

            panel.SetSize(115, 60)
            items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            items(26) = panel.AddListOption(StringTable.GetResourceString(1131962), 5, 3361, 2332)

            ' Header 846438 heads the BuildControl block on 655 to 658, where 650 and 651 use
            ' 1045667.
            items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

            panel.SaveCursor()
            ' SetSize(80, 140) comes right after SaveCursor. The combo boxes below are made with
            ' BuildControl and no numeric arguments, not with AddInputBox.
            panel.SetSize(80, 140)

            items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131993), StringTable.GetResourceString(846552))

            ' items(157) pairs 846740 with 841709, the caption id of the Power boxes. This same
            ' call is repeated on 656 to 658.
            items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(989286), StringTable.GetResourceString(14668))
            items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132026), StringTable.GetResourceString(842028))
            items(158) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132049), StringTable.GetResourceString(1132070))


        Case 656

            title = StringTable.GetResourceString(889648)
            ' The legend parts, the BuildSummary id 3510 and its width of 200 are shared with 657
            ' and 658. Edit all three pages when one should change.
            lastIndex = 306
            ReDim items(lastIndex)

            ' The first panel takes 218, 270 and True here and on 657 and 658.
            panel.AddPanel(218, 270, True)

            Dim part1 As String = StringTable.GetResourceString(1132075)
            Dim part2 As String = StringTable.GetResourceString(1132100)
            Dim part3 As String = StringTable.GetResourceString(1132123)
            Dim part4 As String = StringTable.GetResourceString(1132160)
            ' The four parts are joined with no separator and formatted once. Pages 657 and 658
            ' build the same legend from the same four ids.
            Dim lgnd As String = panel.FormatList(part1 & part2 & part3 & part4, "")
            items(2) = panel.BuildSummary(0, 3510, lgnd, 200)

            items(302) = panel.AddGroupHeader(StringTable.GetResourceString(1099063))
            Dim s1 As String = StringTable.GetResourceString(1131307)
            Dim s2 As String = StringTable.GetResourceString(1132183)
            ' The first title label uses 1131307, as on 655, but goes into items(113). The second
            ' text differs from 655's.
            items(113) = panel.AddTitleLabel(s1)
            items(114) = panel.AddTitleLabel(s2)


            items(294) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

            ' This list box passes 1 where 653's list box with the same caption passes 0, and it
            ' ends in 4483 and 120.
            items(123) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 1224, 4483, , 120)
            ' items(29) passes 3511, 4493, an omitted argument and 60. Pages 657 and 658 repeat
            ' this call exactly.
            items(29) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1132321), StringTable.GetResourceString(21503), 3511, 4493, , 60)

            ' Three group headers are added back to back here, 247586, 277655 and 841678, before
            ' any range box.
            items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            items(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
            items(292) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(9) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            items(8) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            items(293) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

            items(6) = panel.AddRangeBox(_RangeType.N_GE2, StringTable.GetResourceString(202540), StringTable.GetResourceString(1131616), 541, 4488)
            items(303) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(305) = panel.AddSubHeader(StringTable.GetResourceString(1132386))
            ' GT0_Small and NE0_Small pass 531 and 532, with ids 1337 and 1338. Pages 657 and 658
            ' keep 531 and 532 but use RE and PDiff_Full_NE0 with 4491 and 4492.
            items(3) = panel.AddRangeBox(_RangeType.GT0_Small, StringTable.GetResourceString(1132417), StringTable.GetResourceString(1044000), 531, 1337)

            items(4) = panel.AddRangeBox(_RangeType.NE0_Small, StringTable.GetResourceString(1132480), StringTable.GetResourceString(1131725), 532, 1338)
            panel.AddPanel(125, 150)


            items(301) = panel.AddGroupHeader(StringTable.GetResourceString(967014))
            items(10) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131888), StringTable.GetResourceString(1131921))

            panel.AddPanel(115, 60)
            items(295) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            items(28) = panel.AddNumberedCheckBox(46)
            panel.EndUpdate()
            items(46) = panel.AddNumberedInput()
            panel.BeginUpdate()

            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, panel)


            items(161) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            ' AddExtraCheckBox fills items(306), the highest slot, so lastIndex cannot drop below
            ' 306 on this page.
            items(306) = panel.AddExtraCheckBox()
            items(47) = panel.AddSecondCheckBox()
            items(299) = panel.AddOptionsHeader()

            items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            ' The first numeric argument is 6 for items(35), here and in 657 and 658, where every
            ' other list item uses 5.
            items(35) = panel.AddListItem(StringTable.GetResourceString(1132541), 6, 3361, 2331)
            ' items(22) uses 1132558, which the report option at items(26) reuses.
            items(22) = panel.AddListItem(StringTable.GetResourceString(1132558), 5, 3361, 2331)


            items(300) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            ' Button id 3507 is used only here.
            PanelBuilder.AddSmallButtons(3507, items, panel, 150)

            panel.AddPanel(170, 160)
            items(18) = panel.AddReportsHeader()

            panel.SetSize(115, 60)
            ' The first report option uses 877397, where 655, 657 and 658 use 841709.
            items(21) = panel.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332)
            items(26) = panel.AddListOption(StringTable.GetResourceString(1132558), 5, 3361, 2332)

            items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

            panel.SaveCursor()
            panel.SetSize(80, 140)

            items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131993), StringTable.GetResourceString(846552))
            items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            ' items(155) pairs 846711 with 841731, the Alpha caption id, beside items(157) with
            ' 846740 and 841709.
            items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(989286), StringTable.GetResourceString(14668))
            items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132591), StringTable.GetResourceString(870509))
            items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132614), StringTable.GetResourceString(921654))

        Case 657

            ' Compared with 656, this page adds the labels at 178 and 179, a third title label,
            ' the second N range at items(7), and an extra list item and report option for 975102.
            ' It uses the RE and PDiff_Full_NE0 range types instead of GT0_Small and NE0_Small,
            ' TwoGroupN, and the button id 3509.
            title = StringTable.GetResourceString(889648)
            lastIndex = 306
            ReDim items(lastIndex)

            panel.AddPanel(218, 270, True)

            Dim part1 As String = StringTable.GetResourceString(1132075)
            Dim part2 As String = StringTable.GetResourceString(1132100)
            Dim part3 As String = StringTable.GetResourceString(1132123)
            Dim part4 As String = StringTable.GetResourceString(1132160)
            Dim lgnd As String = panel.FormatList(part1 & part2 & part3 & part4, "")
            items(2) = panel.BuildSummary(0, 3510, lgnd, 200)

            ' The labels at 178 and 179 pass 520, -3 and 17. Page 653 adds a similar pair with
            ' 500.
            items(178) = panel.AddLabel(StringTable.GetResourceString(1132635), 520, -3, 0, 1)
            items(179) = panel.AddLabel(StringTable.GetResourceString(1132664), 520, 17, 0, 1)

            items(302) = panel.AddGroupHeader(StringTable.GetResourceString(1099063))
            Dim s1 As String = StringTable.GetResourceString(1132699)
            Dim s2 As String = StringTable.GetResourceString(1132885)
            Dim sx As String = StringTable.GetResourceString(1133077)
            items(115) = panel.AddTitleLabel(s1)
            items(116) = panel.AddTitleLabel(s2)
            ' Only this page adds three title labels, the third at items(117).
            items(117) = panel.AddTitleLabel(sx)
            items(294) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

            items(123) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 1224, 4483, , 120)
            items(29) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1132321), StringTable.GetResourceString(21503), 3511, 4493, , 60)

            items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            items(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
            items(292) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(9) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            items(8) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            items(293) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

            ' items(40) repeats the header text of items(293) just above. It is the only header on
            ' this page wrapped in EndUpdate/BeginUpdate.
            panel.EndUpdate()
            items(40) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
            panel.BeginUpdate()


            items(6) = panel.AddRangeBox(_RangeType.N_GE2, StringTable.GetResourceString(1133186), StringTable.GetResourceString(1131616), 541, 4490)
            ' The second N range uses NGroup_GT0 with 542 and 4489. Its id is one below the 4490
            ' of items(6), even though it is added after it.
            items(7) = panel.AddRangeBox(_RangeType.NGroup_GT0, StringTable.GetResourceString(989365), StringTable.GetResourceString(170700), 542, 4489)
            items(303) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(305) = panel.AddSubHeader(StringTable.GetResourceString(1132386))
            ' RE and PDiff_Full_NE0 keep the 531 and 532 of page 656 but take ids 4491 and 4492.
            items(3) = panel.AddRangeBox(_RangeType.RE, StringTable.GetResourceString(1132417), StringTable.GetResourceString(1044000), 531, 4491)

            items(4) = panel.AddRangeBox(_RangeType.PDiff_Full_NE0, StringTable.GetResourceString(1132480), StringTable.GetResourceString(1131725), 532, 4492)
            panel.AddPanel(125, 150)


            items(301) = panel.AddGroupHeader(StringTable.GetResourceString(967014))
            items(10) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131888), StringTable.GetResourceString(1131921))

            panel.AddPanel(115, 60)
            items(295) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            items(28) = panel.AddNumberedCheckBox(46)
            panel.EndUpdate()
            items(46) = panel.AddNumberedInput()
            panel.BeginUpdate()

            ' TwoGroupN here and in 658, where the earlier pages pass OneGroupN.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

            items(161) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            items(306) = panel.AddExtraCheckBox()
            items(47) = panel.AddSecondCheckBox()
            items(299) = panel.AddOptionsHeader()

            items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            items(35) = panel.AddListItem(StringTable.GetResourceString(1132541), 6, 3361, 2331)
            items(22) = panel.AddListItem(StringTable.GetResourceString(1132558), 5, 3361, 2331)

            ' items(30) is the extra list item for 975102. The same id is the caption of report
            ' option items(31) and the second text of items(154).
            items(30) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331)

            items(300) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            PanelBuilder.AddSmallButtons(3509, items, panel, 150)

            panel.AddPanel(170, 160)
            items(18) = panel.AddReportsHeader()

            panel.SetSize(115, 60)
            items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            ' items(33) adds 841731 as a report option, which 655 and 656 do not have.
            items(33) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332)
            items(26) = panel.AddListOption(StringTable.GetResourceString(1132558), 5, 3361, 2332)
            items(31) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332)

            items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

            panel.SaveCursor()
            panel.SetSize(80, 140)

            items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131993), StringTable.GetResourceString(846552))
            items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1133249), StringTable.GetResourceString(842014))
            ' items(154) pairs 989344 with 975102, tying it to the extra list item and report
            ' option.
            items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(989344), StringTable.GetResourceString(975102))
            items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132591), StringTable.GetResourceString(870509))
            items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132614), StringTable.GetResourceString(921654))

        Case 658

            ' Identical to Case 657 except for the two title labels at 117 and 118 (657 uses 115
            ' to 117), the caption of items(6) and the caption of items(150). A change meant for
            ' both pages must be made in both cases.
            title = StringTable.GetResourceString(889648)
            lastIndex = 306
            ReDim items(lastIndex)

            panel.AddPanel(218, 270, True)

            Dim part1 As String = StringTable.GetResourceString(1132075)
            Dim part2 As String = StringTable.GetResourceString(1132100)
            Dim part3 As String = StringTable.GetResourceString(1132123)
            Dim part4 As String = StringTable.GetResourceString(1132160)
            Dim lgnd As String = panel.FormatList(part1 & part2 & part3 & part4, "")
            items(2) = panel.BuildSummary(0, 3510, lgnd, 200)

            items(178) = panel.AddLabel(StringTable.GetResourceString(1132635), 520, -3, 0, 1)
            items(179) = panel.AddLabel(StringTable.GetResourceString(1132664), 520, 17, 0, 1)

            items(302) = panel.AddGroupHeader(StringTable.GetResourceString(1099063))
            Dim s1 As String = StringTable.GetResourceString(1133280)
            Dim s2 As String = StringTable.GetResourceString(1133472)
            ' The title labels go into 117 and 118. Slot 117 holds the third title label on 657,
            ' so it is the one title slot both pages fill.
            items(117) = panel.AddTitleLabel(s1)
            items(118) = panel.AddTitleLabel(s2)
            items(294) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

            items(123) = panel.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 1, 1224, 4483, , 120)
            items(29) = panel.AddInputBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1132321), StringTable.GetResourceString(21503), 3511, 4493, , 60)

            items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
            items(39) = panel.AddGroupHeader(StringTable.GetResourceString(277655))
            items(292) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
            items(9) = panel.AddRangeBox(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            items(8) = panel.AddRangeBox(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            items(293) = panel.AddGroupHeader(StringTable.GetResourceString(301357))


            panel.EndUpdate()
            items(40) = panel.AddGroupHeader(StringTable.GetResourceString(301357))
            panel.BeginUpdate()

            ' items(6) passes caption 1133610, where 657 passes 1133186. Its other arguments
            ' match.
            items(6) = panel.AddRangeBox(_RangeType.N_GE2, StringTable.GetResourceString(1133610), StringTable.GetResourceString(1131616), 541, 4490)
            items(7) = panel.AddRangeBox(_RangeType.NGroup_GT0, StringTable.GetResourceString(989365), StringTable.GetResourceString(170700), 542, 4489)
            items(303) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
            items(305) = panel.AddSubHeader(StringTable.GetResourceString(1132386))
            items(3) = panel.AddRangeBox(_RangeType.RE, StringTable.GetResourceString(1132417), StringTable.GetResourceString(1044000), 531, 4491)

            items(4) = panel.AddRangeBox(_RangeType.PDiff_Full_NE0, StringTable.GetResourceString(1132480), StringTable.GetResourceString(1131725), 532, 4492)
            panel.AddPanel(125, 150)

            items(301) = panel.AddGroupHeader(StringTable.GetResourceString(967014))
            items(10) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1131888), StringTable.GetResourceString(1131921))

            panel.AddPanel(115, 60)
            items(295) = panel.AddGroupHeader(StringTable.GetResourceString(845779))
            items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            items(28) = panel.AddNumberedCheckBox(46)
            panel.EndUpdate()
            items(46) = panel.AddNumberedInput()
            panel.BeginUpdate()

            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, items, panel)

            items(161) = panel.AddFirstCheckBox()
            items(90) = panel.AddThirdCheckBox()
            items(306) = panel.AddExtraCheckBox()
            items(47) = panel.AddSecondCheckBox()
            items(299) = panel.AddOptionsHeader()

            items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331)
            items(32) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331)
            items(35) = panel.AddListItem(StringTable.GetResourceString(1132541), 6, 3361, 2331)
            items(22) = panel.AddListItem(StringTable.GetResourceString(1132558), 5, 3361, 2331)

            items(30) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331)

            items(300) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
            items(13) = panel.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            PanelBuilder.AddSmallButtons(3509, items, panel, 150)

            panel.AddPanel(170, 160)
            items(18) = panel.AddReportsHeader()

            panel.SetSize(115, 60)
            items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332)
            items(33) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332)
            items(26) = panel.AddListOption(StringTable.GetResourceString(1132558), 5, 3361, 2332)
            items(31) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332)

            items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

            panel.SaveCursor()
            panel.SetSize(80, 140)

            ' items(150) uses caption 1133645. The six boxes after it match page 657 call for
            ' call.
            items(150) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1133645), StringTable.GetResourceString(846552))
            items(153) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1133249), StringTable.GetResourceString(842014))
            items(154) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(989344), StringTable.GetResourceString(975102))
            items(155) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            items(157) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            items(151) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132591), StringTable.GetResourceString(870509))
            items(152) = panel.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1132614), StringTable.GetResourceString(921654))

    End Select
    End Sub

End Module
