#Region "Imports"

Imports GroupSequential.PanelBuilder
Imports Pass2023.Enums

#End Region

''' <summary>
''' Builds one of four dialog layouts into a caller-supplied PanelContext, chosen by procedure
''' number, and keeps what each builder call returns in a string array at a fixed slot. BuildLayout
''' sets the file name and slot count, reallocates the array, then makes a long run of context calls
''' whose order matters. Context carries state from call to call: values such as BaseTop, OffsetBase
''' and MarginRight, a saved cursor, and the begun or ended update. ParseFieldValues and
''' AddSmallButtons get the same array and context, so they work on the same slots. Cases 161 and
''' 163 add a third panel with a chart and two groups of combo boxes.
''' </summary>
Module LayoutBuilder10

    ''' <summary>
    ''' All results come back through the ByRef parameters. A procedureId with no Case leaves
    ''' fileName, itemCount and items as the caller passed them. Each case has its own index map, so
    ''' one kind of control can sit at different slots, such as the third check box at 10, 30 and
    ''' 90.
    ''' </summary>
    Public Sub BuildLayout(ByRef procedureId As Integer, ByRef fileName As String, ByRef itemCount As Integer, ByRef items() As String, ByRef context As PanelContext)
        ' procedureId is ByRef but is only read here, so the caller's value is never changed.
        Select Case procedureId
            ' Case 160 has two panels. The first holds range inputs, a tool button and labels. The
            ' second holds check boxes, a separator, the controls from ParseFieldValues, and the
            ' report controls.
            Case 160
                ' itemCount sets the array's upper bound below, not the number of controls. Case
                ' 160 fills fewer slots than the 40 it allocates.
                fileName = StringTable.GetResourceString(957412)
                itemCount = 39
                ' ReDim without Preserve makes a fresh array of itemCount + 1 slots, indices 0 to
                ' 39, so 39 is the highest index this case may use. Slots never assigned,
                ' including 0, stay Nothing.
                ReDim items(itemCount)

                ' This is the first of two AddPanel calls in this case. Everything up to
                ' AddPanel(90, 60) is built between them.
                context.AddPanel(324, 230)

                ' Slots 38 and 39 take resources 841678 and 824698 in cases 160 and 162. Cases 161
                ' and 163 move those same resources to slots 292 and 294.
                items(38) = context.AddFormulaLink(StringTable.GetResourceString(841678))

                ' Build order and slot order differ: slot 5 is built before slot 4. Readers of
                ' items index by slot, while context sees the calls in the order written.
                items(5) = context.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(957453), StringTable.GetResourceString(911985), 1286, 2900)
                items(4) = context.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(957558), StringTable.GetResourceString(841744), 311, 1360)

                items(39) = context.AddFormulaLink(StringTable.GetResourceString(824698))


                ' Slot 18 holds this OddsRatio tool button here and in case 162. In cases 161 and
                ' 163, slot 18 holds the chart panel instead.
                items(18) = context.BuildToolButton(_ToolButton.OddsRatio)
                ' The two proportion inputs share the numeric argument 336 and differ in the last
                ' one, 1625 and 1626.
                items(2) = context.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(957663), StringTable.GetResourceString(841744), 336, 1625)
                items(3) = context.AddRangeInput(_RangeType.Prop01, StringTable.GetResourceString(957758), StringTable.GetResourceString(957853), 336, 1626)

                ' The spacer's return value goes to slot 8 like any other control, so slot 8 is
                ' not Nothing in this case.
                items(8) = context.BuildVertSpacer(15)

                items(6) = context.AddTitleLabel(StringTable.GetResourceString(957862))
                items(7) = context.AddLabel(StringTable.GetResourceString(958064))

                ' The second panel is 90 by 60 in cases 160 and 162, 110 by 60 in case 161 and 145
                ' by 60 in case 163.
                context.AddPanel(90, 60)
                items(34) = context.AddFormulaLink(StringTable.GetResourceString(845779))
                ' All four cases make this check box with the same arguments. It goes to slot 21
                ' in cases 160 and 162 and to slot 11 in cases 161 and 163.
                items(21) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                ' In every case, the argument here equals the slot the separator gets next: 23 in
                ' cases 160 and 162, 46 in cases 161 and 163.
                items(28) = context.AddNumberedCheckBox(23)

                ' In every case the separator is built between an EndUpdate and the next
                ' BeginUpdate. Keep both calls around it when moving it.
                context.EndUpdate()

                items(23) = context.AddSeparator()

                context.BeginUpdate()

                Dim NewCursor As PassFieldIndexes

                ' These codes equal slots 12, 13 and 14, which this case never assigns directly.
                ' Keep them off indices the case fills itself.
                NewCursor.FirstCode = 12
                NewCursor.ThirdCode = 13
                NewCursor.SixthCode = 14

                ' Of the four cases, only this call passes a PassFieldIndexes. It runs after
                ' BeginUpdate, so the field controls are built with update begun.
                ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, NewCursor, items, context)

                items(33) = context.AddFirstCheckBox()

                items(10) = context.AddThirdCheckBox()

                ' In all four cases the results header is built after the third check box and
                ' before the second one.
                items(37) = context.AddResultsHeader()
                items(22) = context.AddSecondCheckBox()
                ' Report options take slot 35 in cases 160 and 162 and slot 300 in cases 161 and
                ' 163.
                items(35) = context.AddReportOptions()

                ' Every AddListItem in this module passes 5, 3361, 2331, 0, 0, 0. AddListOption in
                ' cases 161 and 163 passes 2332 in the same position.
                items(20) = context.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                items(36) = context.AddFormulaLink(StringTable.GetResourceString(846160))

                ' Each of the four cases builds this text box with 510, 0 and 80. It is the last
                ' control in cases 160 and 162.
                items(24) = context.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            ' Case 162 ends like case 160 from AddPanel(90, 60) on. Its first panel holds combo
            ' boxes, with three title rows whose positions are computed from context values.
            Case 162
                ' Cases 160 and 162 load the same formula file resource; cases 161 and 163 share
                ' another.
                fileName = StringTable.GetResourceString(957412)
                itemCount = 46
                ' Indices run 0 to 46, and 46 is the highest one used below, by the results
                ' header. Any new slot above 46 needs a larger itemCount.
                ReDim items(itemCount)

                ' Case 162 opens a 125 by 90 first panel, where case 160 opens one of 324 by 230.
                context.AddPanel(125, 90)

                items(40) = context.AddFormulaLink(StringTable.GetResourceString(958117))

                ' The extra argument is 320 here. The ListBox2 controls in cases 161 and 163 pass
                ' 100.
                items(1) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(958132), StringTable.GetResourceString(958153), 320)

                items(38) = context.AddFormulaLink(StringTable.GetResourceString(841678))

                items(5) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958192), StringTable.GetResourceString(841709))
                ' AddRangeCombo ends in 1360, the same last number case 160 passes to its Alpha
                ' range input. The first numbers differ: 689 here and 311 there.
                items(4) = context.AddRangeCombo(_ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 689, 1360)

                items(39) = context.AddFormulaLink(StringTable.GetResourceString(824698))


                items(18) = context.BuildToolButton(_ToolButton.OddsRatio)
                items(2) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958219), StringTable.GetResourceString(958246))
                items(3) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958267), StringTable.GetResourceString(958294))

                items(41) = context.AddFormulaLink(StringTable.GetResourceString(958315))

                ' The width is set before L5, L15 and L20 are read from context, so any effect
                ' SetWidth has on those values comes before they are taken.
                context.SetWidth(220)

                ' In VB.NET all three names in this Dim are Integer, not only L20. Their values
                ' are read from context once, here, so later changes to BaseTop, OffsetBase or
                ' MarginRight do not move them.
                Dim L5, L15, L20 As Integer
                ' The three title rows are spaced MarginRight + 15 apart. With BaseTop 100,
                ' OffsetBase 20 and MarginRight 5, this gives L5 = 127, L15 = 147 and L20 = 167.
                L5 = context.BaseTop + context.OffsetBase + 7
                L15 = L5 + context.MarginRight + 15
                L20 = L15 + context.MarginRight + 15

                ' The L5 title label is built before EndUpdate. Only the L15 and L20 rows fall
                ' inside the ended-update window.
                items(42) = context.AddTitleLabel(StringTable.GetResourceString(43777), L5)

                ' The labels for L15 and L20 are built with update ended, like the combo boxes
                ' placed at those rows below. Each EndUpdate in this case is followed by a
                ' BeginUpdate before the next unpositioned control.
                context.EndUpdate()

                items(43) = context.AddTitleLabel(StringTable.GetResourceString(43797), L15)
                items(44) = context.AddTitleLabel(StringTable.GetResourceString(958350), L20)

                context.BeginUpdate()

                ' Unlike items 7 and 8, this combo passes no row, so context places it by itself
                ' and update stays begun.
                items(6) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958361), StringTable.GetResourceString(958386))
                ' Items 7 and 8 take explicit rows L15 and L20 with offset 3 and are built with
                ' update ended, matching the title labels for those rows.
                context.EndUpdate()
                items(7) = context.BuildControl(_ButtonType.ComboBox2,
                                                StringTable.GetResourceString(958507), StringTable.GetResourceString(958538),
                                                L15, 3)
                items(8) = context.BuildControl(_ButtonType.ComboBox2,
                                                StringTable.GetResourceString(958609), StringTable.GetResourceString(958630),
                                                L20, 3)

                context.BeginUpdate()


                ' Items 7, 8, 11 and 13 pass L20 and 3 as separate arguments. This control instead
                ' passes 0 and a value measured from BaseTop; with the numbers above, L20 + 3 -
                ' BaseTop = 70.
                items(9) = context.BuildControl(_ButtonType.ComboBox2,
                                                StringTable.GetResourceString(958609), StringTable.GetResourceString(958703),
                                                0, L20 + 3 - context.BaseTop)

                ' From item 9 to item 14, explicitly placed combos alternate with unplaced ones:
                ' 10, 12 and 14 pass only resource ids, while 11 and 13 sit at L20.
                items(10) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958810), StringTable.GetResourceString(958831))


                context.EndUpdate()
                ' Items 8, 9, 11 and 13 share the first resource 958609 and differ only in the
                ' second.
                items(11) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958609), StringTable.GetResourceString(958969),
                                                 L20, 3)
                context.BeginUpdate()

                items(12) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(959050), StringTable.GetResourceString(959071))

                context.EndUpdate()
                items(13) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(958609), StringTable.GetResourceString(959213), L20, 3)
                context.BeginUpdate()

                items(14) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(959296), StringTable.GetResourceString(959317))

                ' From here on, case 162 repeats case 160 call for call. The differences are slot
                ' 30 for the third check box and slot 46 for the results header.
                context.AddPanel(90, 60)
                items(34) = context.AddFormulaLink(StringTable.GetResourceString(845779))
                items(21) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
                items(28) = context.AddNumberedCheckBox(23)

                context.EndUpdate()
                items(23) = context.AddSeparator()
                context.BeginUpdate()

                items(33) = context.AddFirstCheckBox()
                items(30) = context.AddThirdCheckBox()
                ' Slot 46 is the array's upper bound. Moving the header above it would throw.
                items(46) = context.AddResultsHeader()
                items(22) = context.AddSecondCheckBox()


                items(35) = context.AddReportOptions()

                items(20) = context.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                items(36) = context.AddFormulaLink(StringTable.GetResourceString(846160))


                ' This text box is the last control in case 162.
                items(24) = context.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

            ' Case 161 fills a first panel with a summary, formula links and notes, and range
            ' inputs. The second panel holds check boxes and list items, followed by small
            ' buttons. A third panel holds a chart and two combo groups.
            Case 161
                fileName = StringTable.GetResourceString(878039) '文件名称
                itemCount = 306
                ' Indices run 0 to 306, and 306 is taken by a formula note. A slot above it needs
                ' a larger itemCount, or the assignment throws IndexOutOfRangeException.
                ReDim items(itemCount)

                ' Only cases 161 and 163 pass True as a third AddPanel argument. Case 163's first
                ' panel is 260 wide, against 214 here.
                context.AddPanel(214, 270, True)
                ' FormatList's result goes straight into BuildSummary. Case 163 passes 691 and its
                ' own resource in place of 683.
                items(1) = context.BuildSummary(2, 683, context.FormatList(StringTable.GetResourceString(959455), ""), 150)

                items(304) = context.AddFormulaLink(StringTable.GetResourceString(177716))
                items(6) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(959530), StringTable.GetResourceString(878214), 100)
                items(38) = context.AddFormulaLink(StringTable.GetResourceString(247586))

                items(39) = context.AddFormulaLink(StringTable.GetResourceString(277655))
                ' Slots 292 and 294 get the resources that cases 160 and 162 keep in slots 38 and
                ' 39.
                items(292) = context.AddFormulaLink(StringTable.GetResourceString(841678))

                ' The Power and Alpha inputs use the same arguments in case 163.
                items(9) = context.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                items(293) = context.AddFormulaLink(StringTable.GetResourceString(301357))

                ' Case 163 builds the same N_GE3 input but ends with 1027 where this call has
                ' 1630.
                items(7) = context.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(959551), 309, 1630)
                items(5) = context.AddRangeInput(_RangeType.Prop_GT0_LE1, StringTable.GetResourceString(959582), StringTable.GetResourceString(89550), 667, 1629)

                items(294) = context.AddFormulaLink(StringTable.GetResourceString(824698))


                ' The formula note takes slot 306, the highest index, so nothing else in this case
                ' can use it.
                items(306) = context.AddFormulaNote(StringTable.GetResourceString(234651))
                items(2) = context.AddRangeInput(_RangeType.LogHaz, StringTable.GetResourceString(959629), StringTable.GetResourceString(89536), 680, 1627)


                items(303) = context.AddFormulaNote(StringTable.GetResourceString(959672))

                ' Slot 10 holds a StdDev tool button here. In case 160 it holds the third check
                ' box, and in case 163 a List_42 control.
                items(10) = context.BuildToolButton(_ToolButton.StdDev)
                items(4) = context.AddRangeInput(_RangeType.Prop_GE0_LT1, StringTable.GetResourceString(959759), StringTable.GetResourceString(27325), 169, 1080)

                items(3) = context.AddRangeInput(_RangeType.StdDevRange, StringTable.GetResourceString(959822), StringTable.GetResourceString(867905), 681, 1628)

                context.AddPanel(110, 60)

                ' This formula link uses the resource that cases 160 and 162 put in slot 34.
                items(296) = context.AddFormulaLink(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = context.AddNumberedCheckBox(46)

                context.EndUpdate()
                items(46) = context.AddSeparator()
                context.BeginUpdate()

                ' This overload takes no PassFieldIndexes, unlike case 160.
                ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items,
                                 context)
                ' Slot 161 matches the procedure number only by value. Case 163 stores a combo box
                ' there and puts its first check box at 165.
                items(161) = context.AddFirstCheckBox()

                items(90) = context.AddThirdCheckBox()

                items(305) = context.AddResultsHeader()
                items(47) = context.AddSecondCheckBox()

                items(300) = context.AddReportOptions()

                ' These three list items differ only in their resource. Slot 22, which holds the
                ' second check box in cases 160 and 162, holds a list item here.
                items(20) = context.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(959881), 5, 3361, 2331, 0, 0, 0)
                items(160) = context.AddListItem(StringTable.GetResourceString(959912), 5, 3361, 2331, 0, 0, 0)
                items(301) = context.AddFormulaLink(StringTable.GetResourceString(846160))

                items(13) = context.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

                ' The first argument differs per procedure: 684 here, 699 in case 163.
                AddSmallButtons(684, items, context, 150)

                ' Cases 161 and 163 open this third panel at 170 by 150, after the small buttons.
                context.AddPanel(170, 150)


                ' The chart panel's return value goes to slot 18.
                items(18) = context.AddChartPanel()

                ' SetSize uses the same 90 and 60 that case 160 passes to its second AddPanel, but
                ' no new panel is opened here.
                context.SetSize(90, 60)
                ' The list option ends in 2332 and goes to slot 21, which holds the check box in
                ' cases 160 and 162.
                items(21) = context.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                items(19) = context.AddFormulaLink(StringTable.GetResourceString(846438))

                ' The cursor is saved before the first group of combo boxes. After RestoreCursor,
                ' the second group is placed by SetPosition at 325 rather than after the first
                ' group's last control.
                context.SaveCursor()

                ' The 115 and 140 set here are the last two arguments of SetPosition further down,
                ' so both groups get the same values.
                context.SetSize(115, 140)

                ' The first group fills slots 150, 155, 159 and 153, and the second group fills
                ' 158, 151, 156 and 152.
                items(150) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(959941), StringTable.GetResourceString(846552))

                items(155) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))

                items(159) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(959974), StringTable.GetResourceString(959995))
                items(153) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))

                ' RestoreCursor comes before SetPosition, so the explicit position 325 is set
                ' last.
                context.RestoreCursor()

                context.SetPosition(325, 115, 140)

                items(158) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
                items(151) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960026), StringTable.GetResourceString(960047))

                items(156) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960070), StringTable.GetResourceString(960093))

                items(152) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960126), StringTable.GetResourceString(960147))
            ' Case 163 follows case 161's outline. It adds extra range inputs and formula notes,
            ' and a List_42 control followed by a nested combo block.
            Case 163
                fileName = StringTable.GetResourceString(878039) '文件名称
                itemCount = 306
                ' As in case 161, indices run 0 to 306 and 306 is already taken by a formula note.
                ReDim items(itemCount)

                context.AddPanel(260, 270, True)
                ' The summary gets 691 and its own resource. The width 150 is the same as in case
                ' 161.
                items(1) = context.BuildSummary(2, 691, context.FormatList(StringTable.GetResourceString(960176), ""), 150)

                items(304) = context.AddFormulaLink(StringTable.GetResourceString(177716))
                items(6) = context.BuildControl(_ButtonType.ListBox2, StringTable.GetResourceString(959530), StringTable.GetResourceString(878214), 100)

                items(38) = context.AddFormulaLink(StringTable.GetResourceString(247586))

                items(39) = context.AddFormulaLink(StringTable.GetResourceString(277655))
                items(292) = context.AddFormulaLink(StringTable.GetResourceString(841678))

                items(9) = context.AddRangeInput(_RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
                items(8) = context.AddRangeInput(_RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1029)

                items(293) = context.AddFormulaLink(StringTable.GetResourceString(301357))
                items(7) = context.AddRangeInput(_RangeType.N_GE3, StringTable.GetResourceString(202540), StringTable.GetResourceString(960267), 309, 1027)

                items(294) = context.AddFormulaLink(StringTable.GetResourceString(824698))

                ' Slot 305 holds a formula note here but the results header in case 161, so this
                ' case puts the header at 302.
                items(305) = context.AddFormulaNote(StringTable.GetResourceString(960296))
                items(5) = context.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(960325), StringTable.GetResourceString(89550), 692, 1632)
                items(2) = context.AddRangeInput(_RangeType.Ratio_GT0, StringTable.GetResourceString(960392), StringTable.GetResourceString(960469), 693, 1631)


                items(306) = context.AddFormulaNote(StringTable.GetResourceString(960484))

                ' Slot 142 is a third GT0 range input, built after the formula note in slot 306.
                items(142) = context.AddRangeInput(_RangeType.GT0, StringTable.GetResourceString(960551), StringTable.GetResourceString(89550), 695, 1633)

                ' This combo passes 100, like the ListBox2 in slot 6.
                items(163) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960602), StringTable.GetResourceString(960627), 100)

                items(303) = context.AddFormulaNote(StringTable.GetResourceString(959672))

                items(4) = context.AddRangeInput(_RangeType.Prop_GE0_LT1, StringTable.GetResourceString(959759), StringTable.GetResourceString(27325), 169, 1080)

                ' The second label joins a resource string to a FormatList result with &, so the
                ' control gets one combined string.
                items(10) = context.BuildControl(_ButtonType.List_42, StringTable.GetResourceString(960672), StringTable.GetResourceString(960693) & context.FormatList(StringTable.GetResourceString(960734), ""), 140)
                ' The cursor is saved right after the List_42 control, before the SetPosition that
                ' places items 3 and 143.
                context.SaveCursor()

                ' The offsets are taken from BaseTop and OffsetBase as they stand after the
                ' List_42 control was added.
                context.SetPosition(context.BaseTop + 10, context.OffsetBase - 10, 100)

                items(3) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960866), StringTable.GetResourceString(960891))

                items(143) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960912), StringTable.GetResourceString(960937))
                ' Two RestoreCursor calls answer this one SaveCursor: one before items 161 and
                ' 164, and one before item 144.
                context.RestoreCursor()
                items(161) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960958), StringTable.GetResourceString(960983))
                items(164) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961006), StringTable.GetResourceString(961031))
                context.RestoreCursor()

                items(144) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961054), StringTable.GetResourceString(961079))

                ' Only item 162 is built between this EndUpdate and BeginUpdate. Item 144 above is
                ' built with update begun.
                context.EndUpdate()

                items(162) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961110), StringTable.GetResourceString(961137))
                context.BeginUpdate()

                ' The second panel is 145 by 60 here, against 110 by 60 in case 161.
                context.AddPanel(145, 60)

                items(296) = context.AddFormulaLink(StringTable.GetResourceString(845779))
                items(11) = context.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

                items(28) = context.AddNumberedCheckBox(46)

                context.EndUpdate()
                items(46) = context.AddSeparator()
                context.BeginUpdate()

                ' This call has the same form as in case 161, with no PassFieldIndexes.
                ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, items, context)
                items(165) = context.AddFirstCheckBox()

                items(90) = context.AddThirdCheckBox()

                ' The results header takes slot 302, because slot 305 already holds a formula note
                ' in this case.
                items(302) = context.AddResultsHeader()
                items(47) = context.AddSecondCheckBox()

                items(300) = context.AddReportOptions()

                items(20) = context.AddListItem(StringTable.GetResourceString(877397), 5, 3361, 2331, 0, 0, 0)
                ' Case 163 builds slot 160 before slot 22, the reverse of case 161, and each gets
                ' its own resource.
                items(160) = context.AddListItem(StringTable.GetResourceString(961162), 5, 3361, 2331, 0, 0, 0)
                items(22) = context.AddListItem(StringTable.GetResourceString(961177), 5, 3361, 2331, 0, 0, 0)
                items(301) = context.AddFormulaLink(StringTable.GetResourceString(846160))

                items(13) = context.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0,
                                                 80)

                ' The small buttons get 699 and the same 150 as case 161.
                AddSmallButtons(699, items, context, 150)

                context.AddPanel(170, 150)


                items(18) = context.AddChartPanel()

                context.SetSize(90, 60)
                ' As in case 161, the list option goes to slot 21 after SetSize(90, 60).
                items(21) = context.AddListOption(StringTable.GetResourceString(877397), 5, 3361, 2332, 0, 0, 0)

                items(19) = context.AddFormulaLink(StringTable.GetResourceString(846438))

                ' The same two-group placement as case 161. Here the second group's SetPosition
                ' uses 120 where case 161 uses 115.
                context.SaveCursor()

                context.SetSize(115, 140)

                ' The first group here fills slots 150, 155, 153 and 158. Slot 150 uses resource
                ' 961218, where case 161 uses 959941.
                items(150) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961218), StringTable.GetResourceString(846552))

                items(155) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(882052), StringTable.GetResourceString(202540))

                items(153) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846711), StringTable.GetResourceString(841731))
                items(158) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))


                context.RestoreCursor()

                ' The second group starts at 325 with 120, where case 161 passes 115, and keeps
                ' height 140.
                context.SetPosition(325, 120, 140)

                items(152) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961257), StringTable.GetResourceString(961282))
                items(151) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961299), StringTable.GetResourceString(961322))

                items(159) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961355), StringTable.GetResourceString(961380))

                items(157) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(961413), StringTable.GetResourceString(961438))

                ' Slot 156 gets the same resources as in case 161 and is the last control built in
                ' this case.
                items(156) = context.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(960070), StringTable.GetResourceString(960093))

        End Select
    End Sub

End Module
