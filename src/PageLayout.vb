Imports Pass2023

Module PageLayout
    ''' <summary>
    ''' Fills the panel for one procedure id and hands back the title, the highest item slot and the
    ''' string array of control entries. Only ids 430 to 439 have a Case. Any other id falls through
    ''' the Select, which has no Case Else, so title, itemCount and items keep whatever the caller
    ''' passed and nothing is added to the panel. procedureId is only read here, while title,
    ''' itemCount, items and panel are all written. Every Case sets title from resource 878039, so
    ''' the title alone does not tell the procedures apart.
    ''' </summary>
    Public Sub FillLayout(ByRef procedureId As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef items As String(), ByRef panel As PanelBuilder.PanelContext)

        ' The six String locals are declared once for the whole Select, so every Case shares them.
        ' Only one Case runs per call, and each Case assigns a local before reading it. Cases 430
        ' to 435 use all six. Cases 436 to 438 use only _mes, to hold a FormatList result for a
        ' list box, and 439 uses none. _name and _default_use are reassigned partway through the
        ' two-group cases, so each value matters only until the next assignment.
        Dim _name As String, _space As String, _parent As String, _mes As String, _cmd_name As String, _default_use As String

        ' The Select compares procedureId against ten literal Cases, 430 to 439, and at most one
        ' block runs. The Cases form three families with unrelated slot maps. Cases 430 to 435
        ' build a two-group layout on itemCount 347 or 351, 436 to 438 build a smaller layout on
        ' 200 or 205, and 439 builds its own layout on 313. procedureId is ByRef but never
        ' written, so the caller's variable comes back unchanged.
        Select Case procedureId

            ' Case 430 sets the structure the next five Cases copy. A first panel from
            ' AddPanel(205, 270, True) holds the summary, two labels and the input groups. A
            ' second panel from AddPanel(90, 60) holds the check boxes. The title box sits between
            ' EndUpdate and BeginUpdate. Then come the data page, the calc page with two columns
            ' of list items, and the table section with paired list options and two columns of
            ' symbol combos. Slots do not follow creation order: the first five assignments go to
            ' items(1), 88, 89, 34 and 7.
            Case 430
                ' fieldIndexes and sectionWriter are declared inside this Case block, so their
                ' scope ends at the next Case, and 431 to 435 each declare their own pair with the
                ' same names. Only FifthCode of fieldIndexes and six CaptionId members of
                ' sectionWriter are assigned before the two are passed on. No other member of
                ' either is set anywhere in this method.
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                ' title is assigned before any panel call. When the caller passes a plain
                ' variable, it already holds the new title even if a later panel call throws
                ' before the method returns.
                title = StringTable.GetResourceString(878039)
                ' itemCount is the upper bound handed to ReDim, not the number of controls. Far
                ' fewer than 347 slots are written, spread between 1 and 347.
                itemCount = 347
                ' ReDim without Preserve drops any array the caller passed and creates a new one
                ' with slots 0 to itemCount. itemCount must therefore be at least the highest slot
                ' this case writes. Here that is items(347), so 347 is exactly enough. A control
                ' stored at 348 or above needs itemCount raised first, or the assignment throws
                ' IndexOutOfRangeException. Slot 0 is never written, and every slot this case does
                ' not assign stays Nothing.
                ReDim items(itemCount)

                ' The first AddPanel call takes 205 here and in 431, and 225 in 432 and 433. Cases
                ' 434 and 435 insert an extra -2 argument, and 436 to 438 pass 265.
                panel.AddPanel(205, 270, True)
                ' _name and _space are joined only to build the summary text. With parts A and B
                ' and the resource 39637 string written S, _default_use becomes A, then S, then B,
                ' run together with nothing added between them; for example "A" & "S" & "B" gives
                ' "ASB". Cases 430 to 435 use the same three ids for this.
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                ' BuildSummary receives the FormatList result of _default_use and the resource 0
                ' string, with 1, 2424 and 120 around it, and 430 to 435 pass exactly these
                ' values. Cases 436 to 438 pass resource 1046378 straight to FormatList, with
                ' their own second number and 200. Case 439 passes 2, 2672, resource 1021514 and
                ' 290. In every case items(1) is the first slot assigned.
                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                ' The two labels differ only in their string and in the third argument, -3 against
                ' 17, a gap of 20. The values 550, 0 and 1 are the same for both. Cases 430 to 438
                ' all create this pair in slots 88 and 89 with exactly these values.
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                ' Slot 34 holds this group header in 430 to 435, with string 177716 in 430 to 433
                ' and 1073219 in 434 and 435. The 436 to 438 layout puts the same 177716 header in
                ' slot 134, so slot 34 cannot be assumed to hold it there.
                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' The sixth argument is left out here and in items(48), so that parameter's
                ' default applies. items(26) and the 436 to 438 list in items(2) do pass a string
                ' in that position. The third argument is 1 here and 0 for items(48), and the last
                ' numbers are 80 and 210.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072652), 1, 654, 3717, , 80)
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2423, 3718, , 210)

                ' Headers 31 and 32 are created back to back with no control between them, with
                ' strings 247586 and then 841678. In 436 to 438 the same two strings go to slots
                ' 38 and 132, so slot 38 is a group header there but the image height box here.
                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                ' Power and Alpha use the same range types and help ids 1286 and 311 in cases 430
                ' to 438. Cases 436 to 438 store them in slots 9 and 8 instead of 2 and 3, and
                ' give Alpha format 841744 instead of 883338.
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                ' Header 33 uses string 301357, which 439 also uses for its header in slot 293.
                ' Eleven range boxes and the two BuildControl lists in 313 and 323 are created
                ' after it, before the next group header in items(50).
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                ' items(4) shares format 21503 and help 1454 with the Phi box in items(14), so
                ' only the label and the last number tell them apart: 3719 here against 3725 or
                ' 3781 there. Format 21503 is also used by items(5) in 430 to 435, and by items(8)
                ' and items(9) in 430, 432, 434 and 435.
                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                ' These four assignments replace the summary-time values of _name and
                ' _default_use. The summary has already been built, so nothing reads the old
                ' values again. The next assignment joins the four new strings into _mes, the text
                ' that follows the 841932 prefix in the list in items(313).
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                ' Joins four parts with the resource 39637 string between each pair. The result is
                ' appended to resource 841932 to form the help text of the list in items(313).
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                ' items(313) is the first of two BuildControl lists. Range boxes 106, 317, 117,
                ' 118, 329 and 330 follow it, and the second list is items(323).
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                ' The three NGroup boxes in slots 106, 317 and 117 pass the same format 2701 and
                ' help 1794. They differ only in label and in the last number: 3282, 1064 and
                ' 3284. Slot 106 has no second copy, while 317 and 117 are repeated after the
                ' second list as 320 and 321.
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                ' The Ratio_Alloc box is the only control here with format 89550 and help 1795.
                ' Its copy in slot 322 keeps both values and changes only the last number, from
                ' 3283 to 3285.
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                ' The N_GE3 box reuses the NGroup format 2701 and help 1794 but has its own range
                ' type and last number, 3288. It is not repeated after the second list, unlike the
                ' Percent box that follows it.
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                ' The Percent box in slot 330 and its copy in slot 328 are the only controls in
                ' the whole method that pass format 2696 and help 1877.
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                ' A second set of four strings replaces the first. Together with the fifth string
                ' read into _mes just below, it builds the text of the list in items(323), the
                ' same way the first set built the text of items(313).
                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                ' This value is never used on its own; it only feeds the concatenation on the next
                ' line.
                _mes = StringTable.GetResourceString(920148)
                ' Each separator is the resource 39637 string. With parts A to E and separator S,
                ' the result is A S B S C S D S E, in that order. The fifth part is the value _mes
                ' held just before, which is why 920148 has to be read into _mes first. The first
                ' list's text had four parts and three separators, so this one has exactly one
                ' more of each.
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                ' The second list passes the same ListBox2 type, the same 841932 prefix and the
                ' same 325 as items(313). Only its label, 920177, and the joined text differ. The
                ' prefix is joined directly to _mes, with no separator between them.
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                ' These repeat the labels of items 317, 117 and 118 in separate slots 320, 321 and
                ' 322, placed after the second list in items(323). The first two keep the help ids
                ' of their originals (1064 and 3284). Only the Ratio_Alloc box here and the
                ' Percent box at 328 get their own help ids: 3285 and 3287, against 3283 and 3289
                ' in the first set.
                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                ' Header 50 uses string 824698 in every case from 430 to 438, in slot 137 for 436
                ' to 438. In 430 to 433 the Ratio_GT0 box in items(6) follows it directly, while
                ' 434 and 435 first insert sub header 349.
                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' In 430 and 432, items(6) passes label 869616, format 871349 and help 3720, while
                ' 431 and 433 change all three. Format 871349 is also passed to the RateRatio box
                ' in items(121) of 436 to 438.
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869616), StringTable.GetResourceString(871349), 1455, 3720)
                ' items(5) and items(8) both pass range type GT0 and help 1441. They differ in
                ' label, in the last number (3721 against 3723) and in the three trailing values
                ' that only items(8) adds. This items(5) call is repeated unchanged in 430 to 435.
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                ' items(26) is one of the list boxes that fill the sixth argument, here with
                ' string 941241. Its numbers 1, 2425, 3722 and 210 are the same in 430 to 435.
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                ' items(8) and items(9) skip the sixth argument and pass three trailing values.
                ' Cases 430, 431, 434 and 435 end with 190; 432 and 433 end with 210.
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(21503), 1441, 3723, , 270, 50, 190)
                ' items(9) is the only Ratio_NE1 box in the method, and no other control passes
                ' help 1456. Across 430 to 435 only three things change: its fifth argument (3724,
                ' 3728 or 3785), its format and its final trailing value.
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(21503), 1456, 3724, , 270, 50, 190)

                ' Sub header 345 is followed by a single control, the Phi box in items(14), before
                ' the spacer in items(40).
                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                ' The Phi box takes help 3725 in 430, 431 and 434, and 3781 in 432, 433 and 435.
                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3725)

                ' BuildVertSpacer takes -10 here. The 436 to 438 layout calls it with 10 and then
                ' -10 in slots 74 and 76, and each call there is followed by a label. In both
                ' layouts the negative spacer sits directly before a header or label.
                items(40) = panel.BuildVertSpacer(-10)
                ' This group header uses the same resource id 0 that every FormatList call in the
                ' method passes as its second argument. It is followed only by the label in
                ' items(305) before the second panel starts.
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                ' The second AddPanel passes two arguments, 90 and 60, where the first passed
                ' three. Cases 436 to 438 pass 125 and 60, and 439 passes 185 and 60, so only the
                ' first number changes between the families.
                panel.AddPanel(90, 60)
                ' Header 35, with string 845779, is the same header that 436 to 438 put in slot
                ' 144 and 439 puts in slot 296; only the slot changes.
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                ' AddCheckBox passes 847154, 1 and 1032 and goes to items(11) in all ten cases. It
                ' is one of the few slots with the same kind of control in every layout; the
                ' others include items(1), items(13), items(18), items(19), items(28) and
                ' items(47).
                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The argument 46 matches the slot that AddTitleBox fills two lines further down.
                ' Cases 436 to 439 use 112 for both. When renumbering, keep the two numbers equal.
                items(28) = panel.AddNumberedCheckBox(46)

                ' In every case the title box is the only control created between EndUpdate and
                ' BeginUpdate. The data page, calc page and table controls all come after
                ' BeginUpdate.
                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                ' FifthCode is the only member of fieldIndexes assigned, and it must be set before
                ' this call receives fieldIndexes. All six two-group cases, 430 to 435, pass
                ' TwoGroupN and 110.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                ' The four check boxes are created in the order first, third, fourth, second. Only
                ' the second keeps slot 47 in every case. The others move: 10, 90 and 342 here;
                ' 179, 94 and 200 in 436 to 438; 162, 90 and 309 in 439.
                items(10) = panel.AddFirstCheckBox()
                ' The third check box goes to slot 90, which 436 to 438 use for a calc-page list
                ' item, while 439 uses slot 90 for this same third check box.
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                ' Slot 38 holds the image height box in 430 to 435 only. Cases 436 to 438 use 38
                ' for group header 247586 and put this box in 143, and 439 puts it in 300.
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                ' SaveCursor just above and RestoreCursor at 119 bracket the left column of four
                ' list items. The right column of four follows SetPosition(255, 120, 60).
                panel.SetSize(125, 60)

                ' Each calc-page list item has a table-page list option with the same label
                ' further down. The pairs are 20/21, 308/310, 145/339, 331/340, 44/343, 22/311,
                ' 43/312 and 346/344. The slot numbers follow no fixed offset, so pairs have to be
                ' matched by label. The only argument that differs between an item and its option
                ' is 2331 here against 2332 there.
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' The first two list items repeat the labels of the range boxes in items(2) and
                ' items(3): the Power label 841709 for items(20) and the Alpha label 841731 for
                ' items(308).
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                ' The fourth item uses 842078, the label of the Percent boxes in 330 and 328. The
                ' third uses 846370, which no range box in this case uses.
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                ' Matched by PopState(True) at 126; the four right-hand items are added between
                ' the two calls.
                panel.PushState(True)

                ' RestoreCursor follows PushState here. In the combo block of the table section it
                ' is called without any PushState. Both columned blocks call SaveCursor before
                ' their left column and RestoreCursor before their right column.
                panel.RestoreCursor()
                ' The calc page starts its right column at SetPosition(255, 120, 60), while the
                ' table options use SetPosition(250, 120, 60), five less in the first number. The
                ' last number, 60, matches the 60 of SetSize(125, 60) in both.
                panel.SetPosition(255, 120, 60)

                ' The right-hand items use labels 942543, 941558, 941583 and 1072903. 942543 is
                ' also the label of combo items(54), and 1072903 is the label of the Phi box in
                ' items(14).
                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                ' PopState(True) closes the PushState(True) opened before RestoreCursor. The table
                ' options repeat the same sequence: Push, Restore, SetPosition, four controls,
                ' Pop. The two sequences stay in step only if both are edited together.
                panel.PopState(True)

                ' Header 39, with string 846160, comes directly before the single text input.
                ' Cases 436 to 438 put the same header in slot 142 and 439 puts it in slot 301,
                ' each time right before the same items(13) input.
                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                ' The third argument is omitted, leaving its default, and 1034 and 510 follow.
                ' This call is identical in all ten cases.
                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                ' Together with CaptionId15 = 59 above, caption ids 59 and 65 to 69 are all
                ' assigned before sectionWriter goes to AddPlainButtons. All six two-group cases
                ' use these same six values.
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                ' Cases 434 and 435 pass 2434 here instead of 2426; otherwise the call is
                ' identical in 430 to 435.
                PanelBuilder.AddPlainButtons(2426, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The table panel takes three arguments ending in True in 430 to 435. Cases 436 to
                ' 438 pass only 170 and 150, and 439 passes 170 and 160.
                panel.AddPanel(170, 150, True)

                ' AddSectionBreak fills items(18) in every case and is always the first control
                ' after the table panel starts.
                items(18) = panel.AddSectionBreak()
                ' SaveCursor before the left column of options is matched by the RestoreCursor
                ' that follows PushState. It is the first of two SaveCursor and RestoreCursor
                ' pairs in this table section.
                panel.SaveCursor()

                ' SetSize(125, 60) repeats the calc-page values, so the options and their paired
                ' list items are given the same size values. Cases 436 to 438 use 115 for their
                ' options and set no size for their list items.
                panel.SetSize(125, 60)
                ' The left options are created in the same label order as the left list items:
                ' 841709, 841731, 846370, 842078.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                ' Matched by PopState(True) at 162; the right-hand options sit between the two
                ' calls.
                panel.PushState(True)

                ' This RestoreCursor comes after PushState, as on the calc page.
                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)

                ' Header 19, with string 846438, sits in slot 19 in every case and is followed
                ' only by symbol combos until the Case ends.
                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                ' This SaveCursor is matched by the RestoreCursor between the two combo columns.
                panel.SaveCursor()
                ' SetSize(70, 140) is used for the combos in every case from 430 to 438, while 439
                ' uses 120 and 140 for its three combos per column.
                panel.SetSize(70, 140)
                ' The left column holds seven symbol combos after SetSize(70, 140), bracketed only
                ' by SaveCursor and RestoreCursor, not by PushState and PopState. Every combo in
                ' every case passes 1132 as its last argument.
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                ' The first two combos reuse the Power and Alpha labels 841709 and 841731, with
                ' numbers 397 and 395. Cases 436 to 438 create the same two combos, with the same
                ' strings and numbers, in slots 162 and 161.
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' items(336) pairs 14668 with 74384 and passes 1853. Cases 436 to 438 use the same
                ' two strings for items(152) with 2171, and 439 uses 74384 as the second string of
                ' items(153).
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                ' The combos in 41, 42 and 337 reuse the labels of range boxes 317, 117 and 118
                ' (842014, 842021, 842028), each with its own second string and number: 1457, 1458
                ' and 1856.
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                ' items(338) is the only combo with label 846694 and number 1857, and it ends the
                ' left column of seven.
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                ' Unlike the calc page and the table options, the combo columns have no PushState
                ' before this RestoreCursor and no PopState after the right column.
                panel.RestoreCursor()
                ' The right column holds six combos starting from SetPosition(300, 50, 140), the
                ' same start used by every case except 439.
                panel.SetPosition(300, 50, 140)
                ' Label 942543 is also used by list item 44 and list option 343, so it appears in
                ' all three columned blocks.
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                ' items(51) uses strings 941644 and 941651 with 2305. Case 436 gives the same two
                ' strings to items(150) with 2193.
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                ' The five combos in 54, 55, 51, 57 and 53 are identical in 430 to 435. Only the
                ' combos created after them change between those cases.
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' The last right-hand combo takes 2431 in 430, 432 and 433. It takes 2432 in 431,
                ' and cases 434 and 435 give it new strings and 2435.
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 2431, 1132)

            ' Same layout and slots as 430, differing only in these values: help 3726 for
            ' items(7); label 1073087, format 867427 and help 3727 for items(6); format 867734 for
            ' items(8) and items(9); help 3728 for items(9); and 2432 for items(52).
            Case 431
                ' Case 431 declares its own fieldIndexes and sectionWriter, which receive the same
                ' FifthCode and caption ids as in 430.
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                title = StringTable.GetResourceString(878039)
                itemCount = 347
                ' ReDim again replaces whatever array the caller passed, so no entry from an
                ' earlier call survives. The 347 upper bound gives 348 slots, numbered 0 to 347,
                ' as in 430.
                ReDim items(itemCount)

                ' The first panel uses the same 205, 270 and True as 430, and 431 differs from 430
                ' only in control arguments, not in any panel call.
                panel.AddPanel(205, 270, True)
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                ' The summary call is identical to 430, including 2424 and 120.
                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' Help id 3726 here, against 3717 in 430.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072652), 1, 654, 3726, , 80)
                ' items(48) keeps 2423, 3718 and 210 as in 430, unlike 432 and 433.
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2423, 3718, , 210)

                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                _mes = StringTable.GetResourceString(920148)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Keeps the Ratio_GT0 range type of 430 but takes other label, format and help ids
                ' (1073087, 867427, 3727 against 869616, 871349, 3720).
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1073087), StringTable.GetResourceString(867427), 1455, 3727)
                ' items(5) and items(26) are unchanged from 430; the differences in this group are
                ' confined to items(6), items(8) and items(9).
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                ' Format 867734 replaces the 21503 used for items(8) and items(9) in 430.
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(867734), 1441, 3723, , 270, 50, 190)
                ' Help 3728 here, where 430 and 433 use 3724.
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(867734), 1456, 3728, , 270, 50, 190)

                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3725)

                items(40) = panel.BuildVertSpacer(-10)
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                ' ParseFieldValues receives the fieldIndexes whose FifthCode was set to 110 just
                ' above, and the same items array that the earlier steps of this case filled.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                panel.SetSize(125, 60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(255, 120, 60)

                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                ' The table buttons use 2426, as in 430 and 432 to 433.
                PanelBuilder.AddPlainButtons(2426, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(125, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)
                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                ' As in 430, the first five right-hand combos are unchanged, and only the next one
                ' differs.
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' 2432 here, where 430 passes 2431.
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 2432, 1132)

            ' Same slots as 430. Differences: the first AddPanel argument is 225, not 205;
            ' items(7) takes label 1073148 and help 3729; items(48) takes 2433, 3730 and 280;
            ' items(8) and items(9) end with 210 instead of 190; and items(14) takes help 3781.
            Case 432
                ' Case 432 keeps 430's items(6) values (869616, 871349, 3720) and 430's format
                ' 21503 for items(8) and items(9). It therefore departs from 431 in more places
                ' than from 430.
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                title = StringTable.GetResourceString(878039)
                itemCount = 347
                ' itemCount stays 347 because the highest slot written is still 347.
                ReDim items(itemCount)

                ' The first number 225 appears only in 432 and 433; every other two-group case
                ' passes 205.
                panel.AddPanel(225, 270, True)
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' Label 1073148 is shared with 433 only; 430 and 431 pass 1072652 for items(7).
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1073148), 1, 654, 3729, , 80)
                ' The list takes 2433, 3730 and width-like last argument 280, the same as 433 and
                ' 435; 430, 431 and 434 pass 2423, 3718 and 210.
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2433, 3730, , 280)

                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                _mes = StringTable.GetResourceString(920148)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(869616), StringTable.GetResourceString(871349), 1455, 3720)
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                ' The trailing 210 replaces 190, while the other trailing values, 270 and 50, are
                ' the same in every call that passes them.
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(21503), 1441, 3723, , 270, 50, 210)
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(21503), 1456, 3724, , 270, 50, 210)

                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                ' The Phi box takes help 3781 here, the value 433 and 435 also use.
                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3781)

                items(40) = panel.BuildVertSpacer(-10)
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                panel.SetSize(125, 60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(255, 120, 60)

                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                ' The table buttons take the same 2426, sectionWriter captions and Code1 kind as
                ' in 430.
                PanelBuilder.AddPlainButtons(2426, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)

                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(125, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' The last right-hand combo returns to 430's 2431.
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 2431, 1132)

            ' Same as 432 except in four places. items(7) takes help 3782. items(6) uses the
            ' 1073087, 867427 and 3727 of case 431. items(8) and items(9) use format 867734.
            ' items(9) keeps help 3724, not the 3728 of 431.
            Case 433
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                title = StringTable.GetResourceString(878039)
                itemCount = 347
                ReDim items(itemCount)

                ' The first panel again starts with 225, as in 432.
                panel.AddPanel(225, 270, True)
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' Help 3782 for items(7) appears in no other case.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1073148), 1, 654, 3782, , 80)
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2433, 3730, , 280)

                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                _mes = StringTable.GetResourceString(920148)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Takes the items(6) strings and help id of 431 rather than those of 432.
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1073087), StringTable.GetResourceString(867427), 1455, 3727)
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                ' Case 433 is the only case that combines format 867734 with the trailing value
                ' 210 for items(8) and items(9).
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(867734), 1441, 3723, , 270, 50, 210)
                ' Format 867734 as in 431, but help 3724 as in 430 and 432.
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(867734), 1456, 3724, , 270, 50, 210)

                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                ' The Phi box keeps 432's help id 3781.
                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3781)

                items(40) = panel.BuildVertSpacer(-10)
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The numbered check box still takes 46, matching the title box slot of this
                ' family.
                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                ' ParseFieldValues takes the same TwoGroupN type and FifthCode 110 as 430 to 432.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                panel.SetSize(125, 60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(255, 120, 60)

                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                PanelBuilder.AddPlainButtons(2426, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)

                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(125, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' The right column ends with the same 2431 combo as in 430 and 432.
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(870509), StringTable.GetResourceString(1073082), 2431, 1132)

            ' itemCount rises to 351 because slots 348 to 351 are used. Differences from 430:
            ' AddPanel gets an extra -2 argument; header 34 uses 1073219; there is no items(7)
            ' list; items(6) changes type and gains a partner box in items(348) under sub header
            ' 349; items(9) takes help 3785; AddPlainButtons gets 2434; and the last combos
            ' change.
            Case 434
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                title = StringTable.GetResourceString(878039)
                itemCount = 351
                ' ReDim with 351 gives 352 slots, numbered 0 to 351, four more than the 348 slots
                ' of 430 to 433, covering the new slots 348 to 351.
                ReDim items(itemCount)

                ' The -2 is inserted before True as a third argument. Cases 434 and 435 are the
                ' only ones whose first AddPanel call has four arguments.
                panel.AddPanel(205, 270, -2, True)
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                ' Header 34 takes string 1073219 in 434 and 435 only.
                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(1073219))

                ' This is the only list box in the group, so items(7) stays Nothing in 434 and
                ' 435.
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2423, 3718, , 210)

                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                _mes = StringTable.GetResourceString(920148)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Sub header 349 is created right after header 50 and before items(6). Cases 430
                ' to 433 have no sub header at this point.
                items(349) = panel.AddSubHeader(StringTable.GetResourceString(917969))
                ' Slot 6 holds a Ratio_GT1_RU box here and in 435, not the Ratio_GT0 box of 430 to
                ' 433. It is paired with a Ratio_LT1_RL box in items(348) on the next line, with
                ' help ids 960 and 961.
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(320407), 960, 3783)
                ' items(348) is the only Ratio_LT1_RL box in the method, and 348 is the lowest of
                ' the four slots above 347 that 434 adds.
                items(348) = panel.AddRangeBox(Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 3784)
                ' This sub header in items(351) is the highest slot written, which sets itemCount
                ' to 351.
                items(351) = panel.AddSubHeader(StringTable.GetResourceString(1073260))
                ' After sub header 351, the items(5), items(26), items(8) and items(9) calls
                ' follow in 430's order and with 430's values, except for the help id of items(9).
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(21503), 1441, 3723, , 270, 50, 190)
                ' Help 3785 here and in 435, against 3724 or 3728 in 430 to 433.
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(21503), 1456, 3785, , 270, 50, 190)

                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                ' The Phi box takes 3725, as in 430 and 431.
                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3725)

                items(40) = panel.BuildVertSpacer(-10)
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The numbered check box still takes 46, although the array now reaches 351.
                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                ' ParseFieldValues gets the same TwoGroupN type and FifthCode 110 despite the four
                ' extra slots.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                panel.SetSize(125, 60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(255, 120, 60)

                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                PanelBuilder.AddPlainButtons(2434, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                ' The table panel is the same as in 430 to 433.
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(125, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)

                panel.PopState(True)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                panel.RestoreCursor()
                ' The right column starts at the same position but holds seven combos here, 54,
                ' 55, 51, 57, 53, 52 and 350, one more than in 430 to 433.
                panel.SetPosition(300, 50, 140)
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' Replaces the 2431 combo of 430 with strings 1073283 and 922643 and the number
                ' 2435. The next line adds items(350) with 2436, which still fits inside itemCount
                ' 351.
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 2435, 1132)
                ' items(350) is the last control 434 creates, yet slot 350 lies between 349 and
                ' 351, so slot numbers do not follow creation order even among the added slots.
                items(350) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 2436, 1132)

            ' Same as 434 except in three places. items(48) takes 2433, 3730 and 280 as in 432.
            ' items(6) and items(348) take help 3786 and 3787. items(14) takes help 3781.
            Case 435
                ' Case 435 declares its own fieldIndexes and sectionWriter and fills them exactly
                ' as 434 does.
                Dim fieldIndexes As PanelBuilder.PassFieldIndexes
                Dim sectionWriter As PanelBuilder.PassSectionWriter

                title = StringTable.GetResourceString(878039)
                itemCount = 351
                ' Like 434, this gives 352 slots, numbered 0 to 351, so items(348) to items(351)
                ' fit.
                ReDim items(itemCount)

                ' Case 435 keeps 434's extra -2 argument in the first AddPanel call.
                panel.AddPanel(205, 270, -2, True)
                _name = StringTable.GetResourceString(1072606)
                _space = StringTable.GetResourceString(1072623)
                _default_use = _name + StringTable.GetResourceString(39637) + _space

                items(1) = panel.BuildSummary(1, 2424, panel.FormatList(_default_use, StringTable.GetResourceString(0)), 120)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(34) = panel.AddGroupHeader(StringTable.GetResourceString(1073219))

                ' items(48) takes 2433, 3730 and 280, the values 432 and 433 use.
                items(48) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1072703), 0, 2433, 3730, , 280)

                items(31) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(32) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(2) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(3) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
                items(33) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                items(4) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1072760), StringTable.GetResourceString(21503), 1454, 3719)
                _name = StringTable.GetResourceString(919854)
                _parent = StringTable.GetResourceString(919903)
                _cmd_name = StringTable.GetResourceString(919942)
                _default_use = StringTable.GetResourceString(919983)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use
                items(313) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) + _mes, 325)
                items(106) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
                items(317) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(117) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(118) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
                items(329) = panel.AddRangeBox(Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
                items(330) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

                _name = StringTable.GetResourceString(920022)
                _parent = StringTable.GetResourceString(920061)
                _cmd_name = StringTable.GetResourceString(920090)
                _default_use = StringTable.GetResourceString(920119)
                _mes = StringTable.GetResourceString(920148)
                _mes = _name + StringTable.GetResourceString(39637) + _parent + StringTable.GetResourceString(39637) + _cmd_name + StringTable.GetResourceString(39637) + _default_use + StringTable.GetResourceString(39637) + _mes
                items(323) = panel.BuildControl(Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) + _mes, 325)

                items(320) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
                items(321) = panel.AddRangeBox(Enums._RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
                items(322) = panel.AddRangeBox(Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
                items(328) = panel.AddRangeBox(Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

                items(50) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                items(349) = panel.AddSubHeader(StringTable.GetResourceString(917969))
                ' Help 3786 here replaces 434's 3783, with the same range type, label and format.
                items(6) = panel.AddRangeBox(Enums._RangeType.Ratio_GT1_RU, StringTable.GetResourceString(918006), StringTable.GetResourceString(320407), 960, 3786)
                ' Help 3787 replaces 434's 3784 for the Ratio_LT1_RL partner box.
                items(348) = panel.AddRangeBox(Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(918065), StringTable.GetResourceString(918124), 961, 3787)
                items(351) = panel.AddSubHeader(StringTable.GetResourceString(1073260))
                items(5) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(941052), StringTable.GetResourceString(21503), 1441, 3721)
                items(26) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(941180), 1, 2425, 3722, StringTable.GetResourceString(941241), 210)
                items(8) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(942220), StringTable.GetResourceString(21503), 1441, 3723, , 270, 50, 190)
                items(9) = panel.AddRangeBox(Enums._RangeType.Ratio_NE1, StringTable.GetResourceString(1072819), StringTable.GetResourceString(21503), 1456, 3785, , 270, 50, 190)

                items(345) = panel.AddSubHeader(StringTable.GetResourceString(1072882))

                ' The Phi box takes 3781 as in 432 and 433, not 434's 3725.
                items(14) = panel.AddRangeBox(Enums._RangeType.Phi, StringTable.GetResourceString(1072903), StringTable.GetResourceString(21503), 1454, 3781)

                items(40) = panel.BuildVertSpacer(-10)
                items(347) = panel.AddGroupHeader(StringTable.GetResourceString(0))
                items(305) = panel.AddLabel(StringTable.GetResourceString(1072934))

                panel.AddPanel(90, 60)
                items(35) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = panel.AddNumberedCheckBox(46)

                panel.EndUpdate()

                items(46) = panel.AddTitleBox()

                panel.BeginUpdate()

                'data page
                fieldIndexes.FifthCode = 110
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, fieldIndexes, items, panel)
                items(10) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(342) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                items(38) = panel.AddImageHeightBox()

                'calc page
                panel.SaveCursor()

                panel.SetSize(125, 60)

                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(308) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(145) = panel.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
                items(331) = panel.AddListItem(StringTable.GetResourceString(842078), 5, 3361, 2331, 0, 0, 0)

                panel.PushState(True)

                panel.RestoreCursor()
                panel.SetPosition(255, 120, 60)

                items(44) = panel.AddListItem(StringTable.GetResourceString(942543), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(941558), 5, 3361, 2331, 0, 0, 0)
                items(43) = panel.AddListItem(StringTable.GetResourceString(941583), 5, 3361, 2331, 0, 0, 0)
                items(346) = panel.AddListItem(StringTable.GetResourceString(1072903), 5, 3361, 2331, 0, 0, 0)
                panel.PopState(True)

                items(39) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                sectionWriter.CaptionId15 = 59
                sectionWriter.CaptionId16 = 65
                sectionWriter.CaptionId27 = 66
                sectionWriter.CaptionId28 = 67
                sectionWriter.CaptionId29 = 68
                sectionWriter.CaptionId30 = 69
                ' The table buttons take 2434, as in 434.
                PanelBuilder.AddPlainButtons(2434, sectionWriter, items, panel, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
                panel.AddPanel(170, 150, True)
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(125, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(310) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(339) = panel.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
                items(340) = panel.AddListOption(StringTable.GetResourceString(842078), 5, 3361, 2332, 0, 0, 0)
                panel.PushState(True)

                panel.RestoreCursor()

                panel.SetPosition(250, 120, 60)

                items(343) = panel.AddListOption(StringTable.GetResourceString(942543), 5, 3361, 2332, 0, 0, 0)
                items(311) = panel.AddListOption(StringTable.GetResourceString(941558), 5, 3361, 2332, 0, 0, 0)
                items(312) = panel.AddListOption(StringTable.GetResourceString(941583), 5, 3361, 2332, 0, 0, 0)
                items(344) = panel.AddListOption(StringTable.GetResourceString(1072903), 5, 3361, 2332, 0, 0, 0)
                panel.PopState(True)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(58) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(56) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(336) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 1853, 1132)
                items(41) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842014), StringTable.GetResourceString(247324), 1457, 1132)
                items(42) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842021), StringTable.GetResourceString(247329), 1458, 1132)
                items(337) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(842028), StringTable.GetResourceString(247314), 1856, 1132)
                items(338) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846694), StringTable.GetResourceString(247317), 1857, 1132)

                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                items(54) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942543), StringTable.GetResourceString(942554), 2427, 1132)
                items(55) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(976688), StringTable.GetResourceString(1073055), 2428, 1132)
                items(51) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2305, 1132)
                items(57) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2429, 1132)
                items(53) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073058), StringTable.GetResourceString(1073071), 2430, 1132)
                ' The last two combos repeat 434 exactly, including items(350).
                items(52) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073283), StringTable.GetResourceString(922643), 2435, 1132)
                items(350) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073290), StringTable.GetResourceString(922648), 2436, 1132)

            ' This is the first of three cases, 436 to 438, built on a second and smaller slot
            ' layout. It uses itemCount 200, declares no fieldIndexes or sectionWriter, and calls
            ' AddSmallButtons in place of AddPlainButtons. Many roles sit in other slots than in
            ' 430 to 435: headers in 132 to 144, the title box in 112 and the image height box in
            ' 143. Slot numbers cannot be copied between the two groups. For example, items(40) is
            ' a vertical spacer in 430 but a calc-page list item here, and items(46) is the title
            ' box there but a list item here.
            Case 436
                title = StringTable.GetResourceString(878039)
                ' There are no fieldIndexes or sectionWriter locals here, so nothing is prepared
                ' before the table buttons.
                itemCount = 200
                ' ReDim with 200 gives 201 slots, numbered 0 to 200. Most of them stay Nothing,
                ' because far fewer controls than that are created.
                ReDim items(itemCount)

                ' The first number 265 appears only in 436 to 438. Case 439 and 430 to 431 use
                ' 205, and 432 to 433 use 225.
                panel.AddPanel(265, 270, True)
                ' The summary passes 2439 and 200 here. Cases 437 and 438 change only the 2439, to
                ' 2443 and 2450.
                items(1) = panel.BuildSummary(1, 2439, panel.FormatList(StringTable.GetResourceString(1046378), StringTable.GetResourceString(0)), 200)
                ' The label pair in 88 and 89 is identical to the one in 430 to 435.
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                ' The 177716 group header moves to slot 134 in this family.
                items(134) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' items(7) passes 878214, 0, 1510 and 110 in all of 436 to 438; only the help
                ' number changes: 3516, 3797 and 3806.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3516, , 110)

                ' Slot 38 is this group header here, where 430 to 435 use it for the image height
                ' box.
                items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(132) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                ' Header 133 uses 1046459 here, and 437 and 438 use 1047298.
                items(133) = panel.AddGroupHeader(StringTable.GetResourceString(1046459))
                ' Both boxes use IntegerRange2To500, with help ids 513 and 514.
                items(117) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1073297), StringTable.GetResourceString(988616), 513, 3789)
                ' items(4) takes label 1046651 here and 1073696 in 437 and 438. Its last number,
                ' 3788, is one below the 3789 of items(117), although it is created after it.
                items(4) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1046651), StringTable.GetResourceString(1046710), 514, 3788)

                ' Header 137 carries the same 824698 string as header 50 in 430 to 435.
                items(137) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Sub header 100 changes its string in each case: 942173, 818512 and 118263.
                items(100) = panel.AddSubHeader(StringTable.GetResourceString(942173))

                ' _mes is built from resource 1046733 and resource 0 before the range boxes, but
                ' it is read only as the sixth argument of the items(2) list below. All three
                ' cases of this family build it the same way.
                _mes = panel.FormatList(StringTable.GetResourceString(1046733), StringTable.GetResourceString(0))

                ' All four range boxes in 119, 118, 120 and 121 pass help 938, so only their last
                ' numbers tell them apart: 3790, 3791, 3794 and 3795 here.
                items(119) = panel.AddRangeBox(Enums._RangeType.HR, StringTable.GetResourceString(941052), StringTable.GetResourceString(892473), 938, 3790)
                ' items(3) passes 0, 2199 and 3792, leaves out the sixth argument and ends with
                ' 120. items(2) fills that argument with _mes and ends with 250.
                items(3) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(942220), 0, 2199, 3792, , 120)
                items(2) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1046011), 0, 2191, 3793, _mes, 250)
                ' items(118) uses format 89543 where items(119) uses 892473. Case 437 keeps both
                ' formats but changes the range type to Prop01.
                items(118) = panel.AddRangeBox(Enums._RangeType.HR, StringTable.GetResourceString(942220), StringTable.GetResourceString(89543), 938, 3791)
                ' Format 89529 is kept by 437's PDiff_Full box in this slot, while 438's NotEq0
                ' box uses 9731.
                items(120) = panel.AddRangeBox(Enums._RangeType.RateDiff, StringTable.GetResourceString(1046117), StringTable.GetResourceString(89529), 938, 3794)
                ' The RateRatio box passes format 871349 and help 938 in all of 436 to 438; only
                ' its label and last number change.
                items(121) = panel.AddRangeBox(Enums._RangeType.RateRatio, StringTable.GetResourceString(942275), StringTable.GetResourceString(871349), 938, 3795)

                ' The spacer values 10 and -10 stay fixed in 436 to 438, while the labels in 75
                ' and 77 change in each case.
                items(74) = panel.BuildVertSpacer(10)
                items(75) = panel.AddLabel(StringTable.GetResourceString(1046194))
                items(76) = panel.BuildVertSpacer(-10)
                items(77) = panel.AddLabel(StringTable.GetResourceString(1073354))

                items(101) = panel.AddSubHeader(StringTable.GetResourceString(1073486))
                ' The CR_CV1 box in items(6), with label 1073593, format 957853, 510 and 3796, is
                ' identical in all three cases of this family.
                items(6) = panel.AddRangeBox(Enums._RangeType.CR_CV1, StringTable.GetResourceString(1073593), StringTable.GetResourceString(957853), 510, 3796)

                ' The second panel starts with 125 here.
                panel.AddPanel(125, 60)
                items(144) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' Same pairing as in 430 to 435, but with slot 112: the argument matches the slot
                ' that AddTitleBox fills below.
                items(28) = panel.AddNumberedCheckBox(112)

                panel.EndUpdate()

                ' The title box fills slot 112, the number passed to AddNumberedCheckBox just
                ' before EndUpdate.
                items(112) = panel.AddTitleBox()
                panel.BeginUpdate()

                ' No ParseFieldValues call comes before the check boxes in this family. The first
                ' check box goes to slot 179, which no other family writes.
                items(179) = panel.AddFirstCheckBox()
                items(94) = panel.AddThirdCheckBox()
                ' items(200) is the highest slot written in 436 and 437, which is why itemCount is
                ' 200 there.
                items(200) = panel.AddFourthCheckBox()

                ' The second check box keeps slot 47, as in every case.
                items(47) = panel.AddSecondCheckBox()
                ' The image height box goes to slot 143.
                items(143) = panel.AddImageHeightBox()

                'calc page
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                ' Unlike 430 to 435, the six calc-page items form a single run with no SaveCursor,
                ' SetPosition or PushState around them.
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 90 uses label 975102 in all three cases. Slots 40 and 41 change their
                ' labels per case, and slot 46 keeps 1073680, the label of combo items(160).
                items(90) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                items(40) = panel.AddListItem(StringTable.GetResourceString(1046321), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(942485), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1073680), 5, 3361, 2331, 0, 0, 0)

                items(142) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
                ' The text input is the same call as in every other case.
                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                PanelBuilder.AddSmallButtons(2438, items, panel, 150)
                ' The table panel passes only 170 and 150, without the True that 430 to 435 add.
                ' AddSmallButtons takes no section writer and receives 2438 here.
                panel.AddPanel(170, 150)
                ' The section break stays in slot 18.
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                ' SetSize(115, 60) applies to a single column of six options.
                panel.SetSize(115, 60)
                ' Each option pairs with the calc-page item of the same label: 20/21, 22/39,
                ' 90/91, 40/44, 41/45 and 46/43. The only argument that differs is 2332 against
                ' 2331.
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(91) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                items(44) = panel.AddListOption(StringTable.GetResourceString(1046321), 5, 3361, 2332, 0, 0, 0)
                items(45) = panel.AddListOption(StringTable.GetResourceString(942485), 5, 3361, 2332, 0, 0, 0)
                items(43) = panel.AddListOption(StringTable.GetResourceString(1073680), 5, 3361, 2332, 0, 0, 0)

                ' Header 19 opens the combo area, as in every case.
                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                ' Each combo column holds five entries in 436 and 437; 438 moves items(160) into
                ' the left column and gets six per side.
                items(162) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                ' items(156) passes 886937, 276833 and 2441 unchanged in 436 to 438.
                items(156) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2441, 1132)
                items(159) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2202, 1132)
                ' items(152) uses the 14668 and 74384 pair that 430 to 435 use for items(336),
                ' with 2171 instead of 1853.
                items(152) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)

                panel.RestoreCursor()
                ' The right column starts at the same SetPosition(300, 50, 140) as in 430.
                panel.SetPosition(300, 50, 140)
                ' items(150) reuses the strings of 430's items(51) but passes 2193 instead of
                ' 2305.
                items(150) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(941644), StringTable.GetResourceString(941651), 2193, 1132)
                items(151) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942563), StringTable.GetResourceString(942570), 2194, 1132)
                ' items(165) keeps strings 1046358 and 3428 in all three cases, while its number
                ' changes to 2197, 2448 and 2455.
                items(165) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(3428), 2197, 1132)
                items(166) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(942575), StringTable.GetResourceString(942582), 2198, 1132)
                ' items(160) passes 2440 in all three cases; here it closes the right column.
                items(160) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073680), StringTable.GetResourceString(1073689), 2440, 1132)

            ' Same structure and slots as 436, with strings, help ids and some range types
            ' changed. items(119) and items(118) are Prop01, items(120) is PDiff_Full, the summary
            ' takes 2443 and AddSmallButtons takes 2445.
            Case 437
                title = StringTable.GetResourceString(878039)
                ' The highest slot written is still 200, so itemCount keeps that value.
                itemCount = 200
                ReDim items(itemCount)

                ' The first panel is identical to 436's.
                panel.AddPanel(265, 270, True)
                items(1) = panel.BuildSummary(1, 2443, panel.FormatList(StringTable.GetResourceString(1046378), StringTable.GetResourceString(0)), 200)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(134) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' Only the help id of items(7) changes, to 3797.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3797, , 110)

                items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(132) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                ' Header 133 switches to 1047298, which 438 keeps.
                items(133) = panel.AddGroupHeader(StringTable.GetResourceString(1047298))
                items(117) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1073297), StringTable.GetResourceString(988616), 513, 3799)
                ' The label 1073696 and help ids 3799 and 3798 for the pair in 117 and 4 are the
                ' same in 438.
                items(4) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1073696), StringTable.GetResourceString(1046710), 514, 3798)

                items(137) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Sub header 100 uses 818512 here.
                items(100) = panel.AddSubHeader(StringTable.GetResourceString(818512))

                ' _mes is built exactly as in 436 and again feeds only items(2).
                _mes = panel.FormatList(StringTable.GetResourceString(1046733), StringTable.GetResourceString(0))

                ' Prop01 here, where 436 uses HR for the same slot.
                items(119) = panel.AddRangeBox(Enums._RangeType.Prop01, StringTable.GetResourceString(1073731), StringTable.GetResourceString(892473), 938, 3800)
                ' The list box in items(3) and the range box in items(118) share label 1073788, as
                ' in the other two cases of this group.
                items(3) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1073788), 0, 2451, 3802, , 120)
                ' items(2) passes 2444 and 3803 with _mes and 250. Only the label and the two
                ' numbers change from 436.
                items(2) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1073845), 0, 2444, 3803, _mes, 250)
                ' items(118) is also Prop01 and keeps 436's format 89543 and help 938.
                items(118) = panel.AddRangeBox(Enums._RangeType.Prop01, StringTable.GetResourceString(1073788), StringTable.GetResourceString(89543), 938, 3801)
                ' PDiff_Full replaces 436's RateDiff but keeps format 89529.
                items(120) = panel.AddRangeBox(Enums._RangeType.PDiff_Full, StringTable.GetResourceString(1073920), StringTable.GetResourceString(89529), 938, 3804)
                ' The RateRatio box keeps format 871349, and only its label and last number
                ' change.
                items(121) = panel.AddRangeBox(Enums._RangeType.RateRatio, StringTable.GetResourceString(1073997), StringTable.GetResourceString(871349), 938, 3805)

                items(74) = panel.BuildVertSpacer(10)
                ' Only the two label strings change from 436; the spacers around them stay 10 and
                ' -10.
                items(75) = panel.AddLabel(StringTable.GetResourceString(1074056))
                items(76) = panel.BuildVertSpacer(-10)
                items(77) = panel.AddLabel(StringTable.GetResourceString(1074183))

                items(101) = panel.AddSubHeader(StringTable.GetResourceString(1073486))
                ' items(6) is the same CR_CV1 box as in 436, help 3796 included.
                items(6) = panel.AddRangeBox(Enums._RangeType.CR_CV1, StringTable.GetResourceString(1073593), StringTable.GetResourceString(957853), 510, 3796)

                panel.AddPanel(125, 60)
                items(144) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The numbered check box still refers to slot 112.
                items(28) = panel.AddNumberedCheckBox(112)

                panel.EndUpdate()

                items(112) = panel.AddTitleBox()

                panel.BeginUpdate()

                items(179) = panel.AddFirstCheckBox()
                items(94) = panel.AddThirdCheckBox()
                ' Slot 200 is again the highest slot written here.
                items(200) = panel.AddFourthCheckBox()

                items(47) = panel.AddSecondCheckBox()
                items(143) = panel.AddImageHeightBox()

                'calc page
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Labels 943597 and 1074321 for slots 40 and 41 are matched by the options in 44
                ' and 45.
                items(40) = panel.AddListItem(StringTable.GetResourceString(943597), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(1074321), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1073680), 5, 3361, 2331, 0, 0, 0)
                items(142) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                PanelBuilder.AddSmallButtons(2445, items, panel, 150)
                ' As in 436, the table panel takes 170 and 150, the same 150 passed to
                ' AddSmallButtons, which receives 2445 here.
                panel.AddPanel(170, 150)
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(115, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(91) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                ' The options keep 436's slots 21, 39, 91, 44, 45 and 43, changing only the labels
                ' of 44 and 45.
                items(44) = panel.AddListOption(StringTable.GetResourceString(943597), 5, 3361, 2332, 0, 0, 0)
                items(45) = panel.AddListOption(StringTable.GetResourceString(1074321), 5, 3361, 2332, 0, 0, 0)
                items(43) = panel.AddListOption(StringTable.GetResourceString(1073680), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                panel.SetSize(70, 140)
                items(162) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(156) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2441, 1132)
                items(159) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2202, 1132)
                items(152) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                ' The first two right-hand combos take new strings and 2446 and 2447, against the
                ' 2193 and 2194 of 436.
                items(150) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127781), StringTable.GetResourceString(126344), 2446, 1132)
                items(151) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(127788), StringTable.GetResourceString(126217), 2447, 1132)
                items(165) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(3428), 2448, 1132)
                ' items(166) uses 953853 and 247314 with 2449. Case 438 keeps both strings with
                ' 2456, and 247314 is also the second string of items(337) in 430 to 435.
                items(166) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(247314), 2449, 1132)
                ' items(160) is unchanged from 436 and still ends the right column.
                items(160) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073680), StringTable.GetResourceString(1073689), 2440, 1132)

            ' Same slots as 437 plus 201 to 205, which is why itemCount is 205. The additions are
            ' a sub header and two SD_Sigma1 boxes (201 to 203) and two extra right-hand combos
            ' (204 and 205). items(119) and items(118) are Unbounded here and items(120) is
            ' NotEq0.
            Case 438
                title = StringTable.GetResourceString(878039)
                itemCount = 205
                ' ReDim with 205 gives 206 slots, numbered 0 to 205, five more than 436 and 437,
                ' for slots 201 to 205.
                ReDim items(itemCount)

                panel.AddPanel(265, 270, True)
                ' Only the second BuildSummary number differs from 436 and 437.
                items(1) = panel.BuildSummary(1, 2450, panel.FormatList(StringTable.GetResourceString(1046378), StringTable.GetResourceString(0)), 200)
                items(88) = panel.AddLabel(StringTable.GetResourceString(871886), 550, -3, 0, 1)
                items(89) = panel.AddLabel(StringTable.GetResourceString(871909), 550, 17, 0, 1)

                items(134) = panel.AddGroupHeader(StringTable.GetResourceString(177716))

                ' items(7) takes help 3806 and is otherwise unchanged.
                items(7) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 1510, 3806, , 110)

                items(38) = panel.AddGroupHeader(StringTable.GetResourceString(247586))
                items(132) = panel.AddGroupHeader(StringTable.GetResourceString(841678))
                items(9) = panel.AddRangeBox(Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = panel.AddRangeBox(Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                items(133) = panel.AddGroupHeader(StringTable.GetResourceString(1047298))
                ' The pair in 117 and 4 is identical to 437's.
                items(117) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1073297), StringTable.GetResourceString(988616), 513, 3799)
                items(4) = panel.AddRangeBox(Enums._RangeType.IntegerRange2To500, StringTable.GetResourceString(1073696), StringTable.GetResourceString(1046710), 514, 3798)

                items(137) = panel.AddGroupHeader(StringTable.GetResourceString(824698))
                ' Sub header 100 uses 118263 here.
                items(100) = panel.AddSubHeader(StringTable.GetResourceString(118263))

                ' _mes is built the same way as in 436 and 437.
                _mes = panel.FormatList(StringTable.GetResourceString(1046733), StringTable.GetResourceString(0))
                ' Unbounded range type here, where 436 uses HR and 437 uses Prop01 for this slot.
                items(119) = panel.AddRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(1074356), StringTable.GetResourceString(8564), 938, 3810)
                ' items(3) takes 2452 and 3812 and shares label 1074401 with items(118).
                items(3) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1074401), 0, 2452, 3812, , 120)
                ' items(2) passes 2671 and 3813, with _mes and 250 as before.
                items(2) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1074446), 0, 2671, 3813, _mes, 250)
                ' Format 2681 is also used by 439's StdDevRange box in items(311).
                items(118) = panel.AddRangeBox(Enums._RangeType.Unbounded, StringTable.GetResourceString(1074401), StringTable.GetResourceString(2681), 938, 3811)
                ' Format 9731 for the NotEq0 box is also used by the two GT0 boxes of 439.
                items(120) = panel.AddRangeBox(Enums._RangeType.NotEq0, StringTable.GetResourceString(1074521), StringTable.GetResourceString(9731), 938, 3814)
                ' The RateRatio box keeps 871349 and 938, as in 436 and 437.
                items(121) = panel.AddRangeBox(Enums._RangeType.RateRatio, StringTable.GetResourceString(1074586), StringTable.GetResourceString(871349), 938, 3815)

                items(74) = panel.BuildVertSpacer(10)
                ' The labels in 75 and 77 change again, while the spacers stay fixed.
                items(75) = panel.AddLabel(StringTable.GetResourceString(1074633))
                items(76) = panel.BuildVertSpacer(-10)
                items(77) = panel.AddLabel(StringTable.GetResourceString(1074736))

                ' Sub header 201 and its two boxes sit between the label in 77 and sub header 101.
                ' Nothing is inserted at this point in 436 or 437.
                items(201) = panel.AddSubHeader(StringTable.GetResourceString(1074849))
                ' Both boxes use SD_Sigma1, format 9564 and help 938. They differ only in label
                ' and in help ids 3816 and 3817.
                items(202) = panel.AddRangeBox(Enums._RangeType.SD_Sigma1, StringTable.GetResourceString(1074918), StringTable.GetResourceString(9564), 938, 3816)
                items(203) = panel.AddRangeBox(Enums._RangeType.SD_Sigma1, StringTable.GetResourceString(1074991), StringTable.GetResourceString(9564), 938, 3817)

                items(101) = panel.AddSubHeader(StringTable.GetResourceString(1073486))
                ' items(6) is the same CR_CV1 box as in 436 and 437.
                items(6) = panel.AddRangeBox(Enums._RangeType.CR_CV1, StringTable.GetResourceString(1073593), StringTable.GetResourceString(957853), 510, 3796)

                panel.AddPanel(125, 60)
                items(144) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' The numbered check box still refers to slot 112.
                items(28) = panel.AddNumberedCheckBox(112)

                panel.EndUpdate()

                items(112) = panel.AddTitleBox()

                panel.BeginUpdate()

                items(179) = panel.AddFirstCheckBox()
                items(94) = panel.AddThirdCheckBox()
                items(200) = panel.AddFourthCheckBox()

                items(47) = panel.AddSecondCheckBox()
                ' The check boxes and the image height box keep 436's slots.
                items(143) = panel.AddImageHeightBox()

                'calc page
                items(20) = panel.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                items(90) = panel.AddListItem(StringTable.GetResourceString(975102), 5, 3361, 2331, 0, 0, 0)
                ' Slots 40 and 41 take labels 1075064 and 1075099, matched by options 44 and 45.
                items(40) = panel.AddListItem(StringTable.GetResourceString(1075064), 5, 3361, 2331, 0, 0, 0)
                items(41) = panel.AddListItem(StringTable.GetResourceString(1075099), 5, 3361, 2331, 0, 0, 0)
                items(46) = panel.AddListItem(StringTable.GetResourceString(1073680), 5, 3361, 2331, 0, 0, 0)
                items(142) = panel.AddGroupHeader(StringTable.GetResourceString(846160))

                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                '-----Table
                PanelBuilder.AddSmallButtons(2459, items, panel, 150)
                ' The table panel and the 150 of AddSmallButtons are unchanged. AddSmallButtons
                ' takes 2459.
                panel.AddPanel(170, 150)
                items(18) = panel.AddSectionBreak()
                panel.SaveCursor()

                panel.SetSize(115, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                items(39) = panel.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                items(91) = panel.AddListOption(StringTable.GetResourceString(975102), 5, 3361, 2332, 0, 0, 0)
                ' As in 437, only the labels of options 44 and 45 change.
                items(44) = panel.AddListOption(StringTable.GetResourceString(1075064), 5, 3361, 2332, 0, 0, 0)
                items(45) = panel.AddListOption(StringTable.GetResourceString(1075099), 5, 3361, 2332, 0, 0, 0)
                items(43) = panel.AddListOption(StringTable.GetResourceString(1073680), 5, 3361, 2332, 0, 0, 0)

                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                panel.SaveCursor()
                ' SetSize(70, 140) now covers six left-hand combos.
                panel.SetSize(70, 140)
                items(162) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                items(161) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                items(156) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(886937), StringTable.GetResourceString(276833), 2441, 1132)
                items(159) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(975102), StringTable.GetResourceString(178762), 2202, 1132)
                items(152) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 2171, 1132)
                ' items(160) sits in the left column here, giving six combos per column. In 436
                ' and 437 it closes the right column.
                items(160) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1073680), StringTable.GetResourceString(1073689), 2440, 1132)
                ' RestoreCursor comes after items(160), so the right column starts from the saved
                ' position with 150.
                panel.RestoreCursor()
                panel.SetPosition(300, 50, 140)
                ' The six right-hand combos pass the consecutive numbers 2453 to 2458 in creation
                ' order, 150 to 205.
                items(150) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(921225), StringTable.GetResourceString(921232), 2453, 1132)
                ' items(151) uses new strings, 910529 and 1075122.
                items(151) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910529), StringTable.GetResourceString(1075122), 2454, 1132)
                ' items(165) keeps its strings and takes 2455.
                items(165) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1046358), StringTable.GetResourceString(3428), 2455, 1132)
                ' items(166) keeps 437's strings and takes 2456.
                items(166) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(953853), StringTable.GetResourceString(247314), 2456, 1132)
                ' items(204) and items(205) come after the four combos shared with 437 and use new
                ' strings.
                items(204) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910580), StringTable.GetResourceString(317409), 2457, 1132)
                ' items(205) is the highest slot written in this case and matches itemCount 205.
                items(205) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(910610), StringTable.GetResourceString(921212), 2458, 1132)

            ' This one-group case has its own slot layout. itemCount is 313 because items(313),
            ' the last table option, is the highest slot. There are no labels in 88 and 89, no
            ' fieldIndexes, and the list items and options each form a single column.
            Case 439
                ' Case 439 declares no structures and never reads _name, _space, _parent,
                ' _cmd_name, _default_use or _mes.
                title = StringTable.GetResourceString(878039)
                itemCount = 313
                ' ReDim with 313 gives 314 slots, numbered 0 to 313. Slots 88 and 89 stay Nothing
                ' here, as do many others.
                ReDim items(itemCount)

                ' The first panel uses 430's values: 205, 270 and True.
                panel.AddPanel(205, 270, True)

                ' This is the only case passing 2 as the first argument of BuildSummary; all
                ' others pass 1.
                items(1) = panel.BuildSummary(2, 2672, panel.FormatList(StringTable.GetResourceString(1021514), StringTable.GetResourceString(0)), 290)

                ' Header 304 uses 1017482. In 430 to 435 slot 304 is not written.
                items(304) = panel.AddGroupHeader(StringTable.GetResourceString(1017482))

                ' items(306) fills the sixth argument with 1021557 and ends with 140.
                items(306) = panel.AddListBox(Enums._ButtonType.ListBox2, StringTable.GetResourceString(1017568), 0, 2036, 2948, StringTable.GetResourceString(1021557), 140)

                ' Header 292 is followed by the single CL box in items(3).
                items(292) = panel.AddGroupHeader(StringTable.GetResourceString(1012526))

                ' The CL box is the only range box with help 518 and range type CL.
                items(3) = panel.AddRangeBox(Enums._RangeType.CL, StringTable.GetResourceString(1017667), StringTable.GetResourceString(906942), 518, 3822)

                ' Header 293 reuses 301357, the string of 430's header 33.
                items(293) = panel.AddGroupHeader(StringTable.GetResourceString(301357))

                ' Label 202540 of this N_GE4 box is also the label of combo items(153).
                items(5) = panel.AddRangeBox(Enums._RangeType.N_GE4, StringTable.GetResourceString(202540), StringTable.GetResourceString(900355), 309, 3823)

                ' Header 294, with string 967014, groups the two GT0 boxes that follow.
                items(294) = panel.AddGroupHeader(StringTable.GetResourceString(967014))

                ' items(2) and items(307) share range type GT0, format 9731 and help 1562. They
                ' differ only in label and in help ids 3819 and 3818.
                items(2) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1021187), StringTable.GetResourceString(9731), 1562, 3819)

                ' Slot 307 holds the second GT0 box, whose last number, 3818, is lower than the
                ' 3819 of items(2).
                items(307) = panel.AddRangeBox(Enums._RangeType.GT0, StringTable.GetResourceString(1075127), StringTable.GetResourceString(9731), 1562, 3818)
                ' Slot 305 is a group header here, where 430 to 435 use it for a label.
                items(305) = panel.AddGroupHeader(StringTable.GetResourceString(1075196))

                ' This box and items(311) both use help 1599, with range types
                ' Pcnt_GT0_LT100_Large and StdDevRange.
                items(6) = panel.AddRangeBox(Enums._RangeType.Pcnt_GT0_LT100_Large, StringTable.GetResourceString(1042511), StringTable.GetResourceString(25142), 1599, 3820)

                ' Header 310 is followed only by items(311).
                items(310) = panel.AddGroupHeader(StringTable.GetResourceString(819895))

                items(311) = panel.AddRangeBox(Enums._RangeType.StdDevRange, StringTable.GetResourceString(208532), StringTable.GetResourceString(2681), 1599, 3821)
                ' The second panel starts with 185, the largest first value in the method.
                panel.AddPanel(185, 60)

                ' The 845779 header goes to slot 296 here.
                items(296) = panel.AddGroupHeader(StringTable.GetResourceString(845779))

                items(11) = panel.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' As in 436 to 438, the numbered check box refers to slot 112.
                items(28) = panel.AddNumberedCheckBox(112)

                panel.EndUpdate()

                ' The title box fills slot 112, as in 436 to 438.
                items(112) = panel.AddTitleBox()

                panel.BeginUpdate()
                ' This overload takes no fieldIndexes and receives OneGroupNAlt instead of
                ' TwoGroupN.
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupNAlt, items, panel)
                ' The first check box uses slot 162, which 436 to 438 use for a combo.
                items(162) = panel.AddFirstCheckBox()
                items(90) = panel.AddThirdCheckBox()
                items(309) = panel.AddFourthCheckBox()
                items(47) = panel.AddSecondCheckBox()
                ' The image height box goes to slot 300.
                items(300) = panel.AddImageHeightBox()

                ' The four items pair with options 21, 29, 30 and 313 below. The third pair does
                ' not share a label: items(26) uses 1075217, while items(30) uses 1075248, the
                ' same label as combo items(154).
                panel.SetSize(145, 60)
                ' Slot 20 takes label 1012633 here, which no other case uses for it.
                items(20) = panel.AddListItem(StringTable.GetResourceString(1012633), 5, 3361, 2331, 0, 0, 0)
                items(22) = panel.AddListItem(StringTable.GetResourceString(1021383), 5, 3361, 2331, 0, 0, 0)
                items(26) = panel.AddListItem(StringTable.GetResourceString(1075217), 5, 3361, 2331, 0, 0, 0)
                items(312) = panel.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
                ' The 846160 header goes to slot 301, right before the usual items(13) input.
                items(301) = panel.AddGroupHeader(StringTable.GetResourceString(846160))
                items(13) = panel.AddTextInput(Enums._ButtonType.TextBox2, StringTable.GetResourceString(846192), , 1034, 510)

                ' The 160 passed here equals the second argument of the AddPanel call on the next
                ' line. Every case keeps these two values equal, using 150 everywhere but here.
                PanelBuilder.AddSmallButtons(2675, items, panel, 160)
                panel.AddPanel(170, 160)
                ' The section break stays in slot 18.
                items(18) = panel.AddSectionBreak()

                ' The options get the same SetSize(145, 60) as the list items.
                panel.SetSize(145, 60)
                items(21) = panel.AddListOption(StringTable.GetResourceString(1012633), 5, 3361, 2332, 0, 0, 0)
                items(29) = panel.AddListOption(StringTable.GetResourceString(1021383), 5, 3361, 2332, 0, 0, 0)
                items(30) = panel.AddListOption(StringTable.GetResourceString(1075248), 5, 3361, 2332, 0, 0, 0)
                items(313) = panel.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
                ' Header 19 again opens the combo area.
                items(19) = panel.AddGroupHeader(StringTable.GetResourceString(846438))

                ' SaveCursor is matched by the RestoreCursor between the two columns of three
                ' combos.
                panel.SaveCursor()
                panel.SetSize(120, 140)
                ' Three combos per column here, with SetSize(120, 140). The right column starts
                ' from SetPosition(305, 165, 140) instead of the (300, 50, 140) used by the other
                ' cases.
                items(150) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012729), StringTable.GetResourceString(1075275), 2676, 1132)
                ' items(153) and items(152) pass 1506 and 1507, two consecutive numbers.
                items(153) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202540), StringTable.GetResourceString(74384), 1506, 1132)
                items(152) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1012547), StringTable.GetResourceString(264362), 1507, 1132)

                ' RestoreCursor is followed by the right column's SetPosition.
                panel.RestoreCursor()
                panel.SetPosition(305, 165, 140)
                ' items(151) passes 1603, and its strings appear nowhere else.
                items(151) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1021903), StringTable.GetResourceString(1027995), 1603, 1132)

                items(154) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1075248), StringTable.GetResourceString(1075306), 2673, 1132)
                ' Summary 2672, combo items(154) 2673, combo items(155) 2674, AddSmallButtons 2675
                ' and combo items(150) 2676 together use every number from 2672 to 2676, each
                ' exactly once in this case.
                items(155) = panel.AddSymbolCombo(Enums._ButtonType.ComboBox2, StringTable.GetResourceString(202501), StringTable.GetResourceString(323506), 2674, 1132)

        End Select

    End Sub

End Module
