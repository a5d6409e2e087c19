' Builds the control layout of a dialog for one of several procedure codes. The Select Case on Ndx
' picks a branch, and the branch sets the title and sizes Menu_Buttons. It then calls the builder
' methods of Main in a fixed order and stores each returned value as a string in a numbered slot.
' Main carries the layout state from one call to the next: panels, the insertion cursor, saved
' positions, pushed state and the EndUpdate/BeginUpdate pairs. Because of this, the order of calls
' inside a branch decides where each control goes. Field lists are built from resource strings
' joined by one separator resource, then passed through Main.FormatList or appended to a control's
' content text. Shared PanelBuilder helpers receive the same array and context partway through
' several branches.
Imports Pass2023.Enums

''' <summary>
''' A module, so BuildSheetForCode can be called without an instance. The module declares no fields,
''' so everything a call produces leaves through the ByRef arguments and through the state held by
''' Main.
''' </summary>
Module SheetBuilder5
   ''' <summary>
   ''' Title, Ubound_Menu_Buttons and Menu_Buttons are outputs: each handled code overwrites all
   ''' three. Main is the layout context that every control call writes into. Ubound_Menu_Buttons is
   ''' set to the highest slot the branch writes directly, so adding a control at a higher index
   ''' needs that number raised first. Element 0 of the array is never assigned in this method.
   ''' </summary>
   Public Sub BuildSheetForCode(ByRef Ndx As Integer,
                                ByRef Title As String,
                                ByRef Ubound_Menu_Buttons As Integer,
                                ByRef Menu_Buttons() As String,
                                ByRef Main As PanelBuilder.PanelContext)
      ' Scratch holders for the pieces of one field list at a time. Each branch reloads the
      ' variables it joins before building sFields. Because they are locals, nothing carries over
      ' from one call of this method to the next.
      Dim sFields As String, sField1 As String, sField2 As String,
          sField3 As String, sField4 As String, sField5 As String,
          sField6 As String, sField7 As String
      ' Only the branch for code 199 reads these. xPos chooses the column of a label block.
      ' yOffset is the vertical adjustment passed to every label after the first one in a column.
      Dim yOffset As Integer, xPos As Integer
      ' There is no Case Else. An unlisted code therefore returns with Title, Ubound_Menu_Buttons,
      ' Menu_Buttons and Main exactly as the caller passed them, and no array is reallocated.
      Select Case Ndx
         ' Codes 158 and 159 build nearly the same two-group layout. Code 159 differs in the first
         ' AddPanel arguments, several resource keys, the control type at slot 5, extra combos at
         ' slots 123, 128 and 142, the slot chosen for two check options, and the number given to
         ' AddPlainButtons.
         Case 158
            Title = StringTable.GetResourceString(878039)
            ' Slot 418 is filled by a combo further down and is the highest index this branch
            ' writes, so this bound cannot shrink without moving that control.
            Ubound_Menu_Buttons = 418
            ' ReDim without Preserve throws away whatever array the caller passed. It creates
            ' indices 0 to 418, each Nothing until a builder call fills it. Slots this branch
            ' never writes stay Nothing.
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            ' Opened before any control call in the branch. The trailing True appears on the first
            ' panel of codes 158, 250, 252, 150 and the 597 group, while code 159 passes four
            ' arguments instead.
            Main.AddPanel(200, 270, True)
            ' Keys for the five field names shown in the summary. Only the order of the join below
            ' decides the order in the list, not the order of these assignments.
            sField1 = StringTable.GetResourceString(948323)
            sField2 = StringTable.GetResourceString(948354)
            sField3 = StringTable.GetResourceString(948385)
            sField4 = StringTable.GetResourceString(948426)
            sField5 = StringTable.GetResourceString(948467)
            ' Five pieces joined with four copies of the same separator resource, in sField1 to
            ' sField5 order. FormatList then receives this string with an empty second argument.
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            ' The numbers 4 and 2126 go to BuildSummary unchanged and differ per branch (4 and
            ' 2089 for code 159, 3 and 1968 for code 250). Copy them only together with the rest
            ' of their branch.
            Menu_Buttons(1) = Main.BuildSummary(4, 2126, Main.FormatList(sFields, ""), 170)
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            ' Slot 7 keeps the same place in the other branches but with other keys and trailing
            ' numbers: 180 for codes 250, 252 and 150, and 150 for the 597 group.
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948502), StringTable.GetResourceString(878214), 130)
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            ' The label keys of the Power range at slot 9 and the Alpha range at slot 8 come back
            ' later as list item text, list option text and combo content. Replacing one of these
            ' resources changes all of those controls together.
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            sField1 = StringTable.GetResourceString(919854)
            sField2 = StringTable.GetResourceString(933600)
            sField3 = StringTable.GetResourceString(933635)
            sField4 = StringTable.GetResourceString(933672)
            ' Four pieces with three separators. Unlike the summary list, this string is not
            ' passed through FormatList. It is appended to another resource string and becomes the
            ' content of the ListBox2 at slot 313.
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4
            Menu_Buttons(313) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948523), StringTable.GetResourceString(841932) & sFields, 335)
            ' Six ranges follow the list at slot 313. The ranges at slots 317 and 117 are built
            ' again after the next list as slots 320 and 321, with identical arguments. The
            ' Ratio_Alloc pair at slots 118 and 322 differs only in its last number, 3054 against
            ' 3056.
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948546), StringTable.GetResourceString(2701), 309, 3052)
            Menu_Buttons(317) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948591), StringTable.GetResourceString(2701), 1794, 3053)
            Menu_Buttons(117) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948598), StringTable.GetResourceString(2701), 1794, 3055)
            Menu_Buttons(118) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3054)
            Menu_Buttons(329) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3058)
            Menu_Buttons(330) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(948605), StringTable.GetResourceString(2696), 1877, 3057)
            ' Five pieces for the second group list. They use the same keys in codes 158 and 159,
            ' and the 597 group loads the same five keys.
            sField1 = StringTable.GetResourceString(920022)
            sField2 = StringTable.GetResourceString(920061)
            sField3 = StringTable.GetResourceString(920090)
            sField4 = StringTable.GetResourceString(920119)
            sField5 = StringTable.GetResourceString(920148)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            ' The content is the same prefix resource used for slot 313 followed by the joined
            ' list. Both lists therefore start from a shared resource and differ only in their
            ' field pieces.
            Menu_Buttons(323) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948652), StringTable.GetResourceString(841932) & sFields, 335)
            Menu_Buttons(320) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948591), StringTable.GetResourceString(2701), 1794, 3053)
            Menu_Buttons(321) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948598), StringTable.GetResourceString(2701), 1794, 3055)
            Menu_Buttons(322) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3056)
            Menu_Buttons(328) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(948605), StringTable.GetResourceString(2696), 1877, 3057)
            ' The options area starts here: a caption, the check option at slot 308, and then the
            ' AUC range at slot 2.
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(308) = Main.AddCheckOption(StringTable.GetResourceString(948675))
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.AUC, StringTable.GetResourceString(948716), StringTable.GetResourceString(918124), 668, 1617)
            ' EndUpdate and the BeginUpdate two lines down bracket only the ListBox2 at slot 326,
            ' and the next pair does the same for slot 327. In every branch of this method, each
            ' EndUpdate is followed by a BeginUpdate after one or a few calls. Each branch
            ' therefore leaves Main with as many of each call as it started with.
            Main.EndUpdate()
            ' The content key of this list is the label key of the AUC range at slot 2. The list
            ' at slot 327 likewise reuses the label key of the range at slot 3, so editing a range
            ' label changes the matching list.
            Menu_Buttons(326) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948771), StringTable.GetResourceString(948716), 130)
            Main.BeginUpdate()
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.AUC, StringTable.GetResourceString(948794), StringTable.GetResourceString(948849), 668, 1618)
            Main.EndUpdate()
            Menu_Buttons(327) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948868), StringTable.GetResourceString(948794), 130)
            Main.BeginUpdate()
            Menu_Buttons(309) = Main.AddCheckOption(StringTable.GetResourceString(948891))
            ' Slot 5 is a ListBox2 in code 158 and a List_42 in code 159, built from the same
            ' label key with different content keys.
            Menu_Buttons(5) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948916), StringTable.GetResourceString(948937), 150)
            Menu_Buttons(10) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949024), StringTable.GetResourceString(949049), 100)
            Menu_Buttons(310) = Main.AddCheckOption(StringTable.GetResourceString(949096))
            ' The content key of combo 115 is reused as the text of the label at slot 30, and
            ' combo 418's content key is reused for slot 32. Each label pair is added outside the
            ' update bracket right after its combo.
            Menu_Buttons(115) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949149), StringTable.GetResourceString(949174), 100)
            Main.EndUpdate()
            Menu_Buttons(30) = Main.AddLabel(StringTable.GetResourceString(949174))
            ' The second argument is worked out when this line runs: BaseTop plus OffsetBase,
            ' minus 3, read from Main after the combo and the label at slot 30 have been added.
            ' Any call moved between those and this line could change both values.
            Menu_Buttons(31) = Main.AddLabel(StringTable.GetResourceString(27325), Main.BaseTop + Main.OffsetBase - 3)
            Main.BeginUpdate()
            Menu_Buttons(418) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949195), StringTable.GetResourceString(949220), 100)
            Main.EndUpdate()
            Menu_Buttons(32) = Main.AddLabel(StringTable.GetResourceString(949220))
            Menu_Buttons(33) = Main.AddLabel(StringTable.GetResourceString(89550), Main.BaseTop + Main.OffsetBase - 3)
            Main.BeginUpdate()
            ' Second panel of the branch, opened with only two numbers and no trailing True.
            Main.AddPanel(120, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            ' The number passed here, 112, is the same as the slot filled two lines later by
            ' AddCheckBoxOnly. Codes 250, 150 and the 597 group pass 144 and fill slot 144, so the
            ' argument and the slot change together.
            Menu_Buttons(28) = Main.AddNumberedCheckBox(112)
            Main.EndUpdate()
            Menu_Buttons(112) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            ' The array itself is passed, and arrays are reference types, so any slot the helper
            ' writes appears in the caller's Menu_Buttons. It runs after slot 112 is filled and
            ' before the first, third and second check boxes. Code 252 passes OneGroupN, and every
            ' other branch that calls it passes TwoGroupN.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Menu_Buttons, Main)
            ' Every branch that builds these four calls makes them in the order first, third,
            ' subtitle, second. The slots for the first check box and the subtitle are 161 and 417
            ' here, 170 and 341 for codes 250, 150 and the 597 group, and 163 and 304 for code
            ' 252.
            Menu_Buttons(161) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(417) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            ' Six output items share the argument tail 5, 3361, 2331, 0, 0, 0, and only the text
            ' key and slot differ. The first two texts are the Power and Alpha label keys used by
            ' the ranges at slots 9 and 8.
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(408) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(949241), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(145) = Main.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(331) = Main.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(342) = Main.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            ' The TextBox2 at slot 13, with 510, 0 and 80, is built the same way in each branch
            ' except code 199.
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' AddPlainButtons receives the array, Main, 150, section kind Code3 and a number for
            ' this code (670 here, 678 for code 159). Codes 250, 150 and the 597 group pass Code1
            ' with their own numbers, and code 252 calls AddSmallButtons instead.
            PanelBuilder.AddPlainButtons(670, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code3)
            ' Third panel, holding the split options, the list options and two columns of combos.
            Main.AddPanel(170, 150)
            Menu_Buttons(18) = Main.AddSplitOptions()
            Main.SetSize(120, 60)
            ' The list options mirror the output items above with the same text keys, but their
            ' argument tail ends in 2332 instead of 2331. A new item usually needs a matching
            ' option in this block.
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(410) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(411) = Main.AddListOption(StringTable.GetResourceString(949262), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(339) = Main.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(340) = Main.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            ' Saved once here and restored after five combos. SetPosition(300, 70, 140) then
            ' places the second column relative to this saved point rather than below the first
            ' column's last combo.
            Main.SaveCursor()
            Main.SetSize(80, 140)
            ' These combos reuse earlier label keys as content. Slot 155 uses the Alpha label and
            ' slot 157 the Power label. In the second column, slots 153, 154 and 337 reuse the
            ' labels of the ranges at slots 317, 117 and 118.
            Menu_Buttons(150) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949271), StringTable.GetResourceString(846552))
            Menu_Buttons(155) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949302), StringTable.GetResourceString(949329))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949340), StringTable.GetResourceString(949367))
            Main.RestoreCursor()
            Main.SetPosition(300, 70, 140)
            Menu_Buttons(336) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949378), StringTable.GetResourceString(948591))
            Menu_Buttons(154) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949403), StringTable.GetResourceString(948598))
            Menu_Buttons(337) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            Menu_Buttons(338) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949428), StringTable.GetResourceString(949455))
         Case 159
            Title = StringTable.GetResourceString(878039)
            Ubound_Menu_Buttons = 418
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            ' The first panel is opened with four arguments, 195, 270, -4 and True, unlike code
            ' 158's three. A size change made to one branch does not carry over to the other.
            Main.AddPanel(195, 270, -4, True)
            sField1 = StringTable.GetResourceString(948323)
            sField2 = StringTable.GetResourceString(948354)
            sField3 = StringTable.GetResourceString(948385)
            sField4 = StringTable.GetResourceString(948426)
            sField5 = StringTable.GetResourceString(948467)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            ' Same joined list as code 158, but BuildSummary gets 2089 in place of 2126.
            Menu_Buttons(1) = Main.BuildSummary(4, 2089, Main.FormatList(sFields, ""), 170)
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948502), StringTable.GetResourceString(878214), 130)
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            sField1 = StringTable.GetResourceString(919854)
            sField2 = StringTable.GetResourceString(933600)
            sField3 = StringTable.GetResourceString(933635)
            sField4 = StringTable.GetResourceString(933672)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4
            Menu_Buttons(313) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948523), StringTable.GetResourceString(841932) & sFields, 335)
            ' Slot 6 here passes 1794 where code 158 passes 309. It uses the same label key as
            ' codes 250, 150 and the 597 group.
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3052)
            Menu_Buttons(317) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948591), StringTable.GetResourceString(2701), 1794, 3053)
            Menu_Buttons(117) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948598), StringTable.GetResourceString(2701), 1794, 3055)
            Menu_Buttons(118) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3054)
            Menu_Buttons(329) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3058)
            Menu_Buttons(330) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(948605), StringTable.GetResourceString(2696), 1877, 3057)
            sField1 = StringTable.GetResourceString(920022)
            sField2 = StringTable.GetResourceString(920061)
            sField3 = StringTable.GetResourceString(920090)
            sField4 = StringTable.GetResourceString(920119)
            sField5 = StringTable.GetResourceString(920148)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            Menu_Buttons(323) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(948652), StringTable.GetResourceString(841932) & sFields, 335)
            Menu_Buttons(320) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948591), StringTable.GetResourceString(2701), 1794, 3053)
            Menu_Buttons(321) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(948598), StringTable.GetResourceString(2701), 1794, 3055)
            Menu_Buttons(322) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3056)
            Menu_Buttons(328) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(948605), StringTable.GetResourceString(2696), 1877, 3057)
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(308) = Main.AddCheckOption(StringTable.GetResourceString(948675))
            ' The two AUC ranges pass 1619 and 1620 where code 158 passes 1617 and 1618, with new
            ' label keys. The ListBox2 controls at slots 326 and 327 again take those new keys as
            ' content, so the pairing described for code 158 still holds.
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.AUC, StringTable.GetResourceString(949472), StringTable.GetResourceString(918124), 668, 1619)
            Main.EndUpdate()
            Menu_Buttons(326) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(949525), StringTable.GetResourceString(949472), 130)
            Main.BeginUpdate()
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.AUC, StringTable.GetResourceString(949548), StringTable.GetResourceString(948849), 668, 1620)
            Main.EndUpdate()
            Menu_Buttons(327) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(949601), StringTable.GetResourceString(949548), 130)
            Main.BeginUpdate()
            ' This check option goes to slot 311 here, while code 158 stores the same text at slot
            ' 309. In this branch, slot 309 is filled by a different check option further down.
            Menu_Buttons(311) = Main.AddCheckOption(StringTable.GetResourceString(948891))
            ' Slot 5 is built as List_42 here rather than ListBox2, and combos 10 and 123 follow
            ' it inside the same update bracket.
            Menu_Buttons(5) = Main.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(948916), StringTable.GetResourceString(949624), 150)
            Menu_Buttons(10) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949721), StringTable.GetResourceString(949746), 100)
            Menu_Buttons(123) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949775), StringTable.GetResourceString(949800), 100)
            Menu_Buttons(310) = Main.AddCheckOption(StringTable.GetResourceString(949096))
            Menu_Buttons(115) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949149), StringTable.GetResourceString(949174), 100)
            Main.EndUpdate()
            Menu_Buttons(30) = Main.AddLabel(StringTable.GetResourceString(949174))
            Menu_Buttons(31) = Main.AddLabel(StringTable.GetResourceString(27325), Main.BaseTop + Main.OffsetBase - 3)
            Main.BeginUpdate()
            Menu_Buttons(418) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949195), StringTable.GetResourceString(949220), 100)
            Main.EndUpdate()
            Menu_Buttons(32) = Main.AddLabel(StringTable.GetResourceString(949220))
            Menu_Buttons(33) = Main.AddLabel(StringTable.GetResourceString(89550), Main.BaseTop + Main.OffsetBase - 3)
            Main.BeginUpdate()
            ' These three controls, at slots 309, 128 and 142, exist only in code 159. They are
            ' added before the second panel opens, so they sit at the end of the first panel's
            ' control sequence.
            Menu_Buttons(309) = Main.AddCheckOption(StringTable.GetResourceString(949829))
            Menu_Buttons(128) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949854), StringTable.GetResourceString(949879), 100)
            Menu_Buttons(142) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949906), StringTable.GetResourceString(949931), 100)
            Main.AddPanel(120, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            Menu_Buttons(28) = Main.AddNumberedCheckBox(112)
            Main.EndUpdate()
            Menu_Buttons(112) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            ' Same placement and procedure type as in code 158: after slot 112 is filled and
            ' before the three numbered check boxes.
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Menu_Buttons, Main)
            Menu_Buttons(161) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(417) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(408) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(949241), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(145) = Main.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(331) = Main.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(342) = Main.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' Differs from code 158 only in the first argument, 678 against 670.
            PanelBuilder.AddPlainButtons(678, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code3)
            Main.AddPanel(170, 150)
            Menu_Buttons(18) = Main.AddSplitOptions()
            Main.SetSize(120, 60)
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(410) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(411) = Main.AddListOption(StringTable.GetResourceString(949262), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(339) = Main.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(340) = Main.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            Main.SaveCursor()
            Main.SetSize(80, 140)
            Menu_Buttons(150) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949271), StringTable.GetResourceString(846552))
            Menu_Buttons(155) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            ' Slot 151 takes the keys that code 158 gives to slot 152, and slot 152 gets keys of
            ' its own.
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949340), StringTable.GetResourceString(949367))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949958), StringTable.GetResourceString(949985))
            Main.RestoreCursor()
            Main.SetPosition(300, 70, 140)
            Menu_Buttons(336) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949378), StringTable.GetResourceString(948591))
            Menu_Buttons(154) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949403), StringTable.GetResourceString(948598))
            Menu_Buttons(337) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            Menu_Buttons(338) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(949428), StringTable.GetResourceString(949455))
         ' Code 199 builds a different dialog: 117 slots, two blocks of labels in columns, and
         ' further panels with list boxes, combos and a histogram button. It uses no field lists
         ' and calls no PanelBuilder helper, and it is the only branch that reads xPos and
         ' yOffset.
         Case 199
            Title = StringTable.GetResourceString(949996)
            ' Slot 116, a label in the first column block, is the highest index written here.
            Ubound_Menu_Buttons = 116
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            Main.AddPanel(190, 120, -3, False)
            Menu_Buttons(103) = Main.AddCaption(StringTable.GetResourceString(950069))
            Menu_Buttons(109) = Main.AddTitleLabel(StringTable.GetResourceString(950100))
            ' Unlike the other branches' TextBox2 calls, this one passes five trailing numbers:
            ' 590, 0, 3, 100 and 0.
            Menu_Buttons(1) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(950183), StringTable.GetResourceString(950206), 590, 0, 3, 100, 0)
            Menu_Buttons(104) = Main.BuildVertSpacer(5)
            Menu_Buttons(3) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(950301), StringTable.GetResourceString(950328))
            Main.EndUpdate()
            ' BuildWideControl runs alone between EndUpdate and BeginUpdate. It takes two resource
            ' keys, 3347, 2371, an empty string and 120, 403 and 105.
            Menu_Buttons(40) = Main.BuildWideControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841640), StringTable.GetResourceString(841665), 3347, 2371, "", 120, 403, 105)
            Main.BeginUpdate()
            Menu_Buttons(80) = Main.AddCaption(StringTable.GetResourceString(950383))
            Menu_Buttons(7) = Main.AddCheckOption(StringTable.GetResourceString(180409), 420)
            Main.EndUpdate()
            ' Slot 16 is added outside the update bracket with two numbers, 170 and 471, while
            ' slot 7 inside the bracket passes only 420.
            Menu_Buttons(16) = Main.AddCheckOption(StringTable.GetResourceString(180570), 170, 471)
            Main.BeginUpdate()
            ' Saved once and restored before the second and third columns, so columns at x = 35,
            ' 232 and 470 all begin at the same saved point. The first label of each column passes
            ' only its x. Each following label passes x, 0 and yOffset = -7.
            Main.SaveCursor()
            xPos = 35
            yOffset = -7
            Menu_Buttons(6) = Main.AddLabel(StringTable.GetResourceString(950410), xPos)
            Menu_Buttons(8) = Main.AddLabel(StringTable.GetResourceString(950451), xPos, 0, yOffset)
            Menu_Buttons(9) = Main.AddLabel(StringTable.GetResourceString(950504), xPos, 0, yOffset)
            Menu_Buttons(10) = Main.AddLabel(StringTable.GetResourceString(950547), xPos, 0, yOffset)
            Menu_Buttons(115) = Main.AddLabel(StringTable.GetResourceString(950582), xPos, 0, yOffset)
            Menu_Buttons(11) = Main.AddLabel(StringTable.GetResourceString(950629), xPos, 0, yOffset)
            Menu_Buttons(12) = Main.AddLabel(StringTable.GetResourceString(950668), xPos, 0, yOffset)
            Menu_Buttons(37) = Main.AddLabel(StringTable.GetResourceString(950703), xPos, 0, yOffset)
            Menu_Buttons(77) = Main.AddLabel(StringTable.GetResourceString(950750), xPos, 0, yOffset)
            Menu_Buttons(79) = Main.AddLabel(StringTable.GetResourceString(950787), xPos, 0, yOffset)
            Menu_Buttons(71) = Main.AddLabel(StringTable.GetResourceString(950836), xPos, 0, yOffset)
            Main.RestoreCursor()
            ' Only xPos changes between columns. yOffset keeps -7 for the rest of the branch and
            ' is only adjusted inline below.
            xPos = 232
            Menu_Buttons(38) = Main.AddLabel(StringTable.GetResourceString(950875), xPos)
            Menu_Buttons(74) = Main.AddLabel(StringTable.GetResourceString(950926), xPos, 0, yOffset)
            Menu_Buttons(39) = Main.AddLabel(StringTable.GetResourceString(950967), xPos, 0, yOffset)
            Menu_Buttons(72) = Main.AddLabel(StringTable.GetResourceString(951008), xPos, 0, yOffset)
            Menu_Buttons(13) = Main.AddLabel(StringTable.GetResourceString(951051), xPos, 0, yOffset)
            Menu_Buttons(116) = Main.AddLabel(StringTable.GetResourceString(951084), xPos, 0, yOffset)
            Menu_Buttons(5) = Main.AddLabel(StringTable.GetResourceString(951105), xPos, 0, yOffset)
            Menu_Buttons(76) = Main.AddLabel(StringTable.GetResourceString(951164), xPos, 0, yOffset)
            Menu_Buttons(14) = Main.AddLabel(StringTable.GetResourceString(951199), xPos, 0, yOffset)
            Menu_Buttons(75) = Main.AddLabel(StringTable.GetResourceString(951238), xPos, 0, yOffset)
            Menu_Buttons(15) = Main.AddLabel(StringTable.GetResourceString(951281), xPos, 0, yOffset)
            ' PushState(True) comes before the last RestoreCursor and PopState(True) after the
            ' third column. The third column's labels are therefore the only ones between the push
            ' and the pop, and the second block repeats this bracket around its third column.
            Main.PushState(True)
            Main.RestoreCursor()
            xPos = 470
            Menu_Buttons(17) = Main.AddLabel(StringTable.GetResourceString(951320), xPos)
            Menu_Buttons(73) = Main.AddLabel(StringTable.GetResourceString(951349), xPos, 0, yOffset)
            Menu_Buttons(18) = Main.AddLabel(StringTable.GetResourceString(951388), xPos, 0, yOffset)
            Menu_Buttons(19) = Main.AddLabel(StringTable.GetResourceString(951419), xPos, 0, yOffset)
            Menu_Buttons(36) = Main.AddLabel(StringTable.GetResourceString(951446), xPos, 0, yOffset)
            Main.PopState(True)
            Menu_Buttons(20) = Main.AddCaption(StringTable.GetResourceString(951503))
            ' Slot 91 passes one number, 110, inside the bracket. Slot 78 then passes 470 and 165
            ' outside it, the same split used for slots 7 and 16 above.
            Menu_Buttons(91) = Main.AddCheckOption(StringTable.GetResourceString(951522), 110)
            Main.EndUpdate()
            Menu_Buttons(78) = Main.AddCheckOption(StringTable.GetResourceString(951531), 470, 165)
            Main.BeginUpdate()
            ' Second label block, with columns at x = 35, 162 and 405. It has four labels in the
            ' first column, five in the second and three in the third.
            Main.SaveCursor()
            xPos = 35
            Menu_Buttons(101) = Main.AddLabel(StringTable.GetResourceString(951598), xPos)
            Menu_Buttons(110) = Main.AddLabel(StringTable.GetResourceString(951623), xPos, 0, yOffset)
            Menu_Buttons(111) = Main.AddLabel(StringTable.GetResourceString(951644), xPos, 0, yOffset)
            Menu_Buttons(112) = Main.AddLabel(StringTable.GetResourceString(951659), xPos, 0, yOffset)
            Main.RestoreCursor()
            xPos = 162
            Menu_Buttons(34) = Main.AddLabel(StringTable.GetResourceString(951684), xPos)
            Menu_Buttons(35) = Main.AddLabel(StringTable.GetResourceString(951749), xPos, 0, yOffset)
            Menu_Buttons(33) = Main.AddLabel(StringTable.GetResourceString(951810), xPos, 0, yOffset)
            Menu_Buttons(31) = Main.AddLabel(StringTable.GetResourceString(951861), xPos, 0, yOffset)
            Menu_Buttons(32) = Main.AddLabel(StringTable.GetResourceString(951898), xPos, 0, yOffset)
            Main.PushState(True)
            Main.RestoreCursor()
            xPos = 405
            Menu_Buttons(81) = Main.AddLabel(StringTable.GetResourceString(951921), xPos)
            ' yOffset - 5 evaluates to -12 while yOffset is still -7. Only these two labels in the
            ' third column use this larger step.
            Menu_Buttons(83) = Main.AddLabel(StringTable.GetResourceString(952012), xPos, 0, yOffset - 5)
            Menu_Buttons(102) = Main.AddLabel(StringTable.GetResourceString(952095), xPos, 0, yOffset - 5)
            Main.PopState(True)
            Menu_Buttons(84) = Main.AddCaption(StringTable.GetResourceString(952184))
            ' After this save, labels 85, 86 and 87 are added inside the update bracket, with 86
            ' and 87 passing x 0 and yOffset. Labels 90, 88 and 89 are added at x 255, each alone
            ' between an EndUpdate and the next BeginUpdate. No RestoreCursor follows in this
            ' branch.
            Main.SaveCursor()
            xPos = 255
            Menu_Buttons(85) = Main.AddLabel(StringTable.GetResourceString(952251))
            Main.EndUpdate()
            Menu_Buttons(90) = Main.AddLabel(StringTable.GetResourceString(952306), xPos)
            Main.BeginUpdate()
            Menu_Buttons(86) = Main.AddLabel(StringTable.GetResourceString(952353), 0, 0, yOffset)
            Main.EndUpdate()
            Menu_Buttons(88) = Main.AddLabel(StringTable.GetResourceString(952426), xPos)
            Main.BeginUpdate()
            Menu_Buttons(87) = Main.AddLabel(StringTable.GetResourceString(952481), 0, 0, yOffset)
            Main.EndUpdate()
            Menu_Buttons(89) = Main.AddLabel(StringTable.GetResourceString(952508), xPos)
            Main.BeginUpdate()
            ' Output panel: tool button 108 receives OutputSpreadsheet with 0 and 2907, and slot
            ' 30 is a TextBoxSingleVar_49.
            Main.AddPanel(290, 200)
            Menu_Buttons(105) = Main.AddCaption(StringTable.GetResourceString(952587))
            Menu_Buttons(108) = Main.BuildToolButton(_ToolButton.OutputSpreadsheet, 0, 2907)
            Menu_Buttons(30) = Main.BuildControl(_ButtonType.TextBoxSingleVar_49, StringTable.GetResourceString(952672), StringTable.GetResourceString(952681))
            Menu_Buttons(4) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(952728), StringTable.GetResourceString(952749))
            Main.AddPanel(135, 100)
            Menu_Buttons(92) = Main.AddCaption(StringTable.GetResourceString(845779))
            ' This check box passes 1 and 226, while the other branches' first check box under the
            ' same caption key passes 1 and 1032.
            Menu_Buttons(28) = Main.AddCheckBox(StringTable.GetResourceString(952836), 1, 226)
            Menu_Buttons(97) = Main.AddThirdCheckBox()
            Menu_Buttons(94) = Main.AddCaption(StringTable.GetResourceString(952873))
            Menu_Buttons(24) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(952906), StringTable.GetResourceString(933016))
            Menu_Buttons(96) = Main.AddCaption(StringTable.GetResourceString(952921))
            Menu_Buttons(21) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(952972), StringTable.GetResourceString(952989), 120)
            Menu_Buttons(22) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(953022), StringTable.GetResourceString(953047))
            Menu_Buttons(23) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(953088), StringTable.GetResourceString(953115))
            Menu_Buttons(95) = Main.AddOutputHeader()
            ' These output items pass 10 where the other branches' items pass 5, with the rest of
            ' the tail unchanged.
            Menu_Buttons(25) = Main.AddListItem(StringTable.GetResourceString(847269), 10, 3361, 2331, 0, 0, 0)
            Menu_Buttons(26) = Main.AddListItem(StringTable.GetResourceString(953154), 10, 3361, 2331, 0, 0, 0)
            Menu_Buttons(27) = Main.AddListItem(StringTable.GetResourceString(953193), 10, 3361, 2331, 0, 0, 0)
            Main.AddPanel(170, 150)
            Menu_Buttons(93) = Main.AddCaption(StringTable.GetResourceString(87639))
            Menu_Buttons(29) = Main.AddCheckBox(StringTable.GetResourceString(953218), 1, 226)
            ' The branch ends with slot 54 added outside the bracket and a final BeginUpdate,
            ' which keeps the EndUpdate/BeginUpdate count of this branch matched.
            Menu_Buttons(53) = Main.BuildHistogramButton()
            Main.EndUpdate()
            Menu_Buttons(54) = Main.AddCheckBox(StringTable.GetResourceString(313414), 0, 1045, 166)
            Main.BeginUpdate()
         ' Code 250 builds a two-group layout with 345 slots. Its summary list has seven
         ' variables, its second group list has four fields, and it has two Ratio_GT0 ranges and a
         ' COV range. Its output items and list options are laid out in three columns.
         Case 250
            Title = StringTable.GetResourceString(878039)
            ' Slot 344, an output item below, is the highest index written by this branch.
            Ubound_Menu_Buttons = 344
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            Main.AddPanel(210, 270, True)
            sField1 = StringTable.GetResourceString(945861)
            sField2 = StringTable.GetResourceString(953247)
            sField3 = StringTable.GetResourceString(953278)
            sField4 = StringTable.GetResourceString(945909)
            sField5 = StringTable.GetResourceString(953301)
            sField6 = StringTable.GetResourceString(945884)
            ' Seven variables joined with six separators, in sField1 to sField7 order. Code 150
            ' builds the same string.
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5 & StringTable.GetResourceString(39637) & sField6 & StringTable.GetResourceString(39637) & sField7
            ' Only this branch calls BuildSummary without a trailing number. Every other call in
            ' the method passes a fourth argument: 170, 150, 120 or 180.
            Menu_Buttons(1) = Main.BuildSummary(3, 1968, Main.FormatList(sFields, ""))
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(900287), StringTable.GetResourceString(846788), 180)
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            ' The Alpha range uses a different second key here than codes 158, 159 and 252. Codes
            ' 150 and the 597 group share this one.
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            sField1 = StringTable.GetResourceString(919854)
            sField2 = StringTable.GetResourceString(933600)
            sField3 = StringTable.GetResourceString(933635)
            sField4 = StringTable.GetResourceString(933672)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4
            Menu_Buttons(313) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
            Menu_Buttons(317) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(117) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(118) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
            Menu_Buttons(329) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
            Menu_Buttons(330) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
            sField1 = StringTable.GetResourceString(920022)
            sField3 = StringTable.GetResourceString(920090)
            sField4 = StringTable.GetResourceString(920119)
            sField5 = StringTable.GetResourceString(920148)
            ' sField2 is left out of this join, so the list has four pieces and three separators.
            ' Whatever sField2 held from the previous list is not used.
            sFields = sField1 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            Menu_Buttons(323) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(320) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(321) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(322) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
            Menu_Buttons(328) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(306) = Main.AddCheckOption(StringTable.GetResourceString(230367))
            ' Both ranges are Ratio_GT0, with their own label keys and trailing pairs. Code 150
            ' reuses this layout but builds slot 3 as Ratio_NE1.
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.Ratio_GT0, StringTable.GetResourceString(846955), StringTable.GetResourceString(89536), 1016, 272)
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(89550), 959, 273)
            ' A spacer, a label and a check option come before the COV range at slot 4. Code 252
            ' uses the same sequence with its own label key and a different last number for the
            ' COV range.
            Menu_Buttons(40) = Main.BuildVertSpacer(10)
            Menu_Buttons(305) = Main.AddLabel(StringTable.GetResourceString(953326))
            Menu_Buttons(307) = Main.AddCheckOption(StringTable.GetResourceString(900514))
            Menu_Buttons(4) = Main.AddVariableRange(_RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2079)
            ' The second panel is 190 wide here and in code 150, against 120 for codes 158 and
            ' 159.
            Main.AddPanel(190, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            Menu_Buttons(28) = Main.AddNumberedCheckBox(144)
            Main.EndUpdate()
            Menu_Buttons(144) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Menu_Buttons, Main)
            Menu_Buttons(170) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(341) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            ' Nine output items in three columns of three. Each column starts from the cursor
            ' saved here and is moved with SetPosition(196, 50, 60) and then SetPosition(360, 120,
            ' 60). PushState and PopState enclose the second and third columns.
            Main.SaveCursor()
            Main.SetSize(60, 60)
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(308) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(922799), 5, 3361, 2331, 0, 0, 0)
            Main.PushState(True)
            Main.RestoreCursor()
            Main.SetPosition(196, 50, 60)
            Menu_Buttons(344) = Main.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(46) = Main.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(309) = Main.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
            Main.RestoreCursor()
            Main.SetPosition(360, 120, 60)
            Menu_Buttons(145) = Main.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(331) = Main.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(342) = Main.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
            Main.PopState(True)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' The button section here is Code1 with the number 1969.
            PanelBuilder.AddPlainButtons(1969, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
            Main.AddPanel(170, 150, True)
            Menu_Buttons(18) = Main.AddSplitOptions()
            ' The options repeat the three-column pattern with two options in each of the later
            ' columns, using SetPosition(200, 50, 60) and SetPosition(365, 117, 60).
            Main.SaveCursor()
            Main.SetSize(60, 60)
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(310) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(311) = Main.AddListOption(StringTable.GetResourceString(922799), 5, 3361, 2332, 0, 0, 0)
            Main.PushState(True)
            Main.RestoreCursor()
            Main.SetPosition(200, 50, 60)
            Menu_Buttons(343) = Main.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(312) = Main.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
            Main.RestoreCursor()
            Main.SetPosition(365, 117, 60)
            Menu_Buttons(339) = Main.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(340) = Main.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            Main.PopState(True)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            ' Combos are set in two columns of five from one saved cursor. The second column
            ' starts at SetPosition(300, 120, 140), which code 150 changes to 130 for its second
            ' number.
            Main.SaveCursor()
            Main.SetSize(70, 140)
            Menu_Buttons(336) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
            Menu_Buttons(158) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
            Menu_Buttons(337) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            Menu_Buttons(338) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
            Main.RestoreCursor()
            Main.SetPosition(300, 120, 140)
            Menu_Buttons(155) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(159) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900708), StringTable.GetResourceString(953468))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
            Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))
         ' Code 252 is a single-group layout with 308 slots. It has no group lists or group
         ' ranges, calls ParseFieldValues with OneGroupN, and uses AddSmallButtons.
         Case 252
            Title = StringTable.GetResourceString(878039)
            ' Slot 307, the check option before the COV range, is the highest index written here.
            Ubound_Menu_Buttons = 307
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            Main.AddPanel(202, 270, True)
            ' The summary list is a single resource key passed straight to FormatList, with no
            ' joined fields. BuildSummary gets 7, 978 and 150.
            Menu_Buttons(1) = Main.BuildSummary(7, 978, Main.FormatList(StringTable.GetResourceString(953501), ""), 150)
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(953649), StringTable.GetResourceString(878214), 180)
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            ' Slot 6 is an N_GE3 range here, where the two-group branches build slot 6 as NGroup.
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(900310), StringTable.GetResourceString(953670), 309, 2071)
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(306) = Main.AddCheckOption(StringTable.GetResourceString(230367))
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.Ratio_GT0, StringTable.GetResourceString(953701), StringTable.GetResourceString(89550), 973, 2081)
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.Ratio_GT0, StringTable.GetResourceString(869671), StringTable.GetResourceString(871349), 974, 2080)
            Menu_Buttons(40) = Main.BuildVertSpacer(10)
            Menu_Buttons(305) = Main.AddLabel(StringTable.GetResourceString(900380))
            Menu_Buttons(307) = Main.AddCheckOption(StringTable.GetResourceString(900514))
            Menu_Buttons(4) = Main.AddVariableRange(_RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2076)
            ' The second panel is only 90 wide in this branch.
            Main.AddPanel(90, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            Menu_Buttons(28) = Main.AddNumberedCheckBox(112)
            Main.EndUpdate()
            Menu_Buttons(112) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, Menu_Buttons, Main)
            Menu_Buttons(163) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(304) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(30) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(953734), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(31) = Main.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(46) = Main.AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' This is the only call to AddSmallButtons. It passes 979 and 150 but no section kind.
            PanelBuilder.AddSmallButtons(979, Menu_Buttons, Main, 150)
            Main.AddPanel(170, 150)
            Menu_Buttons(18) = Main.AddSplitOptions()
            ' A single column of four list options with no saved cursor.
            Main.SetSize(60, 60)
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(32) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(33) = Main.AddListOption(StringTable.GetResourceString(953734), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(34) = Main.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            ' Two columns of combos, the second placed with SetPosition(325, 105, 140). Combos 154
            ' and 157 reuse the Alpha and Power label keys.
            Main.SaveCursor()
            Main.SetSize(115, 140)
            Menu_Buttons(150) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900677), StringTable.GetResourceString(846552))
            Menu_Buttons(156) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
            Menu_Buttons(154) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            Main.RestoreCursor()
            Main.SetPosition(325, 105, 140)
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(953749), StringTable.GetResourceString(953772))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(953801))
            Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))
         ' Codes 597 and 603 take the same path. The only difference is that 597 adds the ListBox2
         ' at slot 10 and combo 150. Code 604 differs in the first panel width, the
         ' standard-deviation block, one list item, one list option, the button number and its
         ' last combos.
         Case 603, 604, 597
            Title = StringTable.GetResourceString(878039)
            Ubound_Menu_Buttons = 344
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            ' The first panel is 210 wide for 597 and 603 and 240 for 604. The rest of the branch
            ' uses the same panel sizes for all three.
            Select Case Ndx
               Case 597, 603
                  Main.AddPanel(210, 270, True)
               Case 604
                  Main.AddPanel(240, 270, True)
            End Select
            sField2 = StringTable.GetResourceString(945861)
            sField6 = StringTable.GetResourceString(945884)
            sField7 = StringTable.GetResourceString(945909)
            ' Three pieces with two separators, in the order sField6, sField7, sField2. The list
            ' order follows this join, not the variable numbering.
            sFields = sField6 & StringTable.GetResourceString(39637) & sField7 & StringTable.GetResourceString(39637) & sField2
            ' BuildSummary gets 1, 3311 and 120 for all three codes.
            Menu_Buttons(1) = Main.BuildSummary(1, 3311, Main.FormatList(sFields, ""), 120)
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(953830), StringTable.GetResourceString(846788), 150)
            ' Only code 597 builds the ListBox2 at slot 10. The other two codes leave that slot
            ' Nothing.
            If Ndx = 597 Then
               Menu_Buttons(10) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(936580), StringTable.GetResourceString(922947), 150)
            End If
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            sField1 = StringTable.GetResourceString(919854)
            sField2 = StringTable.GetResourceString(933600)
            sField3 = StringTable.GetResourceString(933635)
            sField4 = StringTable.GetResourceString(933672)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4
            Menu_Buttons(313) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
            Menu_Buttons(317) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(117) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(118) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
            Menu_Buttons(329) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
            Menu_Buttons(330) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
            sField1 = StringTable.GetResourceString(920022)
            sField2 = StringTable.GetResourceString(920061)
            sField3 = StringTable.GetResourceString(920090)
            sField4 = StringTable.GetResourceString(920119)
            sField5 = StringTable.GetResourceString(920148)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            Menu_Buttons(323) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(320) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(321) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(322) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
            Menu_Buttons(328) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(306) = Main.AddCheckOption(StringTable.GetResourceString(918653))
            ' Both ranges here are Unbounded, whereas codes 250 and 150 build slots 2 and 3 as
            ' ratio ranges.
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.Unbounded, StringTable.GetResourceString(921400), StringTable.GetResourceString(21503), 162, 275)
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.Unbounded, StringTable.GetResourceString(945951), StringTable.GetResourceString(9731), 163, 2288)
            Menu_Buttons(180) = Main.BuildVertSpacer(5)
            Menu_Buttons(181) = Main.AddLabel(StringTable.GetResourceString(920268))
            ' Codes 597 and 603 get one StdDevRange at slot 4. Code 604 gets its own check option
            ' key and two StdDevRange ranges at slots 4 and 112 with different last numbers. The
            ' tool button at slot 123 is the same for all three.
            Select Case Ndx
               Case 597, 603
                  Menu_Buttons(307) = Main.AddCheckOption(StringTable.GetResourceString(819895))
                  Menu_Buttons(123) = Main.BuildToolButton(_ToolButton.StdDev)
                  Menu_Buttons(4) = Main.AddVariableRange(_RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 3274)
               Case 604
                  Menu_Buttons(307) = Main.AddCheckOption(StringTable.GetResourceString(909433))
                  Menu_Buttons(123) = Main.BuildToolButton(_ToolButton.StdDev)
                  Menu_Buttons(4) = Main.AddVariableRange(_RangeType.StdDevRange, StringTable.GetResourceString(920321), StringTable.GetResourceString(21503), 1773, 2286)
                  Menu_Buttons(112) = Main.AddVariableRange(_RangeType.StdDevRange, StringTable.GetResourceString(920392), StringTable.GetResourceString(21503), 1773, 2287)
            End Select
            ' The second panel is 255 wide, wider than in codes 250 and 150.
            Main.AddPanel(255, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            Menu_Buttons(28) = Main.AddNumberedCheckBox(144)
            Main.EndUpdate()
            Menu_Buttons(144) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Menu_Buttons, Main)
            Menu_Buttons(170) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(341) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            ' Output items in three columns of three, three and two. The columns are placed with
            ' SetPosition(190, 135, 60) and then SetPosition(432, 120, 60), both starting from the
            ' cursor saved here.
            Main.SaveCursor()
            Main.SetSize(60, 60)
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(308) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(921659), 5, 3361, 2331, 0, 0, 0)
            Main.PushState(True)
            Main.RestoreCursor()
            Main.SetPosition(190, 135, 60)
            Menu_Buttons(343) = Main.AddListItem(StringTable.GetResourceString(846024), 5, 3361, 2331, 0, 0, 0)
            ' Only the text key of slot 309 depends on the code. The slot and the argument tail
            ' stay the same.
            Select Case Ndx
               Case 597, 603
                  Menu_Buttons(309) = Main.AddListItem(StringTable.GetResourceString(202501), 5, 3361, 2331, 0, 0, 0)
               Case 604
                  Menu_Buttons(309) = Main.AddListItem(StringTable.GetResourceString(910272), 5, 3361, 2331, 0, 0, 0)
            End Select
            Menu_Buttons(145) = Main.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
            Main.RestoreCursor()
            Main.SetPosition(432, 120, 60)
            Menu_Buttons(331) = Main.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(342) = Main.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
            Main.PopState(True)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' Both codes use Code1. The first argument is 3313 for 597 and 603 and 1983 for 604.
            Select Case Ndx
               Case 597, 603
                  PanelBuilder.AddPlainButtons(3313, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
               Case 604
                  PanelBuilder.AddPlainButtons(1983, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
            End Select
            Main.AddPanel(170, 150, True)
            Menu_Buttons(18) = Main.AddSplitOptions()
            ' A single column of seven list options. The only code-dependent one is slot 312,
            ' whose text key matches the one chosen for slot 309 above.
            Main.SetSize(140, 60)
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(310) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(311) = Main.AddListOption(StringTable.GetResourceString(921659), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(344) = Main.AddListOption(StringTable.GetResourceString(846024), 5, 3361, 2332, 0, 0, 0)
            Select Case Ndx
               Case 597, 603
                  Menu_Buttons(312) = Main.AddListOption(StringTable.GetResourceString(202501), 5, 3361, 2332, 0, 0, 0)
               Case 604
                  Menu_Buttons(312) = Main.AddListOption(StringTable.GetResourceString(910272), 5, 3361, 2332, 0, 0, 0)
            End Select
            Menu_Buttons(339) = Main.AddListOption(StringTable.GetResourceString(953853), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(340) = Main.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            Main.SaveCursor()
            Main.SetSize(70, 140)
            ' Only code 597 calls SetWidth(80) and adds combo 150 before the shared combos. Codes
            ' 603 and 604 start this column directly with slot 336.
            If Ndx = 597 Then
               Main.SetWidth(80)
               Menu_Buttons(150) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(946016), StringTable.GetResourceString(846552))
            End If
            Menu_Buttons(336) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
            Menu_Buttons(158) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
            Menu_Buttons(337) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            Menu_Buttons(338) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
            Main.RestoreCursor()
            ' The second combo column starts at SetPosition(310, 60, 140). Slot 151 takes the key
            ' of the list item at slot 22 as its content.
            Main.SetPosition(310, 60, 140)
            Menu_Buttons(159) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            Menu_Buttons(155) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(948259), StringTable.GetResourceString(921659))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920659), StringTable.GetResourceString(920682))
            ' Code 604 fills both slots 153 and 154 with its own keys. Codes 597 and 603 fill only
            ' slot 153.
            Select Case Ndx
               Case 597, 603
                  Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920687), StringTable.GetResourceString(903577))
               Case 604
                  Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910557), StringTable.GetResourceString(910580))
                  Menu_Buttons(154) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(910587), StringTable.GetResourceString(910610))
            End Select
         ' Code 150 follows code 250 call for call. It differs in the first panel width of 205,
         ' its summary numbers, its slot 7 label key, the first key and trailing pairs of the
         ' ranges at slots 2 and 3, the label of the third output item and option, the button
         ' number and some combo keys and positions.
         Case 150
            Title = StringTable.GetResourceString(878039)
            Ubound_Menu_Buttons = 344
            ReDim Menu_Buttons(Ubound_Menu_Buttons)
            Main.AddPanel(205, 270, True)
            sField1 = StringTable.GetResourceString(945861)
            sField2 = StringTable.GetResourceString(953247)
            sField3 = StringTable.GetResourceString(953278)
            sField4 = StringTable.GetResourceString(945909)
            sField5 = StringTable.GetResourceString(953301)
            sField6 = StringTable.GetResourceString(945884)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5 & StringTable.GetResourceString(39637) & sField6 & StringTable.GetResourceString(39637) & sField7
            ' Same seven-piece list as code 250, but BuildSummary gets 3, 1986 and a fourth
            ' argument of 180.
            Menu_Buttons(1) = Main.BuildSummary(3, 1986, Main.FormatList(sFields, ""), 180)
            Menu_Buttons(302) = Main.AddCaption(StringTable.GetResourceString(177716))
            Menu_Buttons(7) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(953866), StringTable.GetResourceString(846788), 180)
            Menu_Buttons(38) = Main.AddCaption(StringTable.GetResourceString(247586))
            Menu_Buttons(39) = Main.AddCaption(StringTable.GetResourceString(277655))
            Menu_Buttons(292) = Main.AddCaption(StringTable.GetResourceString(841678))
            Menu_Buttons(9) = Main.AddVariableRange(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
            Menu_Buttons(8) = Main.AddVariableRange(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)
            Menu_Buttons(293) = Main.AddCaption(StringTable.GetResourceString(301357))
            sField1 = StringTable.GetResourceString(919854)
            sField2 = StringTable.GetResourceString(933600)
            sField3 = StringTable.GetResourceString(933635)
            sField4 = StringTable.GetResourceString(933672)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField2 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4
            Menu_Buttons(313) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(6) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)
            Menu_Buttons(317) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(117) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(118) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)
            Menu_Buttons(329) = Main.AddVariableRange(_RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
            Menu_Buttons(330) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)
            sField1 = StringTable.GetResourceString(920022)
            sField3 = StringTable.GetResourceString(920090)
            sField4 = StringTable.GetResourceString(920119)
            sField5 = StringTable.GetResourceString(920148)
            sFields = sField1 & StringTable.GetResourceString(39637) & sField3 & StringTable.GetResourceString(39637) & sField4 & StringTable.GetResourceString(39637) & sField5
            Menu_Buttons(323) = Main.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(842243), StringTable.GetResourceString(841932) & sFields, 325)
            Menu_Buttons(320) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842014), StringTable.GetResourceString(2701), 1794, 1064)
            Menu_Buttons(321) = Main.AddVariableRange(_RangeType.NGroup, StringTable.GetResourceString(842021), StringTable.GetResourceString(2701), 1794, 3284)
            Menu_Buttons(322) = Main.AddVariableRange(_RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)
            Menu_Buttons(328) = Main.AddVariableRange(_RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)
            Menu_Buttons(294) = Main.AddCaption(StringTable.GetResourceString(824698))
            Menu_Buttons(306) = Main.AddCheckOption(StringTable.GetResourceString(230367))
            Menu_Buttons(2) = Main.AddVariableRange(_RangeType.Ratio_GT0, StringTable.GetResourceString(921400), StringTable.GetResourceString(89536), 1016, 277)
            ' Slot 3 is a Ratio_NE1 range here, where code 250 uses Ratio_GT0, with its own keys
            ' and the pair 191 and 278.
            Menu_Buttons(3) = Main.AddVariableRange(_RangeType.Ratio_NE1, StringTable.GetResourceString(869671), StringTable.GetResourceString(867905), 191, 278)
            Menu_Buttons(40) = Main.BuildVertSpacer(10)
            Menu_Buttons(305) = Main.AddLabel(StringTable.GetResourceString(900380))
            Menu_Buttons(307) = Main.AddCheckOption(StringTable.GetResourceString(900514))
            Menu_Buttons(4) = Main.AddVariableRange(_RangeType.COV, StringTable.GetResourceString(900563), StringTable.GetResourceString(89543), 962, 2079)
            Main.AddPanel(190, 60)
            Menu_Buttons(296) = Main.AddCaption(StringTable.GetResourceString(845779))
            Menu_Buttons(11) = Main.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
            Menu_Buttons(28) = Main.AddNumberedCheckBox(144)
            Main.EndUpdate()
            Menu_Buttons(144) = Main.AddCheckBoxOnly()
            Main.BeginUpdate()
            PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, Menu_Buttons, Main)
            Menu_Buttons(170) = Main.AddFirstCheckBox()
            Menu_Buttons(90) = Main.AddThirdCheckBox()
            Menu_Buttons(341) = Main.AddSubTitle()
            Menu_Buttons(47) = Main.AddSecondCheckBox()
            Menu_Buttons(300) = Main.AddOutputHeader()
            Main.SaveCursor()
            Main.SetSize(60, 60)
            Menu_Buttons(20) = Main.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(308) = Main.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(22) = Main.AddListItem(StringTable.GetResourceString(921659), 5, 3361, 2331, 0, 0, 0)
            Main.PushState(True)
            Main.RestoreCursor()
            Main.SetPosition(196, 50, 60)
            Menu_Buttons(344) = Main.AddListItem(StringTable.GetResourceString(870509), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(46) = Main.AddListItem(StringTable.GetResourceString(868819), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(309) = Main.AddListItem(StringTable.GetResourceString(900651), 5, 3361, 2331, 0, 0, 0)
            Main.RestoreCursor()
            Main.SetPosition(360, 120, 60)
            Menu_Buttons(145) = Main.AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(331) = Main.AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
            Menu_Buttons(342) = Main.AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)
            Main.PopState(True)
            Menu_Buttons(301) = Main.AddCaption(StringTable.GetResourceString(846160))
            Menu_Buttons(13) = Main.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
            ' The button section is Code1 with the number 1987.
            PanelBuilder.AddPlainButtons(1987, Menu_Buttons, Main, 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)
            Main.AddPanel(170, 150, True)
            Menu_Buttons(18) = Main.AddSplitOptions()
            Main.SaveCursor()
            Main.SetSize(60, 60)
            Menu_Buttons(21) = Main.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(310) = Main.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(311) = Main.AddListOption(StringTable.GetResourceString(921659), 5, 3361, 2332, 0, 0, 0)
            Main.PushState(True)
            Main.RestoreCursor()
            Main.SetPosition(200, 50, 60)
            Menu_Buttons(343) = Main.AddListOption(StringTable.GetResourceString(868819), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(312) = Main.AddListOption(StringTable.GetResourceString(900651), 5, 3361, 2332, 0, 0, 0)
            Main.RestoreCursor()
            Main.SetPosition(365, 117, 60)
            Menu_Buttons(339) = Main.AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
            Menu_Buttons(340) = Main.AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
            Main.PopState(True)
            Menu_Buttons(19) = Main.AddCaption(StringTable.GetResourceString(846438))
            Main.SaveCursor()
            Main.SetSize(70, 140)
            Menu_Buttons(336) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
            Menu_Buttons(157) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
            Menu_Buttons(158) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
            Menu_Buttons(337) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
            Menu_Buttons(338) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
            Main.RestoreCursor()
            ' The second combo column starts at SetPosition(300, 130, 140), ten more in its second
            ' number than code 250. Slot 151 gets keys that code 250 does not use.
            Main.SetPosition(300, 130, 140)
            Menu_Buttons(155) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
            Menu_Buttons(159) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
            Menu_Buttons(151) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(948259), StringTable.GetResourceString(948284))
            Menu_Buttons(152) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900782), StringTable.GetResourceString(869671))
            Menu_Buttons(153) = Main.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(900805), StringTable.GetResourceString(900651))
      End Select
   End Sub
End Module
