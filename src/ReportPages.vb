''' <summary>
''' Builds one input page for a procedure chosen by ID and hands back the page title, the highest
''' field index and a filled field array through ByRef parameters. Each Case sets the title, sizes
''' the array with ReDim and then adds panels and controls to the panel context. Each control's
''' return value goes into a fixed slot of the array. Midway through each case the partly filled
''' array goes to PanelBuilder.ParseFieldValues, so a slot's content at that call depends on whether
''' it was written before or after it. Layout calls such as AddPanel, SetSize, SaveCursor,
''' RestoreCursor and SetPosition come between control calls, so the order of statements matters
''' along with the values.
''' </summary>
Friend Module ReportPages
  ''' <summary>
  ''' fields must be ByRef because ReDim replaces the array object, and the caller only sees the new
  ''' array through the ByRef parameter. procedureId is read but never written here. title and
  ''' lastIndex are outputs set by each case.
  ''' </summary>
  Public Sub BuildPage(ByRef procedureId As Integer, ByRef title As String, ByRef lastIndex As Integer, ByRef [fields] As String(), ByRef [panel] As PanelBuilder.PanelContext)

    ' There is no Case Else, so for any ID other than 292 or 293 the method returns with title,
    ' lastIndex, fields and panel exactly as the caller passed them.
    Select Case procedureId

      ' The 292 page passes DropoutTables.ProcedureType.OneGroupN to ParseFieldValues further
      ' down, and the 293 page passes TwoGroupN.
      Case 292
        title = StringTable.GetResourceString(889648)
        ' lastIndex is the upper bound for the ReDim, so 303 gives 304 slots, 0 through 303. The
        ' highest slot this case writes is fields(303), so raising any slot number above lastIndex
        ' would throw IndexOutOfRangeException.
        lastIndex = 303
        ' ReDim without Preserve discards the caller's array, so every slot starts as Nothing.
        ' Slots this case never writes, including 0, stay Nothing unless a helper that receives
        ' the array fills them.
        ReDim [fields](lastIndex)

        [panel].AddPanel(265, 270, True)

        ' The summary's text comes from FormatList wrapping a single resource string. Case 293
        ' builds the same call from a joined caption and passes 1270 instead of 1253.
        [fields](1) = [panel].BuildSummary(2, 1253, [panel].FormatList(StringTable.GetResourceString(935168), ""), 215)

        ' Slot numbers are tied to each procedure, not shared. This label text goes into slot 177
        ' here but into slot 165 in case 293, where slot 165 instead holds a different label.
        [fields](177) = [panel].AddLabel(StringTable.GetResourceString(177716))
        [fields](5) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(935215), StringTable.GetResourceString(935238), 190)
        [fields](10) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(935279), StringTable.GetResourceString(922947), 150)
        [fields](7) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(935302), StringTable.GetResourceString(878214), 100)

        [fields](38) = [panel].AddLabel(StringTable.GetResourceString(247586))
        [fields](173) = [panel].AddLabel(StringTable.GetResourceString(841678))

        ' This Power control uses exactly the same arguments in both cases, though it is not the
        ' only control shared between the two pages.
        [fields](9) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(935325), StringTable.GetResourceString(867427), 1286, 2905)

        ' Case 293 builds this List_42 control in slot 171 with a different second string. Code
        ' that reads slot 179 must expect it to hold this control only for procedure 292.
        [fields](179) = [panel].BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(935366), StringTable.GetResourceString(935389), 240)

        ' The two Alpha_LTE1 controls share their range type, unit string and 311. They differ
        ' only in label and in the final number (2303 versus 2304), which keeps them distinct.
        [fields](8) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Alpha_LTE1, StringTable.GetResourceString(935476), StringTable.GetResourceString(841744), 311, 2303)
        [fields](14) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Alpha_LTE1, StringTable.GetResourceString(935531), StringTable.GetResourceString(841744), 311, 2304)

        [fields](174) = [panel].AddLabel(StringTable.GetResourceString(301357))
        [fields](6) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.CountAtLeast1Range, StringTable.GetResourceString(202540), StringTable.GetResourceString(935600), 1256, 2651)
        [fields](175) = [panel].AddLabel(StringTable.GetResourceString(824698))
        ' The chart labels in slots 270 and 271 bracket the GT0 control in slot 3, so moving that
        ' control changes what sits between them.
        [fields](270) = [panel].AddChartLabel(StringTable.GetResourceString(918653))
        [fields](3) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(935625), StringTable.GetResourceString(21503), 1255, 2659)
        [fields](271) = [panel].AddChartLabel(StringTable.GetResourceString(819895))

        ' The tool button is added before the list and range controls that follow. In case 293 it
        ' also comes before the slot 3 control.
        [fields](162) = [panel].BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
        ' Slot 2 holds a list control here, but in case 293 slot 2 holds a StdDevRange range
        ' control. The type stored in a slot depends on the procedure.
        [fields](2) = [panel].BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902016), 0, 3365, 2441, StringTable.GetResourceString(935704), 300)
        [fields](4) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902156), StringTable.GetResourceString(21503), 1257, 2660)

        [fields](40) = [panel].BuildListControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(902215), 0, 3366, 2353, StringTable.GetResourceString(919209), 155)
        [fields](41) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902299), StringTable.GetResourceString(21503), 308, 2354)

        [fields](42) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902352), StringTable.GetResourceString(21503), 308, 2355)

        [fields](43) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902397), StringTable.GetResourceString(21503), 308, 2356)
        [fields](44) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Corr_GTNeg1_LT1, StringTable.GetResourceString(902442), StringTable.GetResourceString(89543), 308, 2357)

        [fields](45) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(902511), StringTable.GetResourceString(21503), 308, 2363)

        [fields](165) = [panel].AddLabel(StringTable.GetResourceString(935763))
        [fields](166) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(935794), StringTable.GetResourceString(935825), 110)

        ' Case 293 passes the same range type and numbers (1259, 2658) but a different label
        ' resource.
        [fields](167) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Int_1to100, StringTable.GetResourceString(935858), StringTable.GetResourceString(2696), 1259, 2658)
        ' A new AddPanel call starts the next group. It gets no third argument here, unlike the
        ' first call.
        [panel].AddPanel(165, 150)

        [fields](291) = [panel].AddLabel(StringTable.GetResourceString(935941))
        [fields](181) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(935980), StringTable.GetResourceString(936025))

        [panel].AddPanel(125, 60)
        [fields](296) = [panel].AddLabel(StringTable.GetResourceString(845779))
        [fields](11) = [panel].AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)

        ' The argument 112 equals the slot that AddGroupCheckBox fills three statements later.
        ' Case 293 shows the same pairing with 144, so changing one number without the other
        ' breaks that match.
        [fields](302) = [panel].AddNumberedCheckBox(112)

        ' Only AddGroupCheckBox sits between EndUpdate and BeginUpdate. Every other control in
        ' this case is added outside that bracket.
        [panel].EndUpdate()
        [fields](112) = [panel].AddGroupCheckBox()
        [panel].BeginUpdate()

        ' ParseFieldValues gets the array while slots 163, 90, 303, 47, 300 and the later list
        ' items are still Nothing, because they are only assigned after this call.
        PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, [fields], [panel])

        ' The check boxes are stored in the order first, third, fourth, second, fifth. Their slot
        ' numbers are unrelated to that order.
        [fields](163) = [panel].AddFirstCheckBox()
        [fields](90) = [panel].AddThirdCheckBox()
        [fields](303) = [panel].AddFourthCheckBox()
        [fields](47) = [panel].AddSecondCheckBox()
        [fields](300) = [panel].AddFifthCheckBox()
        ' Each AddListItem passes 3361 and 2331 and three trailing zeros. Only the 936128 item
        ' passes 7 instead of 5.
        [fields](20) = [panel].AddListItem(StringTable.GetResourceString(936070), 5, 3361, 2331, 0, 0, 0)
        [fields](170) = [panel].AddListItem(StringTable.GetResourceString(936103), 5, 3361, 2331, 0, 0, 0)
        [fields](169) = [panel].AddListItem(StringTable.GetResourceString(936128), 7, 3361, 2331, 0, 0, 0)

        [fields](22) = [panel].AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
        [fields](30) = [panel].AddListItem(StringTable.GetResourceString(919255), 5, 3361, 2331, 0, 0, 0)
        [fields](85) = [panel].AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)

        [fields](46) = [panel].AddListItem(StringTable.GetResourceString(903597), 5, 3361, 2331, 0, 0, 0)
        [fields](301) = [panel].AddLabel(StringTable.GetResourceString(846160))
        ' This TextBox2 call passes two more numeric arguments (0, 80) than the ListBox2 calls
        ' above.
        [fields](13) = [panel].BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

        ' AddSmallButtons receives the array itself, so it can write into fields as well as the
        ' panel. Case 293 calls AddPlainButtons at this point instead.
        PanelBuilder.AddSmallButtons(3166, [fields], [panel], 150)

        [panel].AddPanel(170, 150)

        ' SetSize follows the chart panel immediately, before the list options are added.
        [fields](18) = [panel].AddChartPanel()
        [panel].SetSize(100, 60)
        ' The list options reuse several labels of the list items above (936103, 920682, 919255,
        ' 883124), but they pass 2332 instead of 2331 and are stored in separate slots.
        [fields](21) = [panel].AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
        [fields](31) = [panel].AddListOption(StringTable.GetResourceString(936103), 5, 3361, 2332, 0, 0, 0)
        [fields](32) = [panel].AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
        [fields](33) = [panel].AddListOption(StringTable.GetResourceString(919255), 5, 3361, 2332, 0, 0, 0)
        [fields](86) = [panel].AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)

        [fields](19) = [panel].AddLabel(StringTable.GetResourceString(846438))

        ' Case 292 calls SaveCursor with no matching RestoreCursor, so the combo boxes after it
        ' follow on from the SetSize below.
        [panel].SaveCursor()

        [panel].SetSize(165, 140)
        ' Every combo box in this run uses the shorter BuildControl form, with no trailing number.
        [fields](157) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
        [fields](156) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936165), StringTable.GetResourceString(202540))
        [fields](154) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936188), StringTable.GetResourceString(936215))
        [fields](159) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936224), StringTable.GetResourceString(936253))
        [fields](152) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936264), StringTable.GetResourceString(920682))
        [fields](153) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904080), StringTable.GetResourceString(904103))
        ' Slots 190 to 192 take as their second string the labels of range controls 41 to 43
        ' above. Changing those resource IDs on one side leaves the other side unchanged.
        [fields](190) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904150), StringTable.GetResourceString(902299))
        [fields](191) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904175), StringTable.GetResourceString(902352))
        [fields](192) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904200), StringTable.GetResourceString(902397))
        [fields](195) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904225), StringTable.GetResourceString(904250))
        [fields](193) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(904297), StringTable.GetResourceString(904320))
        [fields](183) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936287), StringTable.GetResourceString(886937))

      ' Case 293 follows the same sequence of steps as 292 but with more slots and three joined
      ' captions.
      Case 293
        title = StringTable.GetResourceString(889648)
        ' 342 gives 343 slots, 0 through 342, and fields(342) is the highest slot written.
        ' lastIndex must stay at least that high.
        lastIndex = 342
        ReDim [fields](lastIndex)

        [panel].AddPanel(295, 270, True)

        ' caption and part1 to part5 are reused for all three joined captions in this case and are
        ' overwritten before each new join.
        Dim caption As String
        Dim part1 As String = StringTable.GetResourceString(936310)
        Dim part2 As String = StringTable.GetResourceString(936327)
        Dim part3 As String = StringTable.GetResourceString(936346)
        ' part4 and part5 start as Nothing and are only assigned before the second and third
        ' joins.
        Dim part4, part5 As String
        ' The parts are joined with resource 39637 as separator, so parts A, B, C and separator S
        ' give A S B S C. There are two separators for three parts.
        caption = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3
        ' This summary gets the joined caption and 1270, whereas case 292 passes a single string
        ' and 1253.
        [fields](1) = [panel].BuildSummary(2, 1270, [panel].FormatList(caption, ""), 215)
        [fields](165) = [panel].AddLabel(StringTable.GetResourceString(177716))
        [fields](5) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(936363), StringTable.GetResourceString(936386), 300)
        [fields](10) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(936580), StringTable.GetResourceString(922947), 150)
        [fields](7) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(936603), StringTable.GetResourceString(878214), 100)

        [fields](38) = [panel].AddLabel(StringTable.GetResourceString(247586))
        [fields](163) = [panel].AddLabel(StringTable.GetResourceString(841678))
        [fields](9) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(935325), StringTable.GetResourceString(867427), 1286, 2905)
        [fields](171) = [panel].BuildControl(Pass2023.Enums._ButtonType.List_42, StringTable.GetResourceString(935366), StringTable.GetResourceString(936626), 240)
        [fields](8) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Alpha_LTE1, StringTable.GetResourceString(935476), StringTable.GetResourceString(841744), 311, 2303)
        [fields](14) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Alpha_LTE1, StringTable.GetResourceString(935531), StringTable.GetResourceString(841744), 311, 2304)

        [fields](164) = [panel].AddLabel(StringTable.GetResourceString(301357))

        ' The four parts here give A S B S C S D, with three separators.
        part1 = StringTable.GetResourceString(919854)
        part2 = StringTable.GetResourceString(933600)
        part3 = StringTable.GetResourceString(933635)
        part4 = StringTable.GetResourceString(933672)
        caption = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4
        ' Resource 841932 is added in front of the joined caption, so the second string is that
        ' prefix followed by the four joined parts.
        [fields](313) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(841909), StringTable.GetResourceString(841932) & caption, 315)
        [fields](6) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(841969), StringTable.GetResourceString(2701), 1794, 3282)

        ' Slots 317 and 320 are built with identical arguments, and slots 117 and 321 likewise.
        ' Code reading them can only tell the two groups apart by slot number.
        [fields](317) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(936713), StringTable.GetResourceString(2701), 1794, 1064)
        [fields](117) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(936776), StringTable.GetResourceString(2701), 1794, 3284)
        ' This Ratio_Alloc control ends in 3283, and its counterpart in slot 322 ends in 3285.
        [fields](118) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3283)

        ' The N_GE3 control exists only in this first group. The second group has no matching
        ' control.
        [fields](329) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.N_GE3, StringTable.GetResourceString(842033), StringTable.GetResourceString(2701), 1794, 3288)
        [fields](330) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3289)

        part1 = StringTable.GetResourceString(920022)
        part2 = StringTable.GetResourceString(920061)
        part3 = StringTable.GetResourceString(920090)
        part4 = StringTable.GetResourceString(920119)
        part5 = StringTable.GetResourceString(920148)
        ' Five parts are joined with four separators, then prefixed with 841932 in the next call
        ' just as before.
        caption = part1 & StringTable.GetResourceString(39637) & part2 & StringTable.GetResourceString(39637) & part3 & StringTable.GetResourceString(39637) & part4 & StringTable.GetResourceString(39637) & part5
        [fields](323) = [panel].BuildControl(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(920177), StringTable.GetResourceString(841932) & caption, 315)

        [fields](320) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(936713), StringTable.GetResourceString(2701), 1794, 1064)
        [fields](321) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.NGroup, StringTable.GetResourceString(936776), StringTable.GetResourceString(2701), 1794, 3284)
        [fields](322) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Ratio_Alloc, StringTable.GetResourceString(842028), StringTable.GetResourceString(89550), 1795, 3285)

        ' This Percent control ends in 3287, whereas its first-group counterpart in slot 330 ends
        ' in 3289.
        [fields](328) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Percent, StringTable.GetResourceString(842078), StringTable.GetResourceString(2696), 1877, 3287)

        [fields](166) = [panel].AddLabel(StringTable.GetResourceString(824698))
        ' Here the tool button comes before the GT0 and StdDevRange controls, so it precedes slot
        ' 3. In case 292 slot 3 is built before the button.
        [fields](123) = [panel].BuildToolButton(Pass2023.Enums._ToolButton.StdDev)
        [fields](3) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.GT0, StringTable.GetResourceString(935625), StringTable.GetResourceString(21503), 1255, 2665)
        [fields](2) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(901839), StringTable.GetResourceString(21503), 1773, 2305)
        [fields](4) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(936839), StringTable.GetResourceString(21503), 1257, 2666)
        [fields](112) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.StdDevRange, StringTable.GetResourceString(936904), StringTable.GetResourceString(21503), 1272, 2667)

        [fields](168) = [panel].AddLabel(StringTable.GetResourceString(935763))
        [fields](172) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(935794), StringTable.GetResourceString(935825), 150)
        ' This uses the same range type and numbers as case 292 but label 936969 instead of
        ' 935858.
        [fields](173) = [panel].BuildRangeControl(Pass2023.Enums._RangeType.Int_1to100, StringTable.GetResourceString(936969), StringTable.GetResourceString(2696), 1259, 2658)
        [panel].AddPanel(165, 150)
        [fields](291) = [panel].AddLabel(StringTable.GetResourceString(935941))
        [fields](175) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(935980), StringTable.GetResourceString(936025))
        [panel].AddPanel(125, 60)
        [fields](296) = [panel].AddLabel(StringTable.GetResourceString(845779))
        [fields](11) = [panel].AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
        ' The argument 144 matches the slot AddGroupCheckBox fills two lines down.
        [fields](28) = [panel].AddNumberedCheckBox(144)
        ' As in case 292, only the group check box is built between EndUpdate and BeginUpdate.
        [panel].EndUpdate()
        [fields](144) = [panel].AddGroupCheckBox()
        [panel].BeginUpdate()

        ' The TwoGroupN type is passed here. The check boxes and list items below are still unset
        ' when this call runs.
        PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.TwoGroupN, [fields], [panel])
        [fields](161) = [panel].AddFirstCheckBox()
        [fields](90) = [panel].AddThirdCheckBox()
        [fields](341) = [panel].AddFourthCheckBox()
        [fields](47) = [panel].AddSecondCheckBox()
        ' Slots 300 and 90 hold the fifth and third check box in both cases, while the first and
        ' fourth move to slots 161 and 341.
        [fields](300) = [panel].AddFifthCheckBox()
        [fields](20) = [panel].AddListItem(StringTable.GetResourceString(936070), 5, 3361, 2331, 0, 0, 0)
        [fields](179) = [panel].AddListItem(StringTable.GetResourceString(936103), 5, 3361, 2331, 0, 0, 0)
        [fields](178) = [panel].AddListItem(StringTable.GetResourceString(936128), 7, 3361, 2331, 0, 0, 0)
        [fields](22) = [panel].AddListItem(StringTable.GetResourceString(920682), 5, 3361, 2331, 0, 0, 0)
        [fields](309) = [panel].AddListItem(StringTable.GetResourceString(937064), 5, 3361, 2331, 0, 0, 0)
        [fields](145) = [panel].AddListItem(StringTable.GetResourceString(846370), 5, 3361, 2331, 0, 0, 0)
        [fields](331) = [panel].AddListItem(StringTable.GetResourceString(920478), 5, 3361, 2331, 0, 0, 0)
        [fields](342) = [panel].AddListItem(StringTable.GetResourceString(920511), 5, 3361, 2331, 0, 0, 0)

        [fields](301) = [panel].AddLabel(StringTable.GetResourceString(846160))
        [fields](13) = [panel].BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)

        ' AddPlainButtons takes the array and panel like AddSmallButtons in case 292, plus a
        ' PassSectionKind value, Code1.
        PanelBuilder.AddPlainButtons(1271, [fields], [panel], 150, PanelBuilder.PassSectionWriter.PassSectionKind.Code1)

        ' This AddPanel passes True, whereas the matching call in case 292 passes only two
        ' numbers.
        [panel].AddPanel(170, 150, True)

        [fields](18) = [panel].AddChartPanel()
        ' The chart panel's SetSize here uses 117 rather than 100.
        [panel].SetSize(117, 60)
        [fields](21) = [panel].AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
        [fields](310) = [panel].AddListOption(StringTable.GetResourceString(936103), 5, 3361, 2332, 0, 0, 0)
        [fields](311) = [panel].AddListOption(StringTable.GetResourceString(920682), 5, 3361, 2332, 0, 0, 0)
        [fields](312) = [panel].AddListOption(StringTable.GetResourceString(937064), 5, 3361, 2332, 0, 0, 0)
        [fields](339) = [panel].AddListOption(StringTable.GetResourceString(846370), 5, 3361, 2332, 0, 0, 0)
        [fields](340) = [panel].AddListOption(StringTable.GetResourceString(846405), 5, 3361, 2332, 0, 0, 0)
        [fields](19) = [panel].AddLabel(StringTable.GetResourceString(846438))
        ' Combo boxes from here to RestoreCursor use the size set next. The ones after
        ' RestoreCursor are placed by SetPosition.
        [panel].SaveCursor()
        ' This column uses width 70 rather than 165 in case 292, leaving room for the second
        ' column placed by SetPosition below.
        [panel].SetSize(70, 140)
        [fields](159) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846740), StringTable.GetResourceString(841709))
        [fields](336) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846575), StringTable.GetResourceString(14668))
        [fields](157) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846598), StringTable.GetResourceString(842014))
        [fields](158) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846621), StringTable.GetResourceString(842021))
        [fields](337) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846644), StringTable.GetResourceString(842028))
        [fields](338) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846667), StringTable.GetResourceString(846694))
        ' RestoreCursor closes the SaveCursor bracket before the second column begins.
        [panel].RestoreCursor()

        ' SetPosition places the remaining combo boxes, so these controls no longer follow the
        ' column above.
        [panel].SetPosition(325, 80, 140)
        [fields](155) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936188), StringTable.GetResourceString(936215))
        [fields](160) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936224), StringTable.GetResourceString(936253))
        [fields](180) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936287), StringTable.GetResourceString(886937))
        [fields](152) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(936264), StringTable.GetResourceString(937085))
        [fields](156) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937108), StringTable.GetResourceString(903577))
        ' Here the EndUpdate and BeginUpdate pair wraps a single combo box, slot 153, rather than
        ' a group check box.
        [panel].EndUpdate()
        [fields](153) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937131), StringTable.GetResourceString(910580))
        [panel].BeginUpdate()
        ' Slot 154 is the last control built for procedure 293, and the method returns right after
        ' the Select.
        [fields](154) = [panel].BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(937156), StringTable.GetResourceString(910610))

    End Select


  End Sub
End Module
