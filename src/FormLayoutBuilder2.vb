Imports Pass2023.Enums

''' <summary>
''' Builds the control layout of one of five dialogs by calling layout methods on the
''' PanelBuilder.PanelContext passed in and storing each returned string in a numbered slot of
''' buttonList. Each case sets the title, resizes buttonList to lastLine, and then starts three
''' sections with AddPanel. The first section holds summary, headings, range inputs and action
''' buttons; the second holds check boxes, the ParseFieldValues call, list items, a text box and
''' small buttons; the third holds list options and combo controls. The context carries state
''' between calls: SaveCursor/RestoreCursor with SetPosition, EndUpdate/BeginUpdate and
''' PushState/PopState come in pairs, and each pair depends on the calls placed between them. The
''' same slot number can hold different controls in different dialogs, so code that reads buttonList
''' needs the dialog id as well.
''' </summary>
Module FormLayoutBuilder2
	''' <summary>
	''' Fills the caller's title, lastLine and buttonList for one dialog id. Only ids 620 to 624 are
	''' handled; for any other id nothing is assigned, so title, lastLine and buttonList keep what
	''' the caller passed in. tabDialogId is read but never changed. The calls on changeLogo run in
	''' sequence, and the calls that return nothing (SaveCursor, RestoreCursor, SetPosition,
	''' SetSize, SetWidth, BeginUpdate, EndUpdate) sit between the control calls, so keep each one
	''' at its place relative to the controls around it.
	''' </summary>
	Public Sub BuildFormLayout(ByRef tabDialogId As Integer, ByRef title As String, ByRef lastLine As Integer, ByRef buttonList() As String, ByRef changeLogo As PanelBuilder.PanelContext)

		' Each Case is its own block scope in Visual Basic. That is why summaryList, cellList,
		' panelWidth, labelLeft and listWidth can be declared again in several Cases.
		Select Case tabDialogId
            ' Dialog 620 follows slot 306 with two Unbounded inputs and a list control in slot 30.
            ' At that point 621 and 622 place four labels and four inputs, and 623 places a cell
            ' list and five inputs. Apart from these slots, the order of its calls matches 621 to
            ' 623.
            Case 620
                ' All five dialogs use this same title resource.
                title = StringTable.GetResourceString(878039)  'By Default
                ' 1 + 306 = 307, the highest slot this case fills, which is the action button in
                ' buttonList(307). ReDim buttonList(307) gives slots 0 to 307, so using a slot
                ' above 307 without raising lastLine throws IndexOutOfRangeException.
                lastLine = 1 + 306    'end of the form
                ' ReDim without Preserve drops whatever the caller's array held, so every slot
                ' this case does not set is Nothing. Slot 0 is never set by this method. The ReDim
                ' has to run before the first buttonList assignment and before ParseFieldValues
                ' receives the array.
                ReDim buttonList(lastLine)

                ' The three AddPanel calls split every case into sections, and controls are
                ' created in call order after the most recent AddPanel. Moving a line across an
                ' AddPanel changes which section it follows. Here AddPanel takes three arguments,
                ' while 621 and 622 pass an extra -1 before True.
                changeLogo.AddPanel(188, 270, True)
                ' summaryList holds the FormatList result for one resource with an empty second
                ' argument. It is used only by the BuildSummary call on the next line.
                Dim summaryList As String = changeLogo.FormatList(StringTable.GetResourceString(1119240), "")
                ' Slot 1 holds the summary in 620 to 623. Dialog 624 stores its summary in slot 10
                ' instead, through the three-argument form of BuildSummary.
                buttonList(1) = changeLogo.BuildSummary(1, 2897, 1022, summaryList, 150)
                ' Slot 88 gets the same resource and the arguments 500, 6, 0, 1 in 620 to 623.
                ' Dialog 624 passes labelWidth, 350, instead of 500 and fills slot 89 as well.
                buttonList(88) = changeLogo.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)

                ' Slots 190, 191 and 192 hold the same heading and two labels in 620 to 623.
                ' Dialog 624 builds the heading resource into slot 165 and the 942757 text into a
                ' list control in slot 166.
                buttonList(190) = changeLogo.AddHeading(StringTable.GetResourceString(942722))
                buttonList(191) = changeLogo.AddLabel(StringTable.GetResourceString(942757))
                ' This EndUpdate/BeginUpdate pair encloses a single control, slot 192. Keep the
                ' pair matched if that control is moved or removed.
                changeLogo.EndUpdate()
                ' The 224 here is a literal. In 621 and 622 the right-hand labels compute 224 from
                ' variables, but in 620 no variable links it to the 188 passed to AddPanel.
                buttonList(192) = changeLogo.AddLabel(StringTable.GetResourceString(1118698), 224)
                changeLogo.BeginUpdate()
                ' Slot 303 is a heading with a different resource in each of 620 to 622 (177716,
                ' 1119434, 1119775). Dialog 623 leaves slot 303 unset, and 624 puts its extra
                ' check box there.
                buttonList(303) = changeLogo.AddHeading(StringTable.GetResourceString(177716))

                ' Only 620 passes the list text as a direct resource string. Dialogs 621 to 623
                ' first build it with FormatList. The literal width 180 equals the listWidth
                ' variable used in the other cases.
                buttonList(164) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(878214), 0, 3072, 4288, StringTable.GetResourceString(1119309), 180) 'Cell
                ' Headings 38, 39 and 292 keep their slots and resources in all five dialogs. The
                ' Power and Alpha inputs in slots 4 and 3 move to slots 9 and 8 in 624.
                buttonList(38) = changeLogo.AddHeading(StringTable.GetResourceString(247586))
                buttonList(39) = changeLogo.AddHeading(StringTable.GetResourceString(277655))
                buttonList(292) = changeLogo.AddHeading(StringTable.GetResourceString(841678))
                ' The Power input passes 1286 and 2751 in 620 to 623. In 624 it passes 1286 and
                ' 2747, with the second resource 841722 instead of 867427.
                buttonList(4) = changeLogo.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)  ' Power
                ' The second resource 841744 is shared with 623 and 624. Dialogs 621 and 622 use
                ' 883338 in the same position.
                buttonList(3) = changeLogo.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)    '= Alpha
                buttonList(293) = changeLogo.AddHeading(StringTable.GetResourceString(301357))

                ' The N_GE3 input in slot 2 passes 309 and 1027 in 620 to 623. Dialog 624 moves it
                ' to slot 7 and passes 1705 with resource 322057.
                buttonList(2) = changeLogo.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)     ' Int_n_ge_3
                buttonList(294) = changeLogo.AddHeading(StringTable.GetResourceString(824698))
                ' Action buttons fill slots 306 and 307 in 620 to 623, so any of these cases that
                ' keeps both needs lastLine of at least 307. Dialog 624 puts its action buttons in
                ' slots 6 and 294.
                buttonList(306) = changeLogo.AddActionButton(StringTable.GetResourceString(1026687))        ' Calculate

                ' Both Unbounded inputs pass 545 as their first number. Only the second resource
                ' and the last number (2902 and 1352 here) set them apart from the inputs in the
                ' same slots of 621 to 623.
                buttonList(162) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1119328), StringTable.GetResourceString(27325), 545, 2902) '  Unbounded
                buttonList(5) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(89543), 545, 1352)   ' , Unbounded
                ' Among 620 to 623, slot 30 is filled only here, with an empty list string and
                ' width 110. Dialog 624 also fills slot 30, with 2586, 3256 and 120.
                buttonList(30) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1118760), 1, 2144, 2307, "", 110)
                ' The Calculate button here lands in slot 307, the top index that ReDim
                ' buttonList(307) allows.
                buttonList(307) = changeLogo.AddActionButton(StringTable.GetResourceString(1118789))        '  Calculate

                ' From this tool button through the Corr input, slots 178, 10, 6, 14, 302, 7, 163,
                ' 8 and 9 are built in the same order with the same arguments in 620 to 623. The
                ' only difference is that slot 10 gets the literal 180 here and listWidth
                ' elsewhere. Dialog 624 builds none of this block.
                buttonList(178) = changeLogo.BuildToolButton(_ToolButton.StdDev)
                buttonList(10) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1118836), 0, 3073, 4287, StringTable.GetResourceString(1118865), 180)
                ' The last numbers of this block, 4281 to 4287, are different for each control and
                ' identical across 620 to 623. A copied line that keeps its number would give two
                ' controls the same value.
                buttonList(6) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1118878), StringTable.GetResourceString(21503), 545, 4285)  '  SD

                ' The combo in slot 14 is the only AddComboControl call before the second
                ' AddPanel, and it passes 3086 and 4286.
                buttonList(14) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118915), StringTable.GetResourceString(315927), 3086, 4286)
                ' Action button 302 is the third action button in 620 to 623, after 306 and 307.
                buttonList(302) = changeLogo.AddActionButton(StringTable.GetResourceString(1118950))
                buttonList(7) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119023), 0, 3066, 4282, StringTable.GetResourceString(1119052), 180)
                buttonList(163) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119095), StringTable.GetResourceString(21503), 545, 4284)
                ' This pair encloses the two range inputs in slots 8 and 9.
                changeLogo.EndUpdate()
                buttonList(8) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119148), StringTable.GetResourceString(21503), 545, 4281)  '  SD
                ' In each of 620 to 623 the single Corr_GT0_LT1 input is in slot 9 and passes 385
                ' and 4283.
                buttonList(9) = changeLogo.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1119185), StringTable.GetResourceString(89543), 385, 4283)  '  Corr
                changeLogo.BeginUpdate()

                ' The second AddPanel passes 185, 60 in 620 to 623 and 100, 60 in 624. The
                ' heading, check box and numbered pair that follow are the same in all five
                ' dialogs.
                changeLogo.AddPanel(185, 60)
                buttonList(296) = changeLogo.AddHeading(StringTable.GetResourceString(845779))

                ' The check box in slot 11 passes resource 847154 with 1 and 1032 in every dialog.
                buttonList(11) = changeLogo.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                ' The argument 112 equals the slot that AddNumberedBox fills two calls later.
                ' Every dialog here keeps these two numbers the same.
                buttonList(28) = changeLogo.AddNumberedCheckBox(112)
                ' This pair encloses only the numbered box in slot 112.
                changeLogo.EndUpdate()
                ' AddNumberedBox takes no slot argument, so only the 112 passed to
                ' AddNumberedCheckBox and this assignment to buttonList(112) keep the two in step.
                buttonList(112) = changeLogo.AddNumberedBox()
                ' BeginUpdate closes the pair that began before slot 112. ParseFieldValues
                ' therefore receives buttonList only after slots 11, 28 and 112 are set.
                changeLogo.BeginUpdate()

                '-----------------Add Standard line to all Dialogs
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, buttonList, changeLogo)

                ' These five check boxes are assigned only after ParseFieldValues has received
                ' buttonList. The calls run in the order First, Third, Extra, Second, Last, and
                ' every dialog keeps that order.
                buttonList(161) = changeLogo.AddFirstCheckBox()
                buttonList(90) = changeLogo.AddThirdCheckBox()
                buttonList(305) = changeLogo.AddExtraCheckBox()
                ' The first, second and last check boxes use slots 161, 47 and 300 in all five
                ' dialogs. Only the third and extra boxes change slots, in 624.
                buttonList(47) = changeLogo.AddSecondCheckBox()
                buttonList(300) = changeLogo.AddLastCheckBox()
                '----------------------------------------------------------------
                changeLogo.SaveCursor()
                ' SetWidth appears only before the list items of 620 to 623. The list options and
                ' combo columns use SetSize instead, and 624 builds its items without either call.
                changeLogo.SetWidth(60)
                ' Every AddListItem in the method passes 5, 3361, 2331, 0, 0, 0, and only the
                ' resource and slot change. The list options later pass 2332 in the third numeric
                ' place, which is the only number that differs between the two kinds.
                buttonList(20) = changeLogo.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                buttonList(22) = changeLogo.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slots 165 and 166 are list items in 620 to 623. In 624 the same slots hold the
                ' heading and list control of the first section.
                buttonList(165) = changeLogo.AddListItem(StringTable.GetResourceString(1119357), 5, 3361, 2331, 0, 0, 0)
                buttonList(166) = changeLogo.AddListItem(StringTable.GetResourceString(1062777), 5, 3361, 2331, 0, 0, 0)

                ' This returns to the point saved before the first column. The last argument of
                ' SetPosition, 60, repeats the SetWidth(60) used for the first column.
                changeLogo.RestoreCursor()
                ' SetPosition(180, 40, 60) starts the second column of both list items and list
                ' options in 620 to 623. The second combo column uses 270, 40, 140, and 624 uses
                ' 350, 75, 140.
                changeLogo.SetPosition(180, 40, 60)
                ' Each item has a list option below with the same resource in the same column
                ' position: 20 with 21, 22 with 171, 165 with 172, 166 with 177, and 167 to 170
                ' with 173 to 176.
                buttonList(167) = changeLogo.AddListItem(StringTable.GetResourceString(1119216), 5, 3361, 2331, 0, 0, 0)
                buttonList(168) = changeLogo.AddListItem(StringTable.GetResourceString(1119223), 5, 3361, 2331, 0, 0, 0)
                buttonList(169) = changeLogo.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                buttonList(170) = changeLogo.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)

                ' Heading 301 and the text box in slot 13 keep the same slots and arguments in all
                ' five dialogs.
                buttonList(301) = changeLogo.AddHeading(StringTable.GetResourceString(846160))

                ' The text box passes 510, 0, 80 in every case.
                buttonList(13) = changeLogo.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddSmallButtons receives the array after ReDim, so any slot it uses has to fall
                ' within lastLine. Its first argument is 2801 in 620 to 622, 3083 in 623 and 3091
                ' in 624, and the last argument is 150 in each.
                PanelBuilder.AddSmallButtons(2801, buttonList, changeLogo, 150)

                ' The third AddPanel passes 170, 150 in every dialog, followed by the column
                ' header in slot 18.
                changeLogo.AddPanel(170, 150)

                buttonList(18) = changeLogo.AddColumnHeader()

                ' This SaveCursor is matched by the RestoreCursor after slot 177. In 620 to 623
                ' the pattern of save, size, first column, restore, SetPosition and second column
                ' appears three times, and the pairs never nest.
                changeLogo.SaveCursor()
                ' The 60 given here also appears as the last argument of the SetPosition that
                ' starts the second column.
                changeLogo.SetSize(60, 60)
                buttonList(21) = changeLogo.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                buttonList(171) = changeLogo.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                buttonList(172) = changeLogo.AddListOption(StringTable.GetResourceString(1119357), 5, 3361, 2332, 0, 0, 0)
                buttonList(177) = changeLogo.AddListOption(StringTable.GetResourceString(1062777), 5, 3361, 2332, 0, 0, 0)
                ' RestoreCursor returns to the point saved before SetSize, and SetPosition then
                ' places the second column of four options.
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                buttonList(173) = changeLogo.AddListOption(StringTable.GetResourceString(1119216), 5, 3361, 2332, 0, 0, 0)
                buttonList(174) = changeLogo.AddListOption(StringTable.GetResourceString(1119223), 5, 3361, 2332, 0, 0, 0)
                buttonList(175) = changeLogo.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                buttonList(176) = changeLogo.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                ' Heading 19 comes before the combo columns in every dialog.
                buttonList(19) = changeLogo.AddHeading(StringTable.GetResourceString(846438))

                ' This new SaveCursor begins the combo block. Each RestoreCursor in the method
                ' follows its own SaveCursor.
                changeLogo.SaveCursor()
                changeLogo.SetSize(60, 140)
                ' Every AddComboControl passes 1132 last. The number before it (400, 401, 395,
                ' 397, 2919 and the 306x values) differs per control and is the same across 620 to
                ' 622 for the same label resource.
                buttonList(150) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(176367), 400, 1132)
                buttonList(154) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                buttonList(155) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                buttonList(157) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                buttonList(158) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)

                ' The last argument, 140, repeats the second value of SetSize(60, 140) used for
                ' the first column of combo boxes.
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(270, 40, 140)
                ' The second combo column has five controls, as does the first. Dialog 623
                ' lengthens the columns to seven and six.
                buttonList(151) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119357), StringTable.GetResourceString(1119364), 3069, 1132)
                buttonList(159) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 3070, 1132)
                buttonList(152) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119216), StringTable.GetResourceString(1119230), 3068, 1132)
                buttonList(153) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119223), StringTable.GetResourceString(1119235), 3067, 1132)
                buttonList(156) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3071, 1132)
            ' Dialog 621 differs from 620 in the AddPanel arguments, in the FormatList-built
            ' summary and cell list, and in the block after slot 306, which holds four labels and
            ' four Unbounded inputs.
            Case 621
                title = StringTable.GetResourceString(878039)  'By Default
                ' The same 307 limit as in dialog 620 applies: slot 307 holds the second action
                ' button.
                lastLine = 1 + 306    'end of the form
                ReDim buttonList(lastLine)

                ' Both strings are set by FormatList before use. summaryList goes to BuildSummary
                ' and cellList goes to the list in slot 180.
                Dim summaryList, cellList As String
                ' panelWidth is used by AddPanel and also by the offset of the labels in slots 281
                ' and 283.
                Dim panelWidth As Integer = 190
                ' labelLeft is the second argument of the left-hand labels 280 and 282, and it is
                ' part of the offset of the right-hand labels 281 and 283.
                Dim labelLeft As Integer = 45
                ' Because panelWidth also feeds the label offset, changing the panel width here
                ' moves the right-hand labels. Dialog 620 has no such link.
                changeLogo.AddPanel(panelWidth, 270, -1, True)
                ' The summary resource 1119369 is shared with 622, while 620 uses 1119240 and 623
                ' uses 1119879.
                summaryList = changeLogo.FormatList(StringTable.GetResourceString(1119369), "")
                buttonList(1) = changeLogo.BuildSummary(1, 2897, 1022, summaryList, 150)
                buttonList(88) = changeLogo.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)

                buttonList(190) = changeLogo.AddHeading(StringTable.GetResourceString(942722))
                buttonList(191) = changeLogo.AddLabel(StringTable.GetResourceString(942757))
                changeLogo.EndUpdate()
                buttonList(192) = changeLogo.AddLabel(StringTable.GetResourceString(1118698), 224)
                changeLogo.BeginUpdate()
                ' The heading in slot 303 uses 1119434 here, one of the few points where 621
                ' differs from 622.
                buttonList(303) = changeLogo.AddHeading(StringTable.GetResourceString(1119434))

                ' listWidth sets the width of the cell list and of the list in slot 10. The list
                ' in slot 7 passes 180 directly, so it does not follow a change here.
                Dim listWidth As Integer = 180
                ' cellList uses resource 1119475 in both 621 and 622, and is passed to the list in
                ' slot 180 together with 3075 and 4291.
                cellList = changeLogo.FormatList(StringTable.GetResourceString(1119475), "")
                ' The cell list sits in slot 180 here, not 164 as in 620 and 623, so slot 164
                ' stays Nothing in this dialog.
                buttonList(180) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119534), 0, 3075, 4291, cellList, listWidth) 'Cell
                buttonList(38) = changeLogo.AddHeading(StringTable.GetResourceString(247586))
                buttonList(39) = changeLogo.AddHeading(StringTable.GetResourceString(277655))
                buttonList(292) = changeLogo.AddHeading(StringTable.GetResourceString(841678))
                buttonList(4) = changeLogo.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)  ' Power
                ' The Alpha input's second resource is 883338 in 621 and 622, where the other
                ' three dialogs use 841744.
                buttonList(3) = changeLogo.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)  '= Alpha
                buttonList(293) = changeLogo.AddHeading(StringTable.GetResourceString(301357))

                buttonList(2) = changeLogo.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)     ' Int_n_ge_3
                buttonList(294) = changeLogo.AddHeading(StringTable.GetResourceString(824698))
                buttonList(306) = changeLogo.AddActionButton(StringTable.GetResourceString(1026687))        ' Calculate

                ' Labels 280 and 282 share resource 1119571, and each is followed by a right-hand
                ' label with its own resource, so the four labels form two pairs.
                buttonList(280) = changeLogo.AddLabel(StringTable.GetResourceString(1119571), labelLeft)
                ' Each of the two right-hand labels, slots 281 and 283, sits inside its own
                ' EndUpdate/BeginUpdate pair. The left-hand labels do not.
                changeLogo.EndUpdate()
                ' labelLeft + panelWidth - 11 = 45 + 190 - 11 = 224, the same value passed as a
                ' literal for the label in slot 192. Changing panelWidth or labelLeft moves the
                ' labels in slots 281 and 283 away from 224, and slot 192 does not follow.
                buttonList(281) = changeLogo.AddLabel(StringTable.GetResourceString(1119618), labelLeft + panelWidth - 11)
                changeLogo.BeginUpdate()
                buttonList(282) = changeLogo.AddLabel(StringTable.GetResourceString(1119571), labelLeft)
                changeLogo.EndUpdate()
                buttonList(283) = changeLogo.AddLabel(StringTable.GetResourceString(1119669), labelLeft + panelWidth - 11)
                changeLogo.BeginUpdate()

                ' The four Unbounded inputs come in pairs that share a first resource: 1119720 for
                ' 162 and 181, and 1118760 for 5 and 182. Their last numbers are 4292, 4293, 4401
                ' and 4402, and 622 uses 4403 to 4406 in the same shape.
                buttonList(162) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1119720), StringTable.GetResourceString(21503), 545, 4292)
                buttonList(181) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1119720), StringTable.GetResourceString(21503), 545, 4293)
                buttonList(5) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(871349), 545, 4401)
                buttonList(182) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(911985), 545, 4402)
                ' As in 620, the second Calculate button fills slot 307 after the inputs.
                buttonList(307) = changeLogo.AddActionButton(StringTable.GetResourceString(1118789))        '  Calculate

                buttonList(178) = changeLogo.BuildToolButton(_ToolButton.StdDev)
                ' Slot 10 takes listWidth here, where 620 passes the literal 180.
                buttonList(10) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1118836), 0, 3073, 4287, StringTable.GetResourceString(1118865), listWidth)
                buttonList(6) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1118878), StringTable.GetResourceString(21503), 545, 4285)  '  SD

                buttonList(14) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118915), StringTable.GetResourceString(315927), 3086, 4286)
                buttonList(302) = changeLogo.AddActionButton(StringTable.GetResourceString(1118950))
                buttonList(7) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119023), 0, 3066, 4282, StringTable.GetResourceString(1119052), 180)
                buttonList(163) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119095), StringTable.GetResourceString(21503), 545, 4284)
                changeLogo.EndUpdate()
                buttonList(8) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119148), StringTable.GetResourceString(21503), 545, 4281)  '  SD
                buttonList(9) = changeLogo.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1119185), StringTable.GetResourceString(89543), 385, 4283)  '  Corr
                changeLogo.BeginUpdate()

                changeLogo.AddPanel(185, 60)
                buttonList(296) = changeLogo.AddHeading(StringTable.GetResourceString(845779))

                buttonList(11) = changeLogo.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                buttonList(28) = changeLogo.AddNumberedCheckBox(112)
                changeLogo.EndUpdate()
                buttonList(112) = changeLogo.AddNumberedBox()
                changeLogo.BeginUpdate()

                '-----------------Add Standard line to all Dialogs
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, buttonList, changeLogo)

                ' The five check boxes keep the slots and order of 620, so ParseFieldValues sees
                ' the same filled slots 11, 28 and 112 here as there.
                buttonList(161) = changeLogo.AddFirstCheckBox()
                buttonList(90) = changeLogo.AddThirdCheckBox()
                buttonList(305) = changeLogo.AddExtraCheckBox()
                buttonList(47) = changeLogo.AddSecondCheckBox()
                buttonList(300) = changeLogo.AddLastCheckBox()
                '----------------------------------------------------------------
                changeLogo.SaveCursor()
                changeLogo.SetWidth(60)
                buttonList(20) = changeLogo.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                buttonList(22) = changeLogo.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                buttonList(165) = changeLogo.AddListItem(StringTable.GetResourceString(1119357), 5, 3361, 2331, 0, 0, 0)
                buttonList(166) = changeLogo.AddListItem(StringTable.GetResourceString(1062777), 5, 3361, 2331, 0, 0, 0)

                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                buttonList(167) = changeLogo.AddListItem(StringTable.GetResourceString(1119216), 5, 3361, 2331, 0, 0, 0)
                buttonList(168) = changeLogo.AddListItem(StringTable.GetResourceString(1119223), 5, 3361, 2331, 0, 0, 0)
                buttonList(169) = changeLogo.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                buttonList(170) = changeLogo.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)

                buttonList(301) = changeLogo.AddHeading(StringTable.GetResourceString(846160))

                buttonList(13) = changeLogo.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddSmallButtons gets 2801, the same as 620 and 622.
                PanelBuilder.AddSmallButtons(2801, buttonList, changeLogo, 150)

                changeLogo.AddPanel(170, 150)

                buttonList(18) = changeLogo.AddColumnHeader()

                changeLogo.SaveCursor()
                ' SetSize(60, 60) and the SetPosition after RestoreCursor repeat 620's option
                ' columns exactly.
                changeLogo.SetSize(60, 60)
                buttonList(21) = changeLogo.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                buttonList(171) = changeLogo.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                buttonList(172) = changeLogo.AddListOption(StringTable.GetResourceString(1119357), 5, 3361, 2332, 0, 0, 0)
                buttonList(177) = changeLogo.AddListOption(StringTable.GetResourceString(1062777), 5, 3361, 2332, 0, 0, 0)
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                buttonList(173) = changeLogo.AddListOption(StringTable.GetResourceString(1119216), 5, 3361, 2332, 0, 0, 0)
                buttonList(174) = changeLogo.AddListOption(StringTable.GetResourceString(1119223), 5, 3361, 2332, 0, 0, 0)
                buttonList(175) = changeLogo.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                buttonList(176) = changeLogo.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                buttonList(19) = changeLogo.AddHeading(StringTable.GetResourceString(846438))

                changeLogo.SaveCursor()
                changeLogo.SetSize(60, 140)
                buttonList(150) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(176367), 400, 1132)
                buttonList(154) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                buttonList(155) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                buttonList(157) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                buttonList(158) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)

                changeLogo.RestoreCursor()
                ' The second combo column starts at 270, 40, 140 as in 620, with the same five
                ' controls.
                changeLogo.SetPosition(270, 40, 140)
                buttonList(151) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119357), StringTable.GetResourceString(1119364), 3069, 1132)
                buttonList(159) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 3070, 1132)
                buttonList(152) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119216), StringTable.GetResourceString(1119230), 3068, 1132)
                buttonList(153) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119223), StringTable.GetResourceString(1119235), 3067, 1132)
                buttonList(156) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3071, 1132)
            ' Dialog 622 matches 621 except for the heading in slot 303 and the text and numbers
            ' of the range inputs in slots 162, 181, 5 and 182. A change to any shared line has to
            ' be repeated in both cases to keep them the same.
            Case 622
                title = StringTable.GetResourceString(878039)  'By Default
                ' The same 307 limit applies here, with slot 307 holding the second action button.
                lastLine = 1 + 306    'end of the form
                ReDim buttonList(lastLine)

                Dim summaryList, cellList As String
                Dim panelWidth As Integer = 190
                Dim labelLeft As Integer = 45
                ' The AddPanel call and the label offsets match 621, so 45 + 190 - 11 again gives
                ' 224 for slots 281 and 283.
                changeLogo.AddPanel(panelWidth, 270, -1, True)
                summaryList = changeLogo.FormatList(StringTable.GetResourceString(1119369), "")
                buttonList(1) = changeLogo.BuildSummary(1, 2897, 1022, summaryList, 150)
                buttonList(88) = changeLogo.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)

                buttonList(190) = changeLogo.AddHeading(StringTable.GetResourceString(942722))
                buttonList(191) = changeLogo.AddLabel(StringTable.GetResourceString(942757))
                changeLogo.EndUpdate()
                buttonList(192) = changeLogo.AddLabel(StringTable.GetResourceString(1118698), 224)
                changeLogo.BeginUpdate()
                ' The heading resource 1119775 in slot 303 is one of the few lines that differ
                ' from 621.
                buttonList(303) = changeLogo.AddHeading(StringTable.GetResourceString(1119775))

                Dim listWidth As Integer = 180
                cellList = changeLogo.FormatList(StringTable.GetResourceString(1119475), "")
                ' The cell list, its resources and its numbers 3075 and 4291 are identical to 621.
                buttonList(180) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119534), 0, 3075, 4291, cellList, listWidth) 'Cell
                buttonList(38) = changeLogo.AddHeading(StringTable.GetResourceString(247586))
                buttonList(39) = changeLogo.AddHeading(StringTable.GetResourceString(277655))
                buttonList(292) = changeLogo.AddHeading(StringTable.GetResourceString(841678))
                buttonList(4) = changeLogo.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)  ' Power
                buttonList(3) = changeLogo.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(883338), 311, 1029)  '= Alpha
                buttonList(293) = changeLogo.AddHeading(StringTable.GetResourceString(301357))

                buttonList(2) = changeLogo.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)     ' Int_n_ge_3
                buttonList(294) = changeLogo.AddHeading(StringTable.GetResourceString(824698))
                buttonList(306) = changeLogo.AddActionButton(StringTable.GetResourceString(1026687))        ' Calculate

                buttonList(280) = changeLogo.AddLabel(StringTable.GetResourceString(1119571), labelLeft)
                changeLogo.EndUpdate()
                ' 45 + 190 - 11 = 224 again, equal to the literal 224 used for slot 192. It
                ' depends on both panelWidth and labelLeft.
                buttonList(281) = changeLogo.AddLabel(StringTable.GetResourceString(1119618), labelLeft + panelWidth - 11)
                changeLogo.BeginUpdate()
                buttonList(282) = changeLogo.AddLabel(StringTable.GetResourceString(1119571), labelLeft)
                changeLogo.EndUpdate()
                buttonList(283) = changeLogo.AddLabel(StringTable.GetResourceString(1119669), labelLeft + panelWidth - 11)
                changeLogo.BeginUpdate()

                ' Resource 1119832 takes the place of 621's 1119720 for slots 162 and 181, and the
                ' last numbers run 4403 to 4406.
                buttonList(162) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1119832), StringTable.GetResourceString(21503), 545, 4403)
                buttonList(181) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1119832), StringTable.GetResourceString(21503), 545, 4404)
                buttonList(5) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(871349), 545, 4405)
                buttonList(182) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(911985), 545, 4406)
                buttonList(307) = changeLogo.AddActionButton(StringTable.GetResourceString(1118789))        '  Calculate

                buttonList(178) = changeLogo.BuildToolButton(_ToolButton.StdDev)
                ' Slot 10 uses listWidth, 180, as in 621.
                buttonList(10) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1118836), 0, 3073, 4287, StringTable.GetResourceString(1118865), listWidth)
                buttonList(6) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1118878), StringTable.GetResourceString(21503), 545, 4285)  '  SD

                buttonList(14) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118915), StringTable.GetResourceString(315927), 3086, 4286)
                buttonList(302) = changeLogo.AddActionButton(StringTable.GetResourceString(1118950))
                buttonList(7) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119023), 0, 3066, 4282, StringTable.GetResourceString(1119052), 180)
                buttonList(163) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119095), StringTable.GetResourceString(21503), 545, 4284)
                changeLogo.EndUpdate()
                buttonList(8) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119148), StringTable.GetResourceString(21503), 545, 4281)  '  SD
                buttonList(9) = changeLogo.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1119185), StringTable.GetResourceString(89543), 385, 4283)  '  Corr
                changeLogo.BeginUpdate()

                changeLogo.AddPanel(185, 60)
                buttonList(296) = changeLogo.AddHeading(StringTable.GetResourceString(845779))

                buttonList(11) = changeLogo.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                buttonList(28) = changeLogo.AddNumberedCheckBox(112)
                changeLogo.EndUpdate()
                buttonList(112) = changeLogo.AddNumberedBox()
                changeLogo.BeginUpdate()

                '-----------------Add Standard line to all Dialogs
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, buttonList, changeLogo)

                buttonList(161) = changeLogo.AddFirstCheckBox()
                buttonList(90) = changeLogo.AddThirdCheckBox()
                buttonList(305) = changeLogo.AddExtraCheckBox()
                buttonList(47) = changeLogo.AddSecondCheckBox()
                buttonList(300) = changeLogo.AddLastCheckBox()
                '----------------------------------------------------------------
                changeLogo.SaveCursor()
                changeLogo.SetWidth(60)
                buttonList(20) = changeLogo.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                buttonList(22) = changeLogo.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                buttonList(165) = changeLogo.AddListItem(StringTable.GetResourceString(1119357), 5, 3361, 2331, 0, 0, 0)
                buttonList(166) = changeLogo.AddListItem(StringTable.GetResourceString(1062777), 5, 3361, 2331, 0, 0, 0)

                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                buttonList(167) = changeLogo.AddListItem(StringTable.GetResourceString(1119216), 5, 3361, 2331, 0, 0, 0)
                buttonList(168) = changeLogo.AddListItem(StringTable.GetResourceString(1119223), 5, 3361, 2331, 0, 0, 0)
                buttonList(169) = changeLogo.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                buttonList(170) = changeLogo.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)

                buttonList(301) = changeLogo.AddHeading(StringTable.GetResourceString(846160))

                buttonList(13) = changeLogo.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddSmallButtons receives 2801 and 150, unchanged from 621.
                PanelBuilder.AddSmallButtons(2801, buttonList, changeLogo, 150)

                changeLogo.AddPanel(170, 150)

                buttonList(18) = changeLogo.AddColumnHeader()

                changeLogo.SaveCursor()
                changeLogo.SetSize(60, 60)
                buttonList(21) = changeLogo.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                buttonList(171) = changeLogo.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                buttonList(172) = changeLogo.AddListOption(StringTable.GetResourceString(1119357), 5, 3361, 2332, 0, 0, 0)
                buttonList(177) = changeLogo.AddListOption(StringTable.GetResourceString(1062777), 5, 3361, 2332, 0, 0, 0)
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                buttonList(173) = changeLogo.AddListOption(StringTable.GetResourceString(1119216), 5, 3361, 2332, 0, 0, 0)
                buttonList(174) = changeLogo.AddListOption(StringTable.GetResourceString(1119223), 5, 3361, 2332, 0, 0, 0)
                buttonList(175) = changeLogo.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                buttonList(176) = changeLogo.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                buttonList(19) = changeLogo.AddHeading(StringTable.GetResourceString(846438))

                changeLogo.SaveCursor()
                changeLogo.SetSize(60, 140)
                buttonList(150) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(176367), 400, 1132)
                buttonList(154) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                buttonList(155) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                buttonList(157) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                buttonList(158) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)

                changeLogo.RestoreCursor()
                ' The combo columns, including SetPosition(270, 40, 140), repeat 621 line for
                ' line.
                changeLogo.SetPosition(270, 40, 140)
                buttonList(151) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119357), StringTable.GetResourceString(1119364), 3069, 1132)
                buttonList(159) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 3070, 1132)
                buttonList(152) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119216), StringTable.GetResourceString(1119230), 3068, 1132)
                buttonList(153) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119223), StringTable.GetResourceString(1119235), 3067, 1132)
                buttonList(156) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3071, 1132)
			' Dialog 623 keeps the shared rows at the top but builds its cell list after the
			' Calculate button in slot 306 and follows it with five Unbounded inputs. It also adds
			' extra list items, options and combos, and wraps each second column of items and
			' options in PushState/PopState.
			Case 623
                title = StringTable.GetResourceString(878039)  'By Default
                ' The same 307 limit applies here. Slot 307 is the highest one filled.
                lastLine = 1 + 306    'end of the form
                ReDim buttonList(lastLine)

                Dim summaryList, cellList As String
                ' In this case panelWidth is used only by AddPanel.
                Dim panelWidth As Integer = 200
                ' AddPanel receives panelWidth, 200, in the three-argument form, not the -1 form
                ' of 621 and 622.
                changeLogo.AddPanel(panelWidth, 270, True)
                summaryList = changeLogo.FormatList(StringTable.GetResourceString(1119879), "")
                ' BuildSummary passes 3078 here where 620 to 622 pass 2897. The other arguments
                ' are the same.
                buttonList(1) = changeLogo.BuildSummary(1, 3078, 1022, summaryList, 150)
                buttonList(88) = changeLogo.AddLabel(StringTable.GetResourceString(1090910), 500, 6, 0, 1)

                buttonList(190) = changeLogo.AddHeading(StringTable.GetResourceString(942722))
                buttonList(191) = changeLogo.AddLabel(StringTable.GetResourceString(942757))
                changeLogo.EndUpdate()
                buttonList(192) = changeLogo.AddLabel(StringTable.GetResourceString(1118698), 224)
                changeLogo.BeginUpdate()

                ' Here listWidth is used only for the list in slot 10. The cell list passes 270
                ' directly and the list in slot 7 passes 180 directly.
                Dim listWidth As Integer = 180
                buttonList(38) = changeLogo.AddHeading(StringTable.GetResourceString(247586))
                buttonList(39) = changeLogo.AddHeading(StringTable.GetResourceString(277655))
                buttonList(292) = changeLogo.AddHeading(StringTable.GetResourceString(841678))
                buttonList(4) = changeLogo.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(867427), 1286, 2751)  ' Power
                buttonList(3) = changeLogo.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)  '= Alpha
                buttonList(293) = changeLogo.AddHeading(StringTable.GetResourceString(301357))

                buttonList(2) = changeLogo.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(1026595), 309, 1027)     ' Int_n_ge_3
                buttonList(294) = changeLogo.AddHeading(StringTable.GetResourceString(824698))
                buttonList(306) = changeLogo.AddActionButton(StringTable.GetResourceString(1026687))        ' Calculate

                ' cellList is built only at this point, after slot 306, and is used at once by the
                ' list in slot 164.
                cellList = changeLogo.FormatList(StringTable.GetResourceString(1119920), "")
                ' The cell list goes in slot 164 here, as in 620. In 621 and 622 it is in slot
                ' 180, which this dialog gives to a list option, and slot 182, a range input
                ' there, is also a list option here.
                buttonList(164) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119949), 0, 3076, 4412, cellList, 270) 'Cell
                ' Five Unbounded inputs fill slots 162, 5, 281, 280 and 181 with last numbers 4407
                ' to 4411 in that order, which leaves slot 182 for a list option.
                buttonList(162) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1120008), StringTable.GetResourceString(9734), 545, 4407)
                buttonList(5) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1120067), StringTable.GetResourceString(21503), 545, 4408)
                ' Slots 280 and 281 hold range inputs in this dialog, while 621 and 622 use them
                ' for labels. A slot number does not name the same control across dialogs.
                buttonList(281) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1120126), StringTable.GetResourceString(9731), 545, 4409)
                buttonList(280) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1120169), StringTable.GetResourceString(21503), 545, 4410)
                buttonList(181) = changeLogo.AddRangeInput(_RangeType.Unbounded, StringTable.GetResourceString(1118760), StringTable.GetResourceString(9731), 545, 4411)
                ' The second Calculate button again takes slot 307.
                buttonList(307) = changeLogo.AddActionButton(StringTable.GetResourceString(1118789))        '  Calculate

                buttonList(178) = changeLogo.BuildToolButton(_ToolButton.StdDev)
                ' listWidth is used only here in this case.
                buttonList(10) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1118836), 0, 3073, 4287, StringTable.GetResourceString(1118865), listWidth)
                buttonList(6) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1118878), StringTable.GetResourceString(21503), 545, 4285)  '  SD

                buttonList(14) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1118915), StringTable.GetResourceString(315927), 3086, 4286)
                buttonList(302) = changeLogo.AddActionButton(StringTable.GetResourceString(1118950))
                buttonList(7) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1119023), 0, 3066, 4282, StringTable.GetResourceString(1119052), 180)
                buttonList(163) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119095), StringTable.GetResourceString(21503), 545, 4284)
                changeLogo.EndUpdate()
                buttonList(8) = changeLogo.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(1119148), StringTable.GetResourceString(21503), 545, 4281)  '  SD
                buttonList(9) = changeLogo.AddRangeInput(_RangeType.Corr_GT0_LT1, StringTable.GetResourceString(1119185), StringTable.GetResourceString(89543), 385, 4283)  '  Corr
                changeLogo.BeginUpdate()

                changeLogo.AddPanel(185, 60)
                buttonList(296) = changeLogo.AddHeading(StringTable.GetResourceString(845779))

                buttonList(11) = changeLogo.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                buttonList(28) = changeLogo.AddNumberedCheckBox(112)
                changeLogo.EndUpdate()
                buttonList(112) = changeLogo.AddNumberedBox()
                changeLogo.BeginUpdate()

                '-----------------Add Standard line to all Dialogs
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, buttonList, changeLogo)

                buttonList(161) = changeLogo.AddFirstCheckBox()
                buttonList(90) = changeLogo.AddThirdCheckBox()
                buttonList(305) = changeLogo.AddExtraCheckBox()
                buttonList(47) = changeLogo.AddSecondCheckBox()
                buttonList(300) = changeLogo.AddLastCheckBox()
                '----------------------------------------------------------------
                changeLogo.SaveCursor()
                changeLogo.SetWidth(60)
                buttonList(20) = changeLogo.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
                buttonList(22) = changeLogo.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' The first column has six items here (20, 22, 165, 183, 184, 166), where 620 to
                ' 622 have four. Slot 165 uses 1120218 instead of 1119357.
                buttonList(165) = changeLogo.AddListItem(StringTable.GetResourceString(1120218), 5, 3361, 2331, 0, 0, 0)
                buttonList(183) = changeLogo.AddListItem(StringTable.GetResourceString(1120225), 5, 3361, 2331, 0, 0, 0)
                buttonList(184) = changeLogo.AddListItem(StringTable.GetResourceString(1120232), 5, 3361, 2331, 0, 0, 0)
                buttonList(166) = changeLogo.AddListItem(StringTable.GetResourceString(1062777), 5, 3361, 2331, 0, 0, 0)

                ' PushState and PopState enclose the second column of list items, including the
                ' RestoreCursor and SetPosition calls. Dialogs 620 to 622 do not use them. Keep
                ' this PushState matched by the PopState after the last item of the column.
                changeLogo.PushState(True)
                ' RestoreCursor runs inside the PushState/PopState pair. Moving it or SetPosition
                ' outside the pair changes which calls the pair encloses.
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                ' Slot 185 opens the second column, giving it five items, with resource 1120239.
                buttonList(185) = changeLogo.AddListItem(StringTable.GetResourceString(1120239), 5, 3361, 2331, 0, 0, 0)
                buttonList(167) = changeLogo.AddListItem(StringTable.GetResourceString(1119216), 5, 3361, 2331, 0, 0, 0)
                buttonList(168) = changeLogo.AddListItem(StringTable.GetResourceString(1119223), 5, 3361, 2331, 0, 0, 0)
                buttonList(169) = changeLogo.AddListItem(StringTable.GetResourceString(1093194), 5, 3361, 2331, 0, 0, 0)
                buttonList(170) = changeLogo.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)
                ' PopState(True) closes the pair opened by PushState(True), after slot 170.
                changeLogo.PopState(True)

                buttonList(301) = changeLogo.AddHeading(StringTable.GetResourceString(846160))
                buttonList(13) = changeLogo.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The first argument of AddSmallButtons is 3083 here, not the 2801 used in 620 to
                ' 622.
                PanelBuilder.AddSmallButtons(3083, buttonList, changeLogo, 150)

                changeLogo.AddPanel(170, 150)

                buttonList(18) = changeLogo.AddColumnHeader()

                changeLogo.SaveCursor()
                changeLogo.SetSize(60, 60)
                buttonList(21) = changeLogo.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                buttonList(171) = changeLogo.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                ' The options mirror the items: 172, 177, 179 and 182 carry 1120218, 1120225,
                ' 1120232 and 1062777, in the same order as items 165, 183, 184 and 166.
                buttonList(172) = changeLogo.AddListOption(StringTable.GetResourceString(1120218), 5, 3361, 2332, 0, 0, 0)
                buttonList(177) = changeLogo.AddListOption(StringTable.GetResourceString(1120225), 5, 3361, 2332, 0, 0, 0)
                buttonList(179) = changeLogo.AddListOption(StringTable.GetResourceString(1120232), 5, 3361, 2332, 0, 0, 0)
                buttonList(182) = changeLogo.AddListOption(StringTable.GetResourceString(1062777), 5, 3361, 2332, 0, 0, 0)
                ' As with the list items above, the PushState/PopState pair encloses only the
                ' second column of options.
                changeLogo.PushState(True)
                changeLogo.RestoreCursor()
                changeLogo.SetPosition(180, 40, 60)
                ' Option 180 and item 185 both use 1120239, the resource also given to combo 149
                ' below.
                buttonList(180) = changeLogo.AddListOption(StringTable.GetResourceString(1120239), 5, 3361, 2332, 0, 0, 0)
                buttonList(173) = changeLogo.AddListOption(StringTable.GetResourceString(1119216), 5, 3361, 2332, 0, 0, 0)
                buttonList(174) = changeLogo.AddListOption(StringTable.GetResourceString(1119223), 5, 3361, 2332, 0, 0, 0)
                buttonList(175) = changeLogo.AddListOption(StringTable.GetResourceString(1093194), 5, 3361, 2332, 0, 0, 0)
                buttonList(176) = changeLogo.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)
                changeLogo.PopState(True)

                buttonList(19) = changeLogo.AddHeading(StringTable.GetResourceString(846438))

                changeLogo.SaveCursor()
                ' SetSize(60, 140) matches 620 to 622, although both combo columns are longer
                ' here.
                changeLogo.SetSize(60, 140)

                ' Combo 150 passes 1120246 and 3084 here, where 620 to 622 pass 176367 and 400.
                buttonList(150) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(920955), StringTable.GetResourceString(1120246), 3084, 1132)
                buttonList(154) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 401, 1132)
                buttonList(155) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
                buttonList(157) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(841709), StringTable.GetResourceString(277655), 397, 1132)
                buttonList(158) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1070041), StringTable.GetResourceString(1092107), 2919, 1132)
                ' Combos 149 and 160 appear only in 623 and extend the first column to seven
                ' controls.
                buttonList(149) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1120239), StringTable.GetResourceString(1120255), 3082, 1132)
                buttonList(160) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1062777), StringTable.GetResourceString(1062784), 3070, 1132)

                changeLogo.RestoreCursor()
                changeLogo.SetPosition(270, 40, 140)

                ' The second column starts with combo 148, which only this dialog uses. Combos 151
                ' and 159 change their resources and numbers to 3079 and 3080.
                buttonList(148) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1120232), StringTable.GetResourceString(1120260), 3081, 1132)
                buttonList(151) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1120218), StringTable.GetResourceString(1120265), 3079, 1132)
                buttonList(159) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1120225), StringTable.GetResourceString(1120270), 3080, 1132)
                buttonList(152) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119216), StringTable.GetResourceString(1119230), 3068, 1132)
                buttonList(153) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1119223), StringTable.GetResourceString(1119235), 3067, 1132)
                buttonList(156) = changeLogo.AddComboControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1093194), StringTable.GetResourceString(1093242), 3071, 1132)

            ' Dialog 624 has its own layout: a smaller array, different slots for shared controls,
            ' a column of note labels with spacers, one column each of list items and options, and
            ' combos built with BuildControl instead of AddComboControl.
            Case 624
                title = StringTable.GetResourceString(878039)  'By Default
                ' 1 + 302 = 303, the highest slot this case fills (AddExtraCheckBox in
                ' buttonList(303)). Slots 305, 306 and 307, which the other dialogs use, are
                ' outside this array and would throw here.
                lastLine = 1 + 302  'end of the form
                ' Because of this ReDim, every slot written in this case has to stay at 303 or
                ' below.
                ReDim buttonList(lastLine)

                ' AddPanel passes 185, 270, True, the same form as 620 and 623.
                changeLogo.AddPanel(185, 270, True)
                ' In this dialog slot 10 holds the summary and slot 1 holds a range input. The
                ' other four cases do the reverse, so code that reads buttonList by slot number
                ' has to take the dialog id into account.
                buttonList(10) = changeLogo.BuildSummary(1, 3092, changeLogo.FormatList(StringTable.GetResourceString(1120275), ""))

                ' labelWidth, 350, takes the place of the 500 that the other dialogs pass for slot
                ' 88. The two labels differ only in resource and in the third argument, -3 and 17.
                Dim labelWidth As Integer = 350
                buttonList(88) = changeLogo.AddLabel(StringTable.GetResourceString(1120352), labelWidth, -3, 0, 1)
                buttonList(89) = changeLogo.AddLabel(StringTable.GetResourceString(1120393), labelWidth, 17, 0, 1)

                buttonList(165) = changeLogo.AddHeading(StringTable.GetResourceString(942722))
                ' This list control passes nine arguments, with 380 and two trailing zeros, unlike
                ' the seven-argument AddListControl calls elsewhere.
                buttonList(166) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(942757), 0, 3088, 4418, StringTable.GetResourceString(1120492), 380, 0, 0)
                buttonList(38) = changeLogo.AddHeading(StringTable.GetResourceString(247586))
                buttonList(39) = changeLogo.AddHeading(StringTable.GetResourceString(277655))
                buttonList(292) = changeLogo.AddHeading(StringTable.GetResourceString(841678))
                ' Power sits in slot 9 with resource 841722 and 2747, compared with slot 4, 867427
                ' and 2751 in the other dialogs.
                buttonList(9) = changeLogo.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)  ' Power
                buttonList(8) = changeLogo.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)  '= Alpha
                buttonList(293) = changeLogo.AddHeading(StringTable.GetResourceString(301357))
                ' The N_GE3 input moves to slot 7 and passes 322057 and 1705.
                buttonList(7) = changeLogo.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(322057), 309, 1705)
                ' The heading resource 824698, in slot 294 elsewhere, goes to slot 5 here, and
                ' slot 294 later holds an action button.
                buttonList(5) = changeLogo.AddHeading(StringTable.GetResourceString(824698))
                buttonList(6) = changeLogo.AddActionButton(StringTable.GetResourceString(1120551))
                ' The Int_1to100, R2_GT0, Rho2_GE0, Rho2_GT0, Int_0to100 and R2_GE0 ranges used in
                ' slots 1, 201, 2, 4, 3 and 200 appear only in this dialog.
                buttonList(1) = changeLogo.AddRangeInput(_RangeType.Int_1to100, StringTable.GetResourceString(1120614), StringTable.GetResourceString(21503), 111, 4420)
                buttonList(201) = changeLogo.AddRangeInput(_RangeType.R2_GT0, StringTable.GetResourceString(1120651), StringTable.GetResourceString(89529), 385, 4421)
                buttonList(2) = changeLogo.AddRangeInput(_RangeType.Rho2_GE0, StringTable.GetResourceString(1120704), StringTable.GetResourceString(27325), 385, 3686)
                buttonList(4) = changeLogo.AddRangeInput(_RangeType.Rho2_GT0, StringTable.GetResourceString(1120727), StringTable.GetResourceString(89529), 370, 3687)
                buttonList(30) = changeLogo.AddListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1120754), 0, 2586, 3256, "", 120)
                buttonList(294) = changeLogo.AddActionButton(StringTable.GetResourceString(1120803))
                ' This AddRangeInput passes nine arguments, adding a third resource and three
                ' zeros to the usual five.
                buttonList(3) = changeLogo.AddRangeInput(_RangeType.Int_0to100, StringTable.GetResourceString(1120908), StringTable.GetResourceString(21503), 296, 4419, StringTable.GetResourceString(1120959), 0, 0, 0)
                buttonList(200) = changeLogo.AddRangeInput(_RangeType.R2_GE0, StringTable.GetResourceString(1120976), StringTable.GetResourceString(937544), 370, 4422)

                ' spacerHeight is negative. It is passed to every BuildVertSpacer between the note
                ' labels except the first one, which uses -5.
                Dim spacerHeight As Integer = -13
                buttonList(120) = changeLogo.AddHeading(StringTable.GetResourceString(38878))
                ' The spacers fill slots 121 and 125 to 135 in odd steps, and the labels fill the
                ' even slots from 122. Slots 123 and 124 stay Nothing.
                buttonList(121) = changeLogo.BuildVertSpacer(-5)
                buttonList(122) = changeLogo.AddLabel(StringTable.GetResourceString(1120989))
                buttonList(125) = changeLogo.BuildVertSpacer(spacerHeight)
                buttonList(126) = changeLogo.AddLabel(StringTable.GetResourceString(1121135))
                buttonList(127) = changeLogo.BuildVertSpacer(spacerHeight)
                buttonList(128) = changeLogo.AddLabel(StringTable.GetResourceString(1121271))
                buttonList(129) = changeLogo.BuildVertSpacer(spacerHeight)
                buttonList(130) = changeLogo.AddLabel(StringTable.GetResourceString(1121403))
                buttonList(131) = changeLogo.BuildVertSpacer(spacerHeight)
                buttonList(132) = changeLogo.AddLabel(StringTable.GetResourceString(1121583))
                buttonList(133) = changeLogo.BuildVertSpacer(spacerHeight)
                buttonList(134) = changeLogo.AddLabel(StringTable.GetResourceString(1121739))
                buttonList(135) = changeLogo.BuildVertSpacer(spacerHeight)
                ' Labels 136 and 137 come one after another with no spacer between them, the only
                ' such pair in this column.
                buttonList(136) = changeLogo.AddLabel(StringTable.GetResourceString(1121820))
                buttonList(137) = changeLogo.AddLabel(StringTable.GetResourceString(1122000))

                ' The second AddPanel passes 100, 60 here, compared with 185, 60 in the other
                ' dialogs.
                changeLogo.AddPanel(100, 60)
                buttonList(296) = changeLogo.AddHeading(StringTable.GetResourceString(845779))

                buttonList(11) = changeLogo.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                buttonList(28) = changeLogo.AddNumberedCheckBox(112)
                changeLogo.EndUpdate()
                buttonList(112) = changeLogo.AddNumberedBox()
                changeLogo.BeginUpdate()

                '-----------------Add Standard line to all Dialogs
                PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.SingleGroup, buttonList, changeLogo)

                buttonList(161) = changeLogo.AddFirstCheckBox()
                ' This dialog uses slot 94, not 90 as in the other dialogs, because slot 90 goes
                ' to a list item further down in this case.
                buttonList(94) = changeLogo.AddThirdCheckBox()
                ' Slot 303 is the top of this array because lastLine is 303. The 305 that the
                ' other dialogs use for this call would be out of range.
                buttonList(303) = changeLogo.AddExtraCheckBox()
                buttonList(47) = changeLogo.AddSecondCheckBox()
                buttonList(300) = changeLogo.AddLastCheckBox()
                '----------------------------------------------------------------

                buttonList(20) = changeLogo.AddListItem(StringTable.GetResourceString(1013433), 5, 3361, 2331, 0, 0, 0)
                ' This dialog builds its four list items, starting with slot 20 above, in one
                ' column. There is no SaveCursor, RestoreCursor or SetPosition, unlike dialogs 620
                ' to 623.
                buttonList(90) = changeLogo.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
                ' Slot 22 takes resource 1092112 here, where the other dialogs give it 841731.
                buttonList(22) = changeLogo.AddListItem(StringTable.GetResourceString(1092112), 5, 3361, 2331, 0, 0, 0)
                ' Slot 32 holds the last item with 1070041. The other dialogs leave slot 32 unset.
                buttonList(32) = changeLogo.AddListItem(StringTable.GetResourceString(1070041), 5, 3361, 2331, 0, 0, 0)

                buttonList(301) = changeLogo.AddHeading(StringTable.GetResourceString(846160))
                buttonList(13) = changeLogo.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' AddSmallButtons gets 3091 here, the only use of that value.
                PanelBuilder.AddSmallButtons(3091, buttonList, changeLogo, 150)

                changeLogo.AddPanel(170, 150)

                buttonList(18) = changeLogo.AddColumnHeader()

                ' Here only SetSize comes before the options, with no cursor save or second
                ' column.
                changeLogo.SetSize(60, 60)
                ' Options 21, 95, 97 and 98 match items 20, 90, 22 and 32 by resource, except that
                ' option 21 uses 841709 where item 20 uses 1013433.
                buttonList(21) = changeLogo.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
                buttonList(95) = changeLogo.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
                buttonList(97) = changeLogo.AddListOption(StringTable.GetResourceString(1092112), 5, 3361, 2332, 0, 0, 0)
                buttonList(98) = changeLogo.AddListOption(StringTable.GetResourceString(1070041), 5, 3361, 2332, 0, 0, 0)

                buttonList(19) = changeLogo.AddHeading(StringTable.GetResourceString(846438))

                ' In this dialog SetSize comes before SaveCursor. The other cases save the cursor
                ' first and set the size after it.
                changeLogo.SetSize(125, 140)
                changeLogo.SaveCursor()

                ' Each combo is built with BuildControl from two resources and no numbers. Slot
                ' 162, an Unbounded input in 620 to 623, is a combo here.
                buttonList(150) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122166), StringTable.GetResourceString(1067654))
                buttonList(158) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1067691), StringTable.GetResourceString(1067722))
                buttonList(152) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))
                buttonList(153) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                buttonList(160) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122201), StringTable.GetResourceString(886937))
                buttonList(162) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122224), StringTable.GetResourceString(887079))
                ' RestoreCursor returns to the point saved after SetSize, so the second column
                ' starts with the size already set.
                changeLogo.RestoreCursor()
                ' The last argument, 140, repeats the second value of SetSize(125, 140) above.
                ' Every SetPosition in this method repeats the value that was set for its first
                ' column.
                changeLogo.SetPosition(350, 75, 140)
                ' The second column has six controls, like the first. Its last, slot 157, uses
                ' resource 1120976, the same as the R2_GE0 input in slot 200.
                buttonList(155) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                buttonList(154) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122247), StringTable.GetResourceString(1092415))
                buttonList(151) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122274), StringTable.GetResourceString(1092431))
                buttonList(156) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122301), StringTable.GetResourceString(1122334))
                buttonList(159) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122351), StringTable.GetResourceString(1122376))
                ' This is the last call of the case. Nothing in 624 writes to slots 305, 306 or
                ' 307, which lie outside its array.
                buttonList(157) = changeLogo.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1122397), StringTable.GetResourceString(1120976))

		End Select
	End Sub

End Module
