''' <summary>
''' Builds the parameter page for designs 850 through 859. It fills a shared panel context and
''' records in paramNames the string that each builder call returns. FillPage sets the ByRef outputs
''' designName and num_Params, sizes paramNames to num_Params, and then adds controls to spread in a
''' fixed sequence. Cases 850–858 follow one template of LayoutBuilder5 calls. They differ in their
''' numeric arguments, their value and label arrays, and which optional fill steps they run. Case
''' 859 adds every heading, range box, check box, list and combo box itself. Every step receives the
''' same spread and paramNames, so the sequence within a case is part of the result and should be
''' kept.
''' </summary>
Module PageLayouts5


    ''' <summary>
    ''' All results come back through ByRef parameters: designName, num_Params and a newly sized
    ''' paramNames are set inside the matching Case, and spread is filled in place. There is no Case
    ''' Else, so a designId outside 850–859 leaves all three outputs as the caller passed them and
    ''' adds nothing to spread.
    ''' </summary>
    Public Sub FillPage(ByRef designId As Integer, ByRef designName As String, ByRef num_Params As Integer, ByRef paramNames() As String, ByRef spread As PanelBuilder.PanelContext)
' Each Case is its own block scope in Visual Basic, which is why rowCount, prefix, values and the
' writer variables can be declared again in every branch without clashing.
Select Case designId
    ' Of the template cases, only 850 calls FillStateRows. It calls neither FillEntriesByCode nor
    ' FillRangeLabels, and it passes 2 as the first BuildTables argument with four resource labels
    ' rather than the five-entry numeric set used by 851–854, 857 and 858.
    Case 850
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ' ReDim without Preserve discards any earlier contents, and the value is the upper index,
        ' so ReDim paramNames(250) gives 251 slots, 0 through 250. Slot 1 is the only one written
        ' directly in this case.
        ReDim paramNames(num_Params)
        ' The same rowCount goes to AddPanel, BuildButtonPanel and PopulateVariantButtons, so
        ' changing it here changes all three together.
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        ' paramNames(1) is filled from BuildSummary before any LayoutBuilder5 helper runs, so
        ' every helper receives the array with that slot already set. All nine template cases make
        ' this identical call.
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        ' The first argument is 1 only here. Cases 851–854 pass 6, 855 and 856 pass 7, and 857 and
        ' 858 pass 8.
        LayoutBuilder5.FillThresholdRows(1, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(1, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        ' BuildRangeLabels gets a different first argument in every template case, from 12 here up
        ' to 28 in 858.
        LayoutBuilder5.BuildRangeLabels(12, paramNames, spread)
        
        ' values and StatPower are handed to BuildTables as a pair, and in this case each holds
        ' four entries.
        Dim values = New Integer() {3692, 5529, 5528, 5554}
        
        Dim StatPower() As String = {StringTable.GetResourceString(21503), StringTable.GetResourceString(871232), StringTable.GetResourceString(871349), StringTable.GetResourceString(21503)}
        
        LayoutBuilder5.BuildTables(2, values, StatPower, paramNames, spread)
        
        ' FillStateRows runs between BuildTables and BuildMainScreen and is given rowCount as
        ' well.
        LayoutBuilder5.FillStateRows(2, rowCount, paramNames, spread)
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        ' The second argument steps through the template cases as 14, 15, 16, 16, 16, 17, 17, 18,
        ' 18 for designs 850 to 858.
        LayoutBuilder5.ConfigureControls(0, 14, paramNames, spread)
        
        ' The writer is declared without a value and is handed to SetKeyCodes before
        ' AddSmallButtons receives it, so these two calls must stay in this order.
        Dim t4125 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4125)
        
        ' The first argument matches the suffix of the writer variable's name: 4125 here, 4128 in
        ' 851, 4142 in 852–854, 857 and 858, and 4146 in 855 and 856. Every template case passes
        ' 150 last.
        PanelBuilder.AddSmallButtons(4125, t4125, paramNames, spread, 150)
        
        ' BuildLayout gets 15 here, 16 in 851, 21 in 855 and 856, and 17 in the others.
        LayoutBuilder5.BuildLayout(15, paramNames, spread)
        
        ' This pair is the last per-design difference. The first argument is 1 only for 850, 3 for
        ' 855 and 856, and 2 otherwise. The second argument separates designs that share the same
        ' first value, for example 2 with 0, 1, 2 or 3 across 851–854.
        LayoutBuilder5.BuildButtonLayout2(1, 11, paramNames, spread)
        
        
    ' Design 851 adds FillEntriesByCode and FillRangeLabels to the template and pairs five
    ' StatPower entries with four values. Designs 852 and 853 repeat this shape with their own
    ' numbers.
    Case 851
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(6, paramNames, spread)
        
        ' FillEntriesByCode receives 16 here, 17 in 852, 18 in 853, 19 in 855 and 856, and -1 in
        ' 857 and 858. Design 854 does not call it.
        LayoutBuilder5.FillEntriesByCode(16, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(1, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(22, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5562, 5561}
        
        ' CStr formats with the current culture, so on a system whose decimal separator is a
        ' comma, CStr(0.9) yields "0,9" rather than "0.9". CStr(1) gives "1" either way. The
        ' fourth entry is a resource string placed among the numeric ones.
        Dim StatPower() As String = {CStr(1), CStr(0.9), CStr(0.9), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 15, paramNames, spread)
        
        Dim t4128 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4128)
        
        PanelBuilder.AddSmallButtons(4128, t4128, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(16, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 0, paramNames, spread)
        
        
    ' Designs 852 and 853 are the only cases that call AddPanel with four arguments, inserting -1
    ' before True. Like 855–858, they pass 0 rather than 1 as the first BuildButtonPanel argument.
    Case 852
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, -1, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(6, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(21, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5566, 5561}
        
        Dim StatPower() As String = {CStr(1), CStr(1), CStr(1), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 16, paramNames, spread)
        
        Dim t4142 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4142)
        
        PanelBuilder.AddSmallButtons(4142, t4142, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 1, paramNames, spread)
        
        
    ' Design 853 differs from 852 in only five places: FillEntriesByCode 18, BuildRangeLabels 23,
    ' the third value 5570, the two 0.5 factors, and 2 as the second BuildButtonLayout2 argument.
    Case 853
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, -1, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(6, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(18, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(23, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5570, 5561}
        
        Dim StatPower() As String = {CStr(1), CStr(0.5), CStr(0.5), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 16, paramNames, spread)
        
        Dim t4142 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4142)
        
        PanelBuilder.AddSmallButtons(4142, t4142, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 2, paramNames, spread)
        
        
    ' Design 854 skips FillEntriesByCode, returns to the three-argument AddPanel and passes 1 to
    ' BuildButtonPanel. Apart from that, it follows 853 with its own label, table and layout
    ' numbers.
    Case 854
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(6, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(1, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(24, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5572, 5561}
        
        Dim StatPower() As String = {CStr(1), CStr(1), CStr(1), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 16, paramNames, spread)
        
        Dim t4142 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4142)
        
        PanelBuilder.AddSmallButtons(4142, t4142, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 3, paramNames, spread)
        
        
    ' Designs 855 and 856 use the smallest table set: BuildTables gets 4 with three values and
    ' three resource labels, and neither calls FillRangeLabels. They also share FillThresholdRows
    ' 7, FillEntriesByCode 19, ConfigureControls 17, BuildLayout 21 and writer 4146.
    Case 855
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(7, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(19, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(25, paramNames, spread)
        
        Dim opUnivR As Integer = 2058
        Dim opValue = New Integer() {3692, 5574, 5575}
        
        ' All three labels come from the same resource entry, whereas 856 uses one entry for the
        ' first label and another for the last two.
        Dim opStatPower() As String = {StringTable.GetResourceString(869406), StringTable.GetResourceString(869406), StringTable.GetResourceString(869406)}
        
        LayoutBuilder5.BuildTables(4, opValue, opStatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 17, paramNames, spread)
        
        Dim t4146 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4146)
        
        PanelBuilder.AddSmallButtons(4146, t4146, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(21, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(3, 1, paramNames, spread)
        
        
    ' Design 856 is the only template case that takes designName from a different resource entry.
    ' Otherwise it differs from 855 in BuildRangeLabels 26, its values and labels, and 2 as the
    ' second BuildButtonLayout2 argument.
    Case 856
        designName = StringTable.GetResourceString(889648)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(7, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(19, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(26, paramNames, spread)
        
        Dim opUnivR As Integer = 2058
        Dim opValue = New Integer() {3692, 5578, 5579}
        
        Dim opStatPower() As String = {StringTable.GetResourceString(89543), StringTable.GetResourceString(879719), StringTable.GetResourceString(879719)}
        
        LayoutBuilder5.BuildTables(4, opValue, opStatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 17, paramNames, spread)
        
        Dim t4146 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4146)
        
        PanelBuilder.AddSmallButtons(4146, t4146, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(21, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(3, 2, paramNames, spread)
        
        
    ' Designs 857 and 858 pass 8 to FillThresholdRows, -1 to FillEntriesByCode and 18 to
    ' ConfigureControls. They keep BuildLayout at 17 and writer 4142, as 852–854 do.
    Case 857
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(8, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(-1, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(27, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5580, 5561}
        
        Dim StatPower() As String = {CStr(1), CStr(1), CStr(1), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 18, paramNames, spread)
        
        Dim t4142 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4142)
        
        PanelBuilder.AddSmallButtons(4142, t4142, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 1, paramNames, spread)
        
        
    Case 858
        designName = StringTable.GetResourceString(878039)
        num_Params = 250
        ReDim paramNames(num_Params)
        Dim rowCount As Integer = 153
        spread.AddPanel(rowCount, 270, True)
        Dim prefix As String = StringTable.GetResourceString(1186740)
        paramNames(1) = spread.BuildSummary(1, 944, 3690, prefix, 155)
        LayoutBuilder5.FillThresholdRows(8, paramNames, spread)
        
        LayoutBuilder5.FillEntriesByCode(-1, paramNames, spread)
        
        LayoutBuilder5.BuildButtonPanel(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.PopulateVariantButtons(0, rowCount, paramNames, spread)
        
        LayoutBuilder5.FillRangeLabels(0, paramNames, spread)
        
        LayoutBuilder5.BuildRangeLabels(28, paramNames, spread)
        
        Dim values = New Integer() {3692, 5529, 5582, 5561}
        
        ' The second and third factors differ here, 0.6 and 0.7. In every other five-entry case
        ' the two are equal, for example 0.9 and 0.9 in 851.
        Dim StatPower() As String = {CStr(1), CStr(0.6), CStr(0.7), StringTable.GetResourceString(1186781), CStr(1)}
        
        LayoutBuilder5.BuildTables(3, values, StatPower, paramNames, spread)
        
        LayoutBuilder5.BuildMainScreen(0, paramNames, spread)
        
        LayoutBuilder5.ConfigureControls(0, 18, paramNames, spread)
        
        Dim t4142 As PanelBuilder.PassSectionWriter
        LayoutBuilder5.SetKeyCodes(0, t4142)
        
        PanelBuilder.AddSmallButtons(4142, t4142, paramNames, spread, 150)
        
        LayoutBuilder5.BuildLayout(17, paramNames, spread)
        
        LayoutBuilder5.BuildButtonLayout2(2, 2, paramNames, spread)
        
        
    ' Design 859 uses none of the LayoutBuilder5 helpers. It builds the page directly on spread
    ' and writes each returned string into a fixed paramNames index, so the index written on each
    ' line decides where that control's name lands.
    Case 859
        designName = StringTable.GetResourceString(878039)
        num_Params = 308
        ' ReDim paramNames(308) gives slots 0 through 308, and the highest index written below is
        ' 305. The indices are not contiguous, and String slots that are never written keep their
        ' default of Nothing.
        ReDim paramNames(num_Params)
        spread.AddPanel(255, 270, True)
        
        ' This BuildSummary call has a different argument list from the template cases. It starts
        ' with 0, passes 4148 and a FormatList result, and keeps 155 at the end.
        paramNames(1) = spread.BuildSummary(0, 4148, spread.FormatList(StringTable.GetResourceString(1186788), ""), 155)
        paramNames(38) = spread.AddHeading(StringTable.GetResourceString(247586))
        paramNames(39) = spread.AddHeading(StringTable.GetResourceString(277655))
        paramNames(292) = spread.AddHeading(StringTable.GetResourceString(841678))
        ' Slot 10 takes the Power range box and slot 9 the Alpha one. Both reuse label entries
        ' that the list items and list options further down use again.
        paramNames(10) = spread.AddRangeBox(Pass2023.Enums._RangeType.Power, StringTable.GetResourceString(841709), StringTable.GetResourceString(841722), 1286, 2747)
        paramNames(9) = spread.AddRangeBox(Pass2023.Enums._RangeType.Alpha, StringTable.GetResourceString(841731), StringTable.GetResourceString(841744), 311, 1130)
        paramNames(293) = spread.AddHeading(StringTable.GetResourceString(301357))
        paramNames(118) = spread.AddRangeBox(Pass2023.Enums._RangeType.N_GE2, StringTable.GetResourceString(900310), StringTable.GetResourceString(1186835), 309, 2071)
        ' Slots 91 and 40 head two parallel blocks. Each block has three sub-headings from the
        ' same resource entries and five range boxes with matching range types, second labels and
        ' fourth arguments. The boxes differ only in their first label and last number: 5583,
        ' 5584, 5587, 5589 and 5591 here, against 5585, 5586, 5588, 5590 and 5592 in the second
        ' block.
        paramNames(91) = spread.AddHeading(StringTable.GetResourceString(1186864))
        paramNames(89) = spread.AddSubHeading(StringTable.GetResourceString(1186889))
        paramNames(95) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1186954), StringTable.GetResourceString(990352), 867, 5583)
        paramNames(96) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(1187021), StringTable.GetResourceString(320342), 868, 5584)
        paramNames(87) = spread.AddSubHeading(StringTable.GetResourceString(1187088))
        paramNames(92) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187153), StringTable.GetResourceString(1187222), 959, 5587)
        paramNames(93) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187231), StringTable.GetResourceString(89550), 959, 5589)
        paramNames(85) = spread.AddSubHeading(StringTable.GetResourceString(1187300))
        paramNames(94) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187391), StringTable.GetResourceString(937544), 959, 5591)
        ' In the second block, slots 88, 86 and 84 mirror 89, 87 and 85, and slots 44, 45, 41, 42
        ' and 43 mirror 95, 96, 92, 93 and 94 in that order.
        paramNames(40) = spread.AddHeading(StringTable.GetResourceString(1187462))
        paramNames(88) = spread.AddSubHeading(StringTable.GetResourceString(1186889))
        paramNames(44) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT1, StringTable.GetResourceString(1187489), StringTable.GetResourceString(990352), 867, 5585)
        paramNames(45) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_LT1_RL, StringTable.GetResourceString(1187558), StringTable.GetResourceString(320342), 868, 5586)
        paramNames(86) = spread.AddSubHeading(StringTable.GetResourceString(1187088))
        paramNames(41) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187627), StringTable.GetResourceString(1187222), 959, 5588)
        paramNames(42) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187698), StringTable.GetResourceString(89550), 959, 5590)
        paramNames(84) = spread.AddSubHeading(StringTable.GetResourceString(1187300))
        paramNames(43) = spread.AddRangeBox(Pass2023.Enums._RangeType.Ratio_GT0, StringTable.GetResourceString(1187769), StringTable.GetResourceString(937544), 959, 5592)
        paramNames(98) = spread.AddHeading(StringTable.GetResourceString(1187842))
        ' Slot 99 holds the page's only Corr_GE0 range box.
        paramNames(99) = spread.AddRangeBox(Pass2023.Enums._RangeType.Corr_GE0, StringTable.GetResourceString(1187907), StringTable.GetResourceString(1187982), 959, 5593)
        ' The page is built over three AddPanel calls: 255 by 270 with True, this 80 by 60, and
        ' 190 by 150 further down.
        spread.AddPanel(80, 60)
        paramNames(296) = spread.AddHeading(StringTable.GetResourceString(845779))
        paramNames(11) = spread.AddCheckBox(StringTable.GetResourceString(847154), 1, 1032)
        paramNames(28) = spread.AddNumberedCheckBox(46)
        ' AddOptionsBox is called with the update bracket closed, and BeginUpdate reopens it right
        ' afterwards. Keep the options box between these two calls and ParseFieldValues after
        ' them.
        spread.EndUpdate()
        paramNames(46) = spread.AddOptionsBox()
        spread.BeginUpdate()
        ' ParseFieldValues receives the OneGroupN procedure type along with the same paramNames
        ' and spread, and runs after the options box is placed and before the five check boxes.
        PanelBuilder.ParseFieldValues(DropoutTables.ProcedureType.OneGroupN, paramNames, spread)
        ' The five check boxes are added in the order First, Third, Extra, Second, Last. Their
        ' slots, 161, 90, 305, 47 and 300, do not follow that order.
        paramNames(161) = spread.AddFirstCheckBox()
        paramNames(90) = spread.AddThirdCheckBox()
        paramNames(305) = spread.AddExtraCheckBox()
        paramNames(47) = spread.AddSecondCheckBox()
        paramNames(300) = spread.AddLastCheckBox()
        ' The six list items share the arguments 5, 3361, 2331, 0, 0, 0 and differ only in label.
        ' The AddListOption calls below use the same six labels in the same order, with 2332 in
        ' place of 2331.
        paramNames(20) = spread.AddListItem(StringTable.GetResourceString(841709), 5, 3361, 2331, 0, 0, 0)
        paramNames(30) = spread.AddListItem(StringTable.GetResourceString(841731), 5, 3361, 2331, 0, 0, 0)
        paramNames(22) = spread.AddListItem(StringTable.GetResourceString(1187999), 5, 3361, 2331, 0, 0, 0)
        paramNames(35) = spread.AddListItem(StringTable.GetResourceString(847269), 5, 3361, 2331, 0, 0, 0)
        paramNames(31) = spread.AddListItem(StringTable.GetResourceString(921686), 5, 3361, 2331, 0, 0, 0)
        paramNames(36) = spread.AddListItem(StringTable.GetResourceString(883124), 5, 3361, 2331, 0, 0, 0)
        paramNames(301) = spread.AddHeading(StringTable.GetResourceString(846160))
        paramNames(13) = spread.BuildControl(Pass2023.Enums._ButtonType.TextBox2, StringTable.GetResourceString(846181), StringTable.GetResourceString(846192), 510, 0, 80)
        ' This AddSmallButtons overload takes no writer, unlike the template cases, which obtain
        ' one through SetKeyCodes first. It passes the same 150 as its last argument.
        PanelBuilder.AddSmallButtons(4149, paramNames, spread, 150)
        spread.AddPanel(190, 150)
        paramNames(18) = spread.AddDivider()
        ' SetSize(80, 60) repeats the size given to the second AddPanel call. SetSize(155, 140)
        ' changes it again just before the combo boxes.
        spread.SetSize(80, 60)
        paramNames(21) = spread.AddListOption(StringTable.GetResourceString(841709), 5, 3361, 2332, 0, 0, 0)
        paramNames(32) = spread.AddListOption(StringTable.GetResourceString(841731), 5, 3361, 2332, 0, 0, 0)
        paramNames(33) = spread.AddListOption(StringTable.GetResourceString(1187999), 5, 3361, 2332, 0, 0, 0)
        paramNames(29) = spread.AddListOption(StringTable.GetResourceString(847269), 5, 3361, 2332, 0, 0, 0)
        paramNames(37) = spread.AddListOption(StringTable.GetResourceString(921686), 5, 3361, 2332, 0, 0, 0)
        paramNames(16) = spread.AddListOption(StringTable.GetResourceString(883124), 5, 3361, 2332, 0, 0, 0)
        paramNames(19) = spread.AddHeading(StringTable.GetResourceString(846438))
        ' The first ten combo boxes are added between SaveCursor and RestoreCursor, and the
        ' remaining five follow the SetPosition call.
        spread.SaveCursor()
        spread.SetSize(155, 140)
        ' These ten use consecutive numbers 4150 through 4159 and fill slots 155–159 and then
        ' 145–149. All fifteen combo boxes share ComboBox2 and 1132.
        paramNames(155) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188020), StringTable.GetResourceString(1188063), 4150, 1132)
        paramNames(156) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188070), StringTable.GetResourceString(1188113), 4151, 1132)
        paramNames(157) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188120), StringTable.GetResourceString(1188157), 4152, 1132)
        paramNames(158) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188164), StringTable.GetResourceString(1188201), 4153, 1132)
        paramNames(159) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188208), StringTable.GetResourceString(1188247), 4154, 1132)
        paramNames(145) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188254), StringTable.GetResourceString(1188299), 4155, 1132)
        paramNames(146) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188306), StringTable.GetResourceString(1188351), 4156, 1132)
        paramNames(147) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188358), StringTable.GetResourceString(1188397), 4157, 1132)
        paramNames(148) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188404), StringTable.GetResourceString(1188443), 4158, 1132)
        paramNames(149) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188450), StringTable.GetResourceString(1188491), 4159, 1132)
        spread.RestoreCursor()
        spread.SetPosition(380, 90, 140)
        ' The last five fill slots 150–154. Together with the first ten, every slot from 145 to
        ' 159 is written exactly once. Their third arguments are 4162, 485, 395, 4161 and 4160.
        paramNames(150) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(846552), StringTable.GetResourceString(1188498), 4162, 1132)
        paramNames(151) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(14668), StringTable.GetResourceString(74384), 485, 1132)
        paramNames(152) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(841731), StringTable.GetResourceString(1045768), 395, 1132)
        paramNames(153) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(1188513), StringTable.GetResourceString(1188538), 4161, 1132)
        paramNames(154) = spread.AddComboBox(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(994361), StringTable.GetResourceString(921222), 4160, 1132)
        
        
End Select
End Sub


End Module
