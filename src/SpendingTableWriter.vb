' Builds a tabular and charted report over every combination of nine input parameters. It reads
' panel values into Settings, parses nine input strings into value lists, and walks all
' combinations in nested loops. For each row it either evaluates the design once or searches for
' the N1 or N2 sample size that passes the FdcVar target. Each row's values go into yArray, its
' formatted cells into OutArray and, for the first Smax rows, a text summary into mStr. After the
' loops it writes the table, definitions, summaries and charts through the shared He argument.
' Parsing has to finish before any array sized by TotalCases is allocated, and Looks,
' BoundaryMode, ReportStyle and Denom are only read after RunDesign has filled them.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module SpendingTableWriter

    ''' <summary>
    ''' Id is used only for the export call and as the chart procedure id. PanObj is read at fixed
    ''' positions, always through Values2(0). PanelForm supplies the notes box and the final
    ''' panel-notes display. None of the three is reassigned in this method.
    ''' </summary>
    Public Sub BuildPlotReport(ByRef Id As Integer, ByRef PanObj() As PanelObjects.PanelObjType, ByRef PanelForm As Pass2023.PanelFrm)

        Dim SelectOpt As Integer, ErrorNumber As Integer, WarningNumber As Integer, RowNum As Integer, ktr As Integer
        Dim BoundaryMode As Integer, DivSubFirst As Integer, NSt As Integer, FirstPanel As Integer, ja As Integer, panNoOBF As Integer
        Dim ReportStyle As Integer, Fdc As Integer, PageNum As Integer, Denom As Integer, TestDirs As Integer, NumRowsGrid As Integer
        Dim ShowDenominators As Integer, ExtraDesign As Integer, ErParms As Integer, ExtraBoundaries As Integer, TestThreeZn As Integer
        Dim PlotMode As Integer, di As Integer, irow As Integer, Tries As Integer, NumSizes As Integer, Maxarray As Integer
        Dim TestSel As Integer, First As Integer, FoundZero As Integer, mi As Integer, RowIdx As Integer
        Dim BCrit As Double, TestAlpha As Double, N As Double, Beta As Double, testBeta As Double, x1 As Double
        Dim FinalPowerA As Double, PowerA As Double, FinalPowerB As Double, PowerB As Double, Mean1 As Double
        Dim ReceiveRatio As Double, AllocRatio As Double, minBndZ As Double, N1Search As Double, N2Search As Double
        Dim CritVal As Double, LowerResult As Double, UpperResult As Double, FdcVar As Double, UdCrit As Double, DropOut As Double, FCrit As Double
        Dim ProcNum As Double, y1 As Double, MinN As Double, LastNum As Double, HighN As Double
        Dim N1 As Double, N2Temp As Double, Total_Number_of_Cases As Double, TotalCases As Double, Bc As Double, Revised As Double
        ' vArray1 to vArray9 receive the parsed value lists for parameters 1 to 9. The loops read
        ' them from index 1 up to the count in lRange, so index 0 is never read here.
        Dim vArray1() As Double, vArray2() As Double, vArray3() As Double, vArray4() As Double, vArray5() As Double
        Dim vArray6() As Double, vArray7() As Double, vArray8() As Double, vArray9() As Double
        Dim poArray2() As Double, lpoArray2() As Double, poArray2Redo() As Integer
        ' lRange(k) holds how many values parameter k has, and is therefore the trip count of the
        ' k-th nested loop. ColDigits(k) holds the decimal places handed to the chart output for
        ' parameter k.
        Dim stageCounts() As Integer, ind() As Integer, lRange() As Integer, ColDigits() As Integer
        ' Both arrays are indexed as (parameter, row). ColNum stores which list position each
        ' parameter took in a row, and yArray stores the value itself. Rows start at 1, and yArray
        ' has an extra slot 10 that keeps the original parameter-6 input.
        Dim ColNum(,) As Integer, yArray(,) As Double
        Dim Str2 As String = ""
        Dim nFormat As String, zFormat As String, MeanFormat As String, alphaFormat As String, sdFormat As String
        Dim PowerFormat As String, timeFormat As String, deltaFormat As String, InfoFormat As String, betaFormat As String
        Dim SubTitle As String, CellStr As String
        Dim mStr() As String, mheading() As String, Namarray() As String, GlossStr() As String, TestArray() As String
        Dim LegendArray(1) As String
        ' OutArray holds one report row per combination, with cells 1 to 16 copied from that row's
        ' Nvals. Which cells reach the table, and in what order, is decided later by the
        ' InvokeLateBound calls.
        Dim Nvals As Object, OutArray(,) As Object
        ' These loop counters are declared As Object, so each is passed through CInt before it is
        ' used as an array index.
        Dim Row As Object, Row2 As Object, Row3 As Object, Row4 As Object, i3 As Object, Row5 As Object, r2 As Object, r3 As Object
        Dim bErr As Boolean
        Dim iProc As PanelObjects.PassChartTitlesType
        Dim GsDesign As DesignModel.GroupSequentialType
        Dim GsMean As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        Dim Looks() As DesignModel.LookType
        Dim He As PanelObjects.HeType
        Dim DesignRulers() As PanelObjects.RulerType, PlotRulers() As PanelObjects.RulerType
        Dim Settings As PanelObjects.SettingsSetQ
        Dim sectionlist(1) As PanelObjects.SectionListType
        ' bNumStages selects the wider table layout, which has two extra columns (cells 12 and
        ' 13). It is set to Yes only by option paths that also set IniTestType to 1 or 2.
        Dim bNumStages As Pass2023.Enums._YesNo

        ' The default is the narrow layout. The option blocks below switch it to the wide layout
        ' for ratio or percent N2 inputs.
        bNumStages = Pass2023.Enums._YesNo.No2
        ' Nine parameters gives slots 1 to 9 in lRange, ColDigits and the other per-parameter
        ' arrays. TestArray gets one slot more so that index 10 exists for the label copied at
        ' PowerId.
        Settings.PlotPref.NumParameters = 9
        ReDim lRange(Settings.PlotPref.NumParameters)
        ReDim ColDigits(Settings.PlotPref.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor is set back to the default on every exit path: at t39, at e1 and at e0.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error, including a failed CInt conversion of panel text, jumps
        ' to e1. That handler shows a load error and resumes at t39.
        On Error GoTo e1
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 is the heading
        ' for the ruler paragraphs, and slot 6 is the note written before charts.
        ReDim mheading(6)
        mheading(1) = StringTable.GetResourceString(1970542)
        mheading(4) = StringTable.GetResourceString(87639)
        mheading(6) = StringTable.GetResourceString(245105)
        ReDim poArray2(Settings.PlotPref.NumParameters)
        ReDim lpoArray2(Settings.PlotPref.NumParameters)
        ReDim TestArray(Settings.PlotPref.NumParameters + 1)
        ReDim poArray2Redo(Settings.PlotPref.NumParameters)
        ' ProcCall2 reports a problem through Str2. Any non-empty text stops the run at e0, which
        ' shows that text in a message box.
        ProcNum = MathHelper.ToNumber(PanObj(40).Values2(0))
        RandomSource.ProcCall2(ProcNum, bErr, Str2)
        If Str2 <> "" Then GoTo e0
        Settings.GetGSInfo = CInt(Math.Abs(PanObj(196).Values2(0)))
        ' These uppercase, trimmed strings are the raw value lists for the parameters. ComputeStr,
        ' ConsoleKey, AfVar, BfVar, NumFoundStr and PrecisionStr feed parameters 1 to 6, and
        ' MeanOptStr feeds parameter 9.
        Settings.ComputeStr = UCase(Trim(CStr(PanObj(2).Values2(0))))
        Settings.ConsoleKey = UCase(Trim(CStr(PanObj(3).Values2(0))))
        Settings.MeanOptStr = UCase(Trim(CStr(PanObj(1324).Values2(0))))
        Settings.NumFoundStr = UCase(Trim(CStr(PanObj(8).Values2(0))))
        Settings.PrecisionStr = UCase(Trim(CStr(PanObj(9).Values2(0))))
        Settings.AfVar = UCase(Trim(CStr(PanObj(10).Values2(0))))
        Settings.BfVar = UCase(Trim(CStr(PanObj(11).Values2(0))))
        ' When BfVar contains either marker string, TobitBf is 1 and parameter 4 is not parsed at
        ' all. Its loop then runs once and reads vArray4(1), which is 0 after the ReDim, provided
        ' lRange(3) is at least 1.
        If (InStr(Settings.BfVar, StringTable.GetResourceString(323506)) > 0) Or (InStr(Settings.BfVar, StringTable.GetResourceString(1968131)) > 0) Then Settings.TobitBf = 1 Else Settings.TobitBf = 0
        ' The panel value is taken as a 1-based position into a fixed resource string. The single
        ' character at that position is turned into a number with Val, so a panel value of 3 reads
        ' the third character. A value of 0 or less leaves RegVar unchanged.
        If PanObj(23).Values2(0) > 0 Then Settings.RegVar = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(23).Values2(0)), 1)))
        If PanObj(24).Values2(0) > 0 Then Settings.Legend = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(24).Values2(0)), 1)))
        ' Fdc caps the doubling phase of the sample-size searches. Once the candidate is above Fdc
        ' and the target is still not met, doubling stops.
        Fdc = CInt(MathHelper.AbsNumber(PanObj(1045).Values2(0)))
        ' NumToReport equal to 1 enables the main table. MinNumber nonzero adds the definitions
        ' block under the table, and any of the three ShowPlots flags set to 1 enables the charts.
        Settings.NumToReport = CInt(Math.Abs(PanObj(180).Values2(0)))
        Settings.MinNumber = CInt(Math.Abs(PanObj(20).Values2(0)))
        Settings.PlotPref.ShowPlots = CInt(Math.Abs(PanObj(12).Values2(0)))
        Settings.PlotPref.Show3VarPlots = CInt(Math.Abs(PanObj(56).Values2(0)))
        Settings.PlotPref.Show4VarPlots = CInt(Math.Abs(PanObj(57).Values2(0)))
        ' The following settings are decimal-place counts for NumberFormatter.FormatValue.
        ' OrigN1Val formats cells 1 and 10, OrigNVal cells 5 and 15, NullMeanVal cells 6, 7 and
        ' 16, and ReportDigits cells 8 and 9. Cells 12 and 13 use StdDevPopStr in ratio mode and
        ' DigitsForGS in percent mode.
        Settings.N1Val = CInt(PanObj(46).Values2(0))
        Settings.OrigN1Val = CInt(PanObj(46).Values2(0))
        Settings.OrigNVal = CInt(PanObj(308).Values2(0))
        Settings.NullMeanVal = CInt(PanObj(166).Values2(0))
        Settings.ReportDigits = CInt(PanObj(309).Values2(0))
        Settings.StdDevPopStr = CInt(PanObj(145).Values2(0))
        Settings.DigitsForGS = CInt(PanObj(331).Values2(0))
        Settings.Digits4Beta = CInt(PanObj(342).Values2(0))
        Settings.AlphaDecPlaces = CInt(PanObj(47).Values2(0))
        Settings.DigBetas = CInt(PanObj(343).Values2(0))
        Settings.Digits4Sig = CInt(PanObj(311).Values2(0))
        Settings.MaxCasesForOutput = CInt(PanObj(312).Values2(0))
        Settings.SaveNumTests = CInt(PanObj(339).Values2(0))
        Settings.PIndex = CInt(PanObj(340).Values2(0))
        ' Smax is the number of rows that get a text summary. A fixed marker value means 5000, and
        ' any other text must convert to an integer, otherwise the conversion error goes to e1.
        ' The next line turns summaries off entirely when panel 28 is zero.
        If PanObj(179).Values2(0) = StringTable.GetResourceString(246387) Then Settings.Smax = 5000 Else Settings.Smax = Math.Abs(CInt(PanObj(179).Values2(0)))
        If Math.Abs(PanObj(28).Values2(0)) = 0 Then Settings.Smax = 0
        ' The chart probability decimals come from the same panel as AlphaDecPlaces.
        Settings.PlotPref.DecimalPltProbs = CInt(PanObj(47).Values2(0))
        SubTitle = Trim(CStr(PanObj(22).Values2(0)))

        ' TestSel 1 evaluates each combination once (SolveFor 6). Any other selection searches for
        ' a sample size, with SolveFor 7 searching N1 and SolveFor 8 searching N2.
        TestSel = CInt(PanObj(1).Values2(0) + 1)
        Select Case TestSel
            Case 1  'REV 6/4/2010
                Settings.SolveFor = 6
            Case Else
                ' SelectOpt is read again for the search modes. Its value is reused after the
                ' loops to pick highlighted columns and the definition layout, so it must still
                ' hold the option that set up N1Str and N2Str.
                SelectOpt = CInt(PanObj(323).Values2(0))
                Select Case SelectOpt
                    ' In this option N2 is entered as a ratio (UseRatio 1), and its string comes
                    ' from a fixed resource rather than the panel. The searched N1 also gets a
                    ' fixed resource string, whose parsed value is overwritten on each search
                    ' step.
                    Case 0
                        Settings.SolveFor = 7
                        Settings.UseRatio = 1
                        iProc.ARatio = 8
                        Settings.N1Str = StringTable.GetResourceString(2681)
                        Settings.N2Str = StringTable.GetResourceString(21503)
                        Settings.IniTestType = 0
                    Case 1          'REV 6/4/2010
                        ' This is the only path that searches N2. N1 comes from panel 320 as
                        ' explicit counts (UseRatio 0), and the N2 string is a fixed resource
                        ' value that the search overwrites.
                        Settings.SolveFor = 8
                        Settings.UseRatio = 0
                        Settings.N1Str = UCase(Trim(CStr(PanObj(320).Values2(0))))
                        Settings.N2Str = StringTable.GetResourceString(2681)
                        Settings.IniTestType = 0
                    Case 2
                        Settings.SolveFor = 7
                        Settings.UseRatio = 0
                        Settings.N1Str = StringTable.GetResourceString(2681)
                        Settings.N2Str = UCase(Trim(CStr(PanObj(321).Values2(0))))
                        Settings.IniTestType = 0     '6/4/2010
                    Case 3
                        Settings.SolveFor = 7
                        Settings.UseRatio = 1
                        Settings.N1Str = StringTable.GetResourceString(2681)
                        Settings.N2Str = UCase(Trim(CStr(PanObj(322).Values2(0))))
                        bNumStages = Pass2023.Enums._YesNo.Yes
                        Settings.IniTestType = 1
                    ' Percent mode (UseRatio 2) parses N2 with an upper bound just below 100. It
                    ' also switches on the wide layout and the percent-specific column digits and
                    ' labels through IniTestType 2.
                    Case 4
                        Settings.SolveFor = 7
                        Settings.UseRatio = 2
                        Settings.N1Str = StringTable.GetResourceString(2681)
                        Settings.N2Str = UCase(Trim(CStr(PanObj(328).Values2(0))))
                        bNumStages = Pass2023.Enums._YesNo.Yes
                        Settings.IniTestType = 2
                End Select
        End Select

        ' The search modes already set UseRatio, N1Str and N2Str, so they skip the second option
        ' block, which applies only to SolveFor 6.
        If Settings.SolveFor >= 7 Then GoTo t19
        ' For the direct mode, option 0 uses a fixed N2 ratio string and option 1 takes two
        ' explicit count lists. Option 2 takes a ratio list, and any other value takes a percent
        ' list together with its own N1 list.
        SelectOpt = CInt(PanObj(313).Values2(0))
        Select Case SelectOpt
            Case 0
                Settings.UseRatio = 1
                iProc.ARatio = 8
                Settings.N1Str = UCase(Trim(CStr(PanObj(6).Values2(0))))
                Settings.N2Str = StringTable.GetResourceString(21503)
                Settings.IniTestType = 0
            Case 1
                Settings.UseRatio = 0
                Settings.N1Str = UCase(Trim(CStr(PanObj(317).Values2(0))))
                Settings.N2Str = UCase(Trim(CStr(PanObj(117).Values2(0))))
                Settings.IniTestType = 0
            Case 2
                Settings.UseRatio = 1
                Settings.N1Str = UCase(Trim(CStr(PanObj(317).Values2(0))))
                Settings.N2Str = UCase(Trim(CStr(PanObj(118).Values2(0))))
                bNumStages = Pass2023.Enums._YesNo.Yes
                Settings.IniTestType = 1
            Case Else
                Settings.UseRatio = 2
                Settings.N1Str = UCase(Trim(CStr(PanObj(329).Values2(0))))
                Settings.N2Str = UCase(Trim(CStr(PanObj(330).Values2(0))))
                bNumStages = Pass2023.Enums._YesNo.Yes
                Settings.IniTestType = 2
        End Select
t19:
        Call PlotHelpers.SetChartDisplayFlags(2, Settings.GroupArray, Settings.PlotPref, PanObj)

        ' PlotMode is passed unchanged to every RunDesign call.
        PlotMode = 2
        ' Slots 0 to 4 are allocated. Slot 1 goes to WriteRulerSection, and the whole array goes
        ' to LayoutRulers and WriteRulerParagraphs.
        ReDim PlotRulers(4)
        ' Labels 0 to 6 come from panels 150 to 156. Labels 7 and 8 depend on whether N2 is a
        ' count, a ratio or a percent, and labels 9 and 10 come from panels 1325 and 159.
        For di = 0 To 6
            TestArray(di) = CStr(PanObj(150 + di).Values2(0))
        Next di
        Select Case Settings.IniTestType
            Case 0
                TestArray(7) = CStr(PanObj(157).Values2(0))
                TestArray(8) = CStr(PanObj(158).Values2(0))
            Case 1
                TestArray(7) = CStr(PanObj(157).Values2(0))
                TestArray(8) = CStr(PanObj(337).Values2(0))
            Case 2
                TestArray(7) = CStr(PanObj(336).Values2(0))
                TestArray(8) = CStr(PanObj(338).Values2(0))
        End Select
        TestArray(9) = CStr(PanObj(1325).Values2(0))
        TestArray(10) = CStr(PanObj(159).Values2(0))
        ' These are the chart digits for each parameter column. Column 7 (N1) always gets 0
        ' decimals, and column 8 gets 0 for counts, SaveNumTests for ratios and PIndex for
        ' percents.
        ColDigits(1) = Settings.Digits4Sig
        ColDigits(2) = Settings.Digits4Sig
        ColDigits(3) = Settings.MaxCasesForOutput
        ColDigits(4) = Settings.MaxCasesForOutput
        ColDigits(5) = Settings.DigBetas
        ColDigits(6) = Settings.AlphaDecPlaces
        ColDigits(7) = 0
        Select Case Settings.IniTestType
            Case 0
                ColDigits(8) = 0
            Case 1
                ColDigits(8) = Settings.SaveNumTests
            Case 2
                ColDigits(8) = Settings.PIndex
        End Select
        ColDigits(9) = Settings.Digits4Sig
        Settings.PlotPref.PowerId = 6
        ' Column 6 holds the computed result after the loops, so its chart label is replaced with
        ' label 10. This must happen after TestArray(10) has been filled above.
        TestArray(Settings.PlotPref.PowerId) = TestArray(Settings.PlotPref.NumParameters + 1)
        ' The output argument is reset and the global layout options are set before any heading is
        ' written to it.
        ArgumentBridge.ResetDocument(He)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(He.PageTitle)
        He.PageTitle.Title = mheading(1)

        ' LegendArray is reallocated to two empty slots. It is passed untouched to
        ' WriteRulerParagraphs.
        ReDim LegendArray(1)
        ' ParseSequence fills the given vArray from index 1 and returns the count of values, using
        ' the two numeric arguments as its upper and lower bounds. An error comes back in Str2,
        ' and because the string comparison Str2 > "" is true for any non-empty text, the run
        ' stops at e0.
        lRange(1) = FormLauncher.ParseSequence(Settings.ComputeStr, 1.0E+100, -1.0E+100, vArray1, 1, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0
        lRange(2) = FormLauncher.ParseSequence(Settings.ConsoleKey, 1.0E+100, -1.0E+100, vArray2, 2, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0
        ' AfVar and BfVar must be non-negative, and NumFoundStr must lie between 0 and 1.
        lRange(3) = FormLauncher.ParseSequence(Settings.AfVar, 1.0E+200, 0.0#, vArray3, 3, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0

        If Settings.TobitBf = 1 Then
            lRange(4) = 1
            ReDim vArray4(lRange(3))
        Else
            lRange(4) = FormLauncher.ParseSequence(Settings.BfVar, 1.0E+200, 0.0#, vArray4, 4, Settings.SolveFor, Str2, "", True, 0)
            If Str2 > "" Then GoTo e0
        End If
        lRange(5) = FormLauncher.ParseSequence(Settings.NumFoundStr, 1.0#, 0.0#, vArray5, 5, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0
        ' The precision list uses the range parser with bounds 0 to 1. Its values also fill yArray
        ' slot 10, which keeps the input after slot 6 is overwritten by the result.
        lRange(6) = FormLauncher.ParseRangeValues(Settings.PrecisionStr, 1.0#, 0.0#, vArray6, 6, Settings.SolveFor, Str2, "")
        If Str2 > "" Then GoTo e0
        ' In the N1 search an empty N1 string is replaced by a fixed resource string, so that
        ' parameter 7 still has a list to iterate over.
        If Settings.SolveFor = 7 Then
            If Settings.N1Str = "" Then     'REV 8/23/2011
                Settings.N1Str = StringTable.GetResourceString(2696)
            End If
        End If
        ' N1 values must be at least 1.
        lRange(7) = FormLauncher.ParseSequence(Settings.N1Str, 1.0E+200, 1.0#, vArray7, 7, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0
        ' A first N1 value of 0 is replaced by 50. In the N1 search the starting point is set to
        ' 64 regardless.
        If vArray7(1) = 0 Then vArray7(1) = 50.0#
        ' The N2 bounds follow its meaning. Counts must be at least 1, ratios must be strictly
        ' positive, and percents must be positive and below 100, which keeps (100 - p) / p
        ' positive in the percent formula.
        Select Case Settings.UseRatio
            Case 0
                If Settings.SolveFor = 8 Then
                    If Settings.N2Str = "" Then      'REV 8/23/2011
                        Settings.N2Str = StringTable.GetResourceString(2696)
                    End If
                End If
                lRange(8) = FormLauncher.ParseSequence(Settings.N2Str, 1.0E+200, 1.0#, vArray8, 8, Settings.SolveFor, Str2, "", True, 0)
                If Str2 > "" Then GoTo e0
                If vArray8(1) = 0 Then vArray8(1) = 50.0#
            Case 1
                lRange(8) = FormLauncher.ParseSequence(Settings.N2Str, 1.0E+200, 1.0E-200, vArray8, 8, Settings.SolveFor, Str2, "", True, 0)
                If Str2 > "" Then GoTo e0
                ' A zero ratio or percent becomes 1.
                If vArray8(1) = 0 Then vArray8(1) = 1.0#
            Case Else
                lRange(8) = FormLauncher.ParseSequence(Settings.N2Str, 99.9999999999999, 1.0E-200, vArray8, 8, Settings.SolveFor, Str2, "", True, 0)
                If Str2 > "" Then GoTo e0
                If vArray8(1) = 0 Then vArray8(1) = 1.0#
        End Select
        lRange(9) = FormLauncher.ParseSequence(Settings.MeanOptStr, 1.0E+100, -1.0E+100, vArray9, 9, Settings.SolveFor, Str2, "", True, 0)
        If Str2 > "" Then GoTo e0
        ' The row count is the product of all nine list lengths, computed in Double because of the
        ' leading CDbl. For example, lengths 2, 3 and 4 with all others 1 give 24 rows.
        TotalCases = CDbl(lRange(1)) * lRange(2) * lRange(3) * lRange(4) * lRange(5) * lRange(6) * lRange(7) * lRange(8) * lRange(9)

        ' More than 5000 combinations stops the run with a message before any per-row array is
        ' allocated.
        If TotalCases > 5000.0# Then
            Str2 = Globals.InfoMessages(600)
            GoTo e0
        End If

        ' The arrays are sized to the row count, with row index 0 unused. Slot 10 of yArray
        ' (NumSizes) keeps the parameter-6 input.
        ReDim yArray(Settings.PlotPref.NumParameters + 1, CInt(TotalCases))
        NumSizes = 10
        ReDim ColNum(Settings.PlotPref.NumParameters, CInt(TotalCases))
        ReDim OutArray(CInt(TotalCases), 16)
        PlotHelpers.AssignTopIndices(Settings.PlotPref.NumParameters, lRange, Settings.SolveFor, Settings.RegVar, Settings.Legend, 0)
        ' Smax is capped at the row count, and mStr is allocated only when summaries are on. When
        ' Smax is 0, mStr stays unallocated, and the RowNum <= Smax test below never passes
        ' because RowNum starts at 1.
        If Settings.Smax <> 0 Then
            'REV 02/24/09
            If Settings.Smax > TotalCases Then
                Settings.Smax = CInt(TotalCases)
            End If
            ReDim mStr(Settings.Smax)
        End If

        ' First stays 0 until the table headings have been written once.
        RowNum = 0
        First = 0

        ' The nine nested loops visit every combination, with parameter 9 changing fastest. With
        ' lRange(8) = 2 and lRange(9) = 3, rows 1 to 3 use the first N2 value with MeanOpt values
        ' 1 to 3, and rows 4 to 6 use the second N2 value.
        For irow = 1 To lRange(1)
            For Row = 1 To lRange(2)
                For Row2 = 1 To lRange(3)
                    For Row3 = 1 To lRange(4)
                        For Row4 = 1 To lRange(5)
                            For i3 = 1 To lRange(6)
                                For Row5 = 1 To lRange(7)
                                    For r2 = 1 To lRange(8)
                                        For r3 = 1 To lRange(9)
                                            RowNum = RowNum + 1
                                            ' One progress note per row is appended to the notes
                                            ' box.
                                            RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(RowNum))
                                            ColNum(1, RowNum) = irow 'REV 7/31/2009
                                            ColNum(2, RowNum) = CInt(Row)
                                            ColNum(3, RowNum) = CInt(Row2)
                                            ColNum(4, RowNum) = CInt(Row3)
                                            ColNum(5, RowNum) = CInt(Row4)
                                            ColNum(6, RowNum) = CInt(i3)
                                            ColNum(7, RowNum) = CInt(Row5)
                                            ColNum(8, RowNum) = CInt(r2)
                                            ColNum(9, RowNum) = CInt(r3)
                                            yArray(1, RowNum) = vArray1(irow)
                                            yArray(2, RowNum) = vArray2(CInt(Row))
                                            yArray(3, RowNum) = vArray3(CInt(Row2))
                                            yArray(4, RowNum) = vArray4(CInt(Row3))
                                            yArray(5, RowNum) = vArray5(CInt(Row4))
                                            yArray(6, RowNum) = vArray6(CInt(i3))
                                            yArray(7, RowNum) = vArray7(CInt(Row5))
                                            yArray(8, RowNum) = vArray8(CInt(r2))
                                            yArray(9, RowNum) = vArray9(CInt(r3))
                                            ' Parameter 6 is also copied into slot 10, so the
                                            ' search modes can still report 1 minus the input in
                                            ' cell 14 after slot 6 is overwritten.
                                            yArray(NumSizes, RowNum) = vArray6(CInt(i3))
                                            Select Case Settings.SolveFor
                                                Case 6
                                                    ' In the direct mode each row is evaluated once.
                                                    ' ComputeStageMetrics prepares the arguments from
                                                    ' yArray and Settings, and RunDesign, called with
                                                    ' first argument 0, returns UdCrit. The row's
                                                    ' result, 1 - UdCrit, replaces the parameter-6 value
                                                    ' in slot 6.
                                                    Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                    Call RunDesign(0, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                    If Str2 > "" Then GoTo e0
                                                    x1 = 1.0 - UdCrit
                                                    Bc = x1
                                                    yArray(6, RowNum) = x1
                                                Case 7
                                                    ' The N1 search starts at 64. Before each evaluation
                                                    ' the candidate is written into yArray slot 7, so
                                                    ' ComputeStageMetrics sees it. Tries counts
                                                    ' evaluations, and FoundZero ends the first phase
                                                    ' with 1 once the target is met or 2 once the limit
                                                    ' is passed.
                                                    Tries = 0
                                                    N1Search = 64.0
                                                    ktr = 0
                                                    FoundZero = 0
                                                    Do
                                                        Tries = Tries + 1
                                                        yArray(7, RowNum) = N1Search
                                                        Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                        Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                        If Str2 > "" Then GoTo e0
                                                        ' UdCrit below FdcVar means the target is not yet
                                                        ' met, so the candidate doubles. If it was already
                                                        ' above Fdc, FoundZero = 2 ends this phase, and the
                                                        ' later phases are skipped because ktr is still 0.
                                                        ' Equality counts as met in this phase.
                                                        If UdCrit < FdcVar Then
                                                            If N1Search > Fdc Then
                                                                FoundZero = 2
                                                            End If
                                                            N1Search = N1Search + N1Search
                                                        Else
                                                            ' Once the target is met, the search steps back by
                                                            ' half on the first evaluation or by a quarter
                                                            ' otherwise. For example, 64 misses, 128 meets on
                                                            ' the second try, so the step is 32 and the next
                                                            ' candidate is 96.
                                                            If Tries = 1 Then
                                                                DivSubFirst = CInt(N1Search / 2.0)
                                                            Else
                                                                DivSubFirst = CInt(N1Search / 4.0)
                                                            End If
                                                            N1Search = N1Search - DivSubFirst
                                                            FoundZero = 1
                                                        End If
                                                    Loop While FoundZero <= 0
                                                    If FoundZero = 1 Then
                                                        ' This is the bisection phase. Each pass evaluates
                                                        ' the candidate, halves the step and moves down when
                                                        ' UdCrit > FdcVar, otherwise up, so equality moves
                                                        ' up here. Because CInt rounds halves to even, the
                                                        ' steps after 32 run 16, 8, 4, 2 and 1, and then
                                                        ' CInt(0.5) gives 0.
                                                        Do
                                                            Tries = Tries + 1
                                                            ' A pass that starts with a step of 1 sets ktr to 1,
                                                            ' and that pass is the last. Its step becomes 0, so
                                                            ' the candidate stays where it was evaluated. ktr is
                                                            ' also passed into RunDesign.
                                                            If DivSubFirst = 1 Then
                                                                ktr = 1
                                                            End If
                                                            yArray(7, RowNum) = N1Search
                                                            Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                            Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                            If Str2 > "" Then GoTo e0
                                                            DivSubFirst = CInt(DivSubFirst / 2.0)
                                                            If UdCrit > FdcVar Then
                                                                HighN = N1Search
                                                                N1Search = N1Search - DivSubFirst
                                                            Else
                                                                LastNum = N1Search
                                                                N1Search = N1Search + DivSubFirst
                                                            End If
                                                        Loop While ktr <= 0
                                                    End If
                                                    ' If bisection ended on a candidate that still
                                                    ' misses the target, N1 grows by 1 per evaluation
                                                    ' until UdCrit exceeds FdcVar. Every row that
                                                    ' reaches this phase therefore ends on a passing
                                                    ' size.
                                                    If ktr = 1 Then     'REV 5/22/2009
                                                        If UdCrit < FdcVar Then
                                                            Do
                                                                Tries = Tries + 1
                                                                N1Search = N1Search + 1
                                                                yArray(7, RowNum) = N1Search
                                                                Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                                Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                                If Str2 > "" Then GoTo e0
                                                            Loop Until UdCrit > FdcVar
                                                        End If
                                                    End If     'REV 5/22/2009
                                                    ' The result taken is from the last evaluation. Slot
                                                    ' 7 holds the size that was actually evaluated, even
                                                    ' when the limit exit doubled N1Search afterwards.
                                                    x1 = 1.0 - UdCrit
                                                Case 8
                                                    ' The N2 search mirrors the N1 search, with the same
                                                    ' 64 start, doubling against Fdc, bisection and
                                                    ' final unit steps. Here the candidate is N2Search
                                                    ' and it is written into yArray slot 8.
                                                    Tries = 0
                                                    N2Search = 64.0
                                                    ktr = 0
                                                    FoundZero = 0
                                                    Do
                                                        Tries = Tries + 1
                                                        yArray(8, RowNum) = N2Search
                                                        Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                        Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                        If Str2 > "" Then GoTo e0
                                                        If UdCrit < FdcVar Then
                                                            If N2Search > Fdc Then
                                                                FoundZero = 2
                                                            End If
                                                            N2Search = N2Search + N2Search
                                                        Else
                                                            If Tries = 1 Then
                                                                DivSubFirst = CInt(N2Search / 2.0)
                                                            Else
                                                                DivSubFirst = CInt(N2Search / 4.0)
                                                            End If
                                                            N2Search = N2Search - DivSubFirst
                                                            FoundZero = 1
                                                        End If
                                                    Loop While FoundZero <= 0
                                                    If FoundZero = 1 Then
                                                        Do
                                                            Tries = Tries + 1
                                                            If DivSubFirst = 1 Then
                                                                ktr = 1
                                                            End If
                                                            yArray(8, RowNum) = N2Search
                                                            Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                            Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                            If Str2 > "" Then GoTo e0
                                                            DivSubFirst = CInt(DivSubFirst / 2.0)
                                                            If UdCrit > FdcVar Then
                                                                HighN = N2Search
                                                                N2Search = N2Search - DivSubFirst
                                                            Else
                                                                LastNum = N2Search
                                                                N2Search = N2Search + DivSubFirst
                                                            End If
                                                        Loop While ktr <= 0
                                                    End If
                                                    If ktr = 1 Then     'REV 5/22/2009
                                                        If UdCrit < FdcVar Then
                                                            Do
                                                                Tries = Tries + 1
                                                                N2Search = N2Search + 1
                                                                yArray(8, RowNum) = N2Search
                                                                Call ComputeStageMetrics(ErrorNumber, WarningNumber, RowNum, LowerResult, UpperResult, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, Beta, N1Search, N2Search, yArray, FdcVar, Settings)
                                                                Call RunDesign(1, FdcVar, ktr, RowNum, ReceiveRatio, AllocRatio, CritVal, DropOut, FCrit, BCrit, N1Search, N2Search, FinalPowerA, FinalPowerB, PowerA, PowerB, UdCrit, N, minBndZ, PlotMode, Mean1, Looks, NSt, FirstPanel, ja, panNoOBF, Denom, ProcNum, bErr, ind, stageCounts, Str2, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, PanObj, Nvals, NumRowsGrid, TotalCases, sectionlist, BoundaryMode, ReportStyle, nFormat, alphaFormat, betaFormat, MeanFormat, sdFormat, deltaFormat, zFormat, PowerFormat, InfoFormat, timeFormat, TestAlpha, testBeta, mheading, Subjects, GsDesign, GsMean, DesignRulers, PanelForm, He)
                                                                If Str2 > "" Then GoTo e0
                                                            Loop Until UdCrit > FdcVar
                                                        End If
                                                    End If     'REV 5/22/2009
                                                    x1 = 1.0 - UdCrit
                                            End Select
                                            ' Parameter 5 and the N returned by the last RunDesign
                                            ' call are kept for cells 15 and 5.
                                            y1 = yArray(5, RowNum)
                                            MinN = N
                                            yArray(6, RowNum) = x1
                                            ' A fresh 17-slot Nvals is built for each row, and
                                            ' slot 0 is unused. Cells that no branch assigns stay
                                            ' Nothing: cell 14 in the direct mode, cells 12 and 13
                                            ' for counts, and cell 1 when the result is negative.
                                            Nvals = New Object(16) {}
                                            If yArray(6, RowNum) >= 0 Then      'REV 04/24/09
                                                Nvals(1) = NumberFormatter.FormatValue(1 - yArray(6, RowNum), Settings.OrigN1Val)
                                            End If
                                            ' Cell 14 shows 1 minus the original parameter-6 input
                                            ' from slot 10. It is filled only in the search modes,
                                            ' where the table lists it first.
                                            If Settings.SolveFor > 6 Then
                                                Nvals(14) = NumberFormatter.FormatValue(1 - yArray(NumSizes, RowNum), Settings.Digits4Beta)
                                            End If
                                            Select Case Settings.UseRatio
                                                ' With counts, cells 2 and 3 show N1 and N2. Cell 11
                                                ' stores their raw, unformatted sum.
                                                Case 0
                                                    Nvals(2) = NumberFormatter.FormatValue(yArray(7, RowNum), 0)
                                                    If yArray(7, RowNum) > 0 And yArray(8, RowNum) > 0 Then
                                                        Revised = yArray(8, RowNum) / yArray(7, RowNum)
                                                    Else
                                                        Revised = -1.7E+308
                                                    End If
                                                    Nvals(3) = NumberFormatter.FormatValue(yArray(8, RowNum), 0)
                                                    Nvals(11) = yArray(7, RowNum) + yArray(8, RowNum)
                                                Case 1
                                                    ' With a ratio, N2 is |N1 × ratio|. For example, N1
                                                    ' = 40 and ratio 1.5 give N2 = 60 and a total of
                                                    ' 100, and cell 13 re-derives 60 / 40 = 1.5. A ratio
                                                    ' equal to the sentinel -1.7E+308 leaves cell 3
                                                    ' blank.
                                                    Nvals(2) = NumberFormatter.FormatValue(yArray(7, RowNum), 0)
                                                    If yArray(8, RowNum) <> -1.7E+308 Then
                                                        Revised = yArray(8, RowNum)
                                                        Nvals(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(yArray(7, RowNum) * yArray(8, RowNum))), 0)
                                                    End If
                                                    Nvals(11) = yArray(7, RowNum) + Math.Abs(MathHelper.AbsValue(yArray(7, RowNum) * yArray(8, RowNum)))
                                                    Nvals(12) = NumberFormatter.FormatValue(yArray(8, RowNum), Settings.StdDevPopStr)
                                                    Nvals(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(yArray(7, RowNum) * yArray(8, RowNum))) / yArray(7, RowNum), Settings.StdDevPopStr)
                                                Case 2
                                                    ' In the N1 search the percent p is N1's share of
                                                    ' the total. N2 is N1 × (100 - p) / p, so N1 = 30
                                                    ' and p = 25 give N2 = 90 and a total of 120. Cell
                                                    ' 13 recomputes 100 × 30 / 120 = 25.
                                                    If Settings.SolveFor = 7 Then
                                                        Revised = yArray(8, RowNum)
                                                        N1 = yArray(7, RowNum)
                                                        N2Temp = Math.Abs(MathHelper.AbsValue(yArray(7, RowNum) * (100.0 - yArray(8, RowNum)) / yArray(8, RowNum)))
                                                        Total_Number_of_Cases = N1 + N2Temp
                                                        Nvals(2) = NumberFormatter.FormatValue(N1, 0)
                                                        Nvals(3) = NumberFormatter.FormatValue(N2Temp, 0)
                                                        Nvals(11) = NumberFormatter.FormatValue(Total_Number_of_Cases, 0)
                                                        Nvals(12) = NumberFormatter.FormatValue(yArray(8, RowNum), Settings.DigitsForGS)
                                                        Nvals(13) = NumberFormatter.FormatValue(100.0 * N1 / Total_Number_of_Cases, Settings.DigitsForGS)
                                                    Else
                                                        ' Along the shown option paths only the direct mode
                                                        ' reaches this branch. Here slot 7 is the total and
                                                        ' p its N1 share, so a total of 200 with p = 30
                                                        ' gives 60 and 140. Cells 2, 3 and 11 hold
                                                        ' unformatted numbers.
                                                        Revised = yArray(8, RowNum)
                                                        Nvals(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(yArray(7, RowNum)) * yArray(8, RowNum) / 100.0))
                                                        Nvals(3) = Math.Abs(MathHelper.AbsValue(yArray(7, RowNum)) - Nvals(2))
                                                        Nvals(11) = Math.Abs(MathHelper.AbsValue(yArray(7, RowNum)))
                                                        Nvals(12) = NumberFormatter.FormatValue(yArray(8, RowNum), Settings.DigitsForGS)
                                                        Nvals(13) = NumberFormatter.FormatValue(100.0 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(yArray(7, RowNum)) * yArray(8, RowNum) / 100.0)) / Math.Abs(MathHelper.AbsValue(yArray(7, RowNum))), Settings.DigitsForGS)
                                                    End If
                                            End Select
                                            Nvals(5) = NumberFormatter.FormatValue(MinN, Settings.OrigNVal)
                                            Nvals(15) = NumberFormatter.FormatValue(y1, Settings.OrigNVal)
                                            Nvals(10) = NumberFormatter.FormatValue(yArray(6, RowNum), Settings.OrigN1Val)
                                            Nvals(6) = NumberFormatter.FormatValue(yArray(1, RowNum), Settings.NullMeanVal)
                                            Nvals(7) = NumberFormatter.FormatValue(yArray(2, RowNum), Settings.NullMeanVal)
                                            Nvals(8) = NumberFormatter.FormatValue(yArray(3, RowNum), Settings.ReportDigits)
                                            Nvals(9) = NumberFormatter.FormatValue(yArray(4, RowNum), Settings.ReportDigits)
                                            Nvals(16) = NumberFormatter.FormatValue(yArray(9, RowNum), Settings.NullMeanVal)

                                            ' Cells 1 to 16 are copied into the row's OutArray
                                            ' slots, which the table loop reads after all rows are
                                            ' done.
                                            For mi = 1 To 16
                                                OutArray(RowNum, mi) = Nvals(mi)
                                            Next mi
                                            ' Only the first Smax rows get a text summary. The
                                            ' pieces are appended in a fixed order, each with a
                                            ' label and a closing resource string.
                                            If RowNum <= Settings.Smax Then
                                                mStr(RowNum) = StringTable.GetResourceString(1970686)
                                                mStr(RowNum) = mStr(RowNum) & StringTable.GetResourceString(1945642)
                                                mStr(RowNum) = mStr(RowNum) & StringTable.GetResourceString(1968409)
                                                mStr(RowNum) = mStr(RowNum) & StringTable.GetResourceString(1934901)
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(250582), Nvals(2), StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(250591), Nvals(3), StringTable.GetResourceString(249219))
                                                ' The result is shown as a percentage of 1 minus
                                                ' slot 6, with two fewer decimals than cell 1. For
                                                ' example, a slot value of 0.2 prints as 80. The
                                                ' sentinel -1.7E+308 prints blank.
                                                If yArray(6, RowNum) <> -1.7E+308 Then
                                                    CellStr = NumberFormatter.FormatValue((1.0 - yArray(6, RowNum)) * 100.0, Settings.OrigN1Val - 2)
                                                Else
                                                    CellStr = ""
                                                End If
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(250618), CellStr, StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(250625), Nvals(15), StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(265242), Nvals(6), StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(265251), Nvals(7), StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(1322131), Nvals(16), StringTable.GetResourceString(249219))
                                                ' The difference of parameters 1 and 2 is printed,
                                                ' left blank when either holds the sentinel value.
                                                If Not (yArray(1, RowNum) = -1.7E+308) And Not (yArray(2, RowNum) = -1.7E+308) Then
                                                    CellStr = NumberFormatter.FormatValue(yArray(1, RowNum) - yArray(2, RowNum), Settings.NullMeanVal)
                                                Else
                                                    CellStr = ""
                                                End If
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(265128), CellStr, StringTable.GetResourceString(249219))
                                                mStr(RowNum) = NumberFormatter.BuildIndexedLabel(0, mStr(RowNum), StringTable.GetResourceString(1437942), Nvals(8))
                                                mStr(RowNum) = NumberFormatter.BuildIndexedLabel(0, mStr(RowNum), StringTable.GetResourceString(1456519), Nvals(9))
                                                ' Looks, BoundaryMode and the other design outputs
                                                ' come from the most recent RunDesign call, so each
                                                ' summary reflects that row's last evaluation.
                                                If Looks(0).AlternativeHypo = 0 Then
                                                    CellStr = StringTable.GetResourceString(250650)
                                                Else
                                                    CellStr = StringTable.GetResourceString(250657)
                                                End If
                                                mStr(RowNum) = NumberFormatter.BuildIndexedLabel(0, mStr(RowNum), StringTable.GetResourceString(265336), CellStr)
                                                CellStr = Looks(0).NumStages.ToString()
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(260119), CellStr, StringTable.GetResourceString(249219))
                                                If BoundaryMode = 0 Then
                                                    CellStr = StringTable.GetResourceString(1935141)
                                                Else
                                                    CellStr = StringTable.GetResourceString(1935210)
                                                End If
                                                mStr(RowNum) = NumberFormatter.AppendText(mStr(RowNum), StringTable.GetResourceString(1935263), CellStr, StringTable.GetResourceString(249219))
                                            End If
                                        Next r3
                                    Next r2
                                Next Row5
                            Next i3
                        Next Row4
                    Next Row3
                Next Row2
            Next Row
        Next irow
        ' When the global flag is set, only 1 minus the first row's result is exported, and the
        ' table, summaries and charts are all skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(Id, 1.0 - yArray(6, 1))
        Else
            ' The headings are written once, just before the first data row, and First then blocks
            ' them for the remaining rows.
            If Settings.NumToReport = 1 Then
                First = 0
                For RowIdx = 1 To CInt(TotalCases)
                    If First = 0 Then
                        He.PageTitle.Line1a = SubTitle
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, He)
                        ArgumentBridge.WritePanelValue(PanObj, He, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, He, 3)
                        ' The GSDesign value decides which boundary subheadings can appear, and
                        ' each appears only when its NumSkipped count is positive. BE reads panel
                        ' 1058, BH panel 1059, BFE panel 1060 and BFH panel 1061.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanObj(1059).Values2(0), 0, He, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanObj(1058).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanObj(1059).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanObj(1061).Values2(0), 0, He, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanObj(1060).Values2(0), 0, He, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanObj(1061).Values2(0), 0, He, 3)
                                End If
                        End Select
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, He, 3)
                        ' BoundaryMode 0 lists the names of the boundaries that this GSDesign
                        ' uses. Any other mode writes one fixed line instead.
                        If BoundaryMode = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, He, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, He, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, He, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, He, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, He, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, He, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, He, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, He, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, He, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, He, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, He, 3)
                        End If
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(Denom, 0), 0, He, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.ProcTitle(ProcNum, bErr, StringTable.GetResourceString(102516)), 2, He, 3)
                        ' Each case writes two header rows. The search modes add a leading column
                        ' that matches cell 14, and IniTestType 1 and 2 add the two columns that
                        ' match cells 12 and 13.
                        Select Case Settings.IniTestType
                            Case 0
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                End If
                            Case 1
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                End If
                            Case 2
                                If Settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, He)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, He)
                                End If
                        End Select
                        ' The direct mode highlights the result column. The search modes highlight
                        ' a fixed column plus one or both sample-size columns, chosen by SelectOpt
                        ' from panel 323.
                        Select Case Settings.SolveFor
                            Case 6
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), He)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), He)
                                Select Case SelectOpt
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), He)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), He)
                                    Case Else
                                        Dim RowDim(1) As String
                                        RowDim(0) = StringTable.GetResourceString(247324)
                                        RowDim(1) = StringTable.GetResourceString(247329)
                                        ArgumentBridge.AddHighlightedColumns(RowDim, He)
                                End Select
                        End Select
                        First = 1
                    End If
                    ' Every layout ends with cells 6, 7, 16, 8, 9, 15 and 5. The search layouts
                    ' start with cell 14, and the wide layout inserts cells 12 and 13 after cell
                    ' 11, so each order has to match the header rows written above.
                    If bNumStages = Pass2023.Enums._YesNo.Yes Then
                        If Settings.SolveFor > 6 Then
                            ArgumentBridge.InvokeLateBound(OutArray(RowIdx, 14), 2, OutArray(RowIdx, 1), 2, OutArray(RowIdx, 2), 2, OutArray(RowIdx, 3), 2, OutArray(RowIdx, 11), 2, OutArray(RowIdx, 12), 2, OutArray(RowIdx, 13), 2, OutArray(RowIdx, 6), 2, OutArray(RowIdx, 7), 2, OutArray(RowIdx, 16), 2, OutArray(RowIdx, 8), 2, OutArray(RowIdx, 9), 2, OutArray(RowIdx, 15), 2, OutArray(RowIdx, 5), 2, He, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(OutArray(RowIdx, 1), 2, OutArray(RowIdx, 2), 2, OutArray(RowIdx, 3), 2, OutArray(RowIdx, 11), 2, OutArray(RowIdx, 12), 2, OutArray(RowIdx, 13), 2, OutArray(RowIdx, 6), 2, OutArray(RowIdx, 7), 2, OutArray(RowIdx, 16), 2, OutArray(RowIdx, 8), 2, OutArray(RowIdx, 9), 2, OutArray(RowIdx, 15), 2, OutArray(RowIdx, 5), 2, He, "", 0)
                        End If
                    ElseIf Settings.SolveFor > 6 Then
                        ArgumentBridge.InvokeLateBound(OutArray(RowIdx, 14), 2, OutArray(RowIdx, 1), 2, OutArray(RowIdx, 2), 2, OutArray(RowIdx, 3), 2, OutArray(RowIdx, 11), 2, OutArray(RowIdx, 6), 2, OutArray(RowIdx, 7), 2, OutArray(RowIdx, 16), 2, OutArray(RowIdx, 8), 2, OutArray(RowIdx, 9), 2, OutArray(RowIdx, 15), 2, OutArray(RowIdx, 5), 2, He, "", 0)
                    Else
                        ArgumentBridge.InvokeLateBound(OutArray(RowIdx, 1), 2, OutArray(RowIdx, 2), 2, OutArray(RowIdx, 3), 2, OutArray(RowIdx, 11), 2, OutArray(RowIdx, 6), 2, OutArray(RowIdx, 7), 2, OutArray(RowIdx, 16), 2, OutArray(RowIdx, 8), 2, OutArray(RowIdx, 9), 2, OutArray(RowIdx, 15), 2, OutArray(RowIdx, 5), 2, He, "", 0)
                    End If
                Next RowIdx
                ' GlossStr holds 16 definitions, and Namarray picks a subset in the column order
                ' of the table. The search modes insert entry 9 second, wide ratio layouts add
                ' entries 11 and 12, and percent layouts add 13 and 14. Maxarray is the highest
                ' Namarray index.
                If Settings.MinNumber <> 0 Then
                    ReDim GlossStr(15)
                    GlossStr(0) = StringTable.GetResourceString(154765)
                    ' ReportStyle comes from RunDesign. Any value other than 0 or 1 leaves entries
                    ' 1 and 10 unset.
                    If ReportStyle = 0 Then
                        GlossStr(1) = StringTable.GetResourceString(1936296)
                    ElseIf ReportStyle = 1 Then
                        GlossStr(1) = StringTable.GetResourceString(1936696)
                    End If
                    GlossStr(2) = StringTable.GetResourceString(1963744)
                    GlossStr(3) = StringTable.GetResourceString(1969042)
                    GlossStr(4) = StringTable.GetResourceString(1970962)
                    GlossStr(5) = StringTable.GetResourceString(1969498)
                    GlossStr(6) = StringTable.GetResourceString(1937782)
                    GlossStr(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    GlossStr(8) = StringTable.GetResourceString(1964428)
                    GlossStr(9) = StringTable.GetResourceString(1938016)
                    If ReportStyle = 0 Then
                        GlossStr(10) = StringTable.GetResourceString(1938166)
                    ElseIf ReportStyle = 1 Then
                        GlossStr(10) = StringTable.GetResourceString(1938576)
                    End If
                    GlossStr(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    GlossStr(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    GlossStr(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    GlossStr(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    GlossStr(15) = StringTable.GetResourceString(1946241)
                    Select Case Settings.UseRatio
                        Case 0
                            If Settings.SolveFor > 6 Then
                                Maxarray = 10
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(9)
                                Namarray(2) = GlossStr(1)
                                Namarray(3) = GlossStr(2)
                                Namarray(4) = GlossStr(8)
                                Namarray(5) = GlossStr(3)
                                Namarray(6) = GlossStr(4)
                                Namarray(7) = GlossStr(15)
                                Namarray(8) = GlossStr(5)
                                Namarray(9) = GlossStr(6)
                                Namarray(10) = GlossStr(10)
                            Else
                                Maxarray = 9
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(1)
                                Namarray(2) = GlossStr(2)
                                Namarray(3) = GlossStr(8)
                                Namarray(4) = GlossStr(3)
                                Namarray(5) = GlossStr(4)
                                Namarray(6) = GlossStr(15)
                                Namarray(7) = GlossStr(5)
                                Namarray(8) = GlossStr(6)
                                Namarray(9) = GlossStr(10)
                            End If
                        Case 1
                            ' A ratio entered through option 0 of either option block uses the
                            ' narrow definition list, matching the table, because bNumStages is
                            ' No2 there.
                            If SelectOpt = 0 Then
                                If Settings.SolveFor > 6 Then
                                    Maxarray = 10
                                    ReDim Namarray(Maxarray)
                                    Namarray(0) = GlossStr(0)
                                    Namarray(1) = GlossStr(9)
                                    Namarray(2) = GlossStr(1)
                                    Namarray(3) = GlossStr(2)
                                    Namarray(4) = GlossStr(8)
                                    Namarray(5) = GlossStr(3)
                                    Namarray(6) = GlossStr(4)
                                    Namarray(7) = GlossStr(15)
                                    Namarray(8) = GlossStr(5)
                                    Namarray(9) = GlossStr(6)
                                    Namarray(10) = GlossStr(10)
                                Else
                                    Maxarray = 9
                                    ReDim Namarray(Maxarray)
                                    Namarray(0) = GlossStr(0)
                                    Namarray(1) = GlossStr(1)
                                    Namarray(2) = GlossStr(2)
                                    Namarray(3) = GlossStr(8)
                                    Namarray(4) = GlossStr(3)
                                    Namarray(5) = GlossStr(4)
                                    Namarray(6) = GlossStr(15)
                                    Namarray(7) = GlossStr(5)
                                    Namarray(8) = GlossStr(6)
                                    Namarray(9) = GlossStr(10)
                                End If
                            ElseIf Settings.SolveFor > 6 Then
                                Maxarray = 12
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(9)
                                Namarray(2) = GlossStr(1)
                                Namarray(3) = GlossStr(2)
                                Namarray(4) = GlossStr(8)
                                Namarray(5) = GlossStr(11)
                                Namarray(6) = GlossStr(12)
                                Namarray(7) = GlossStr(3)
                                Namarray(8) = GlossStr(4)
                                Namarray(9) = GlossStr(15)
                                Namarray(10) = GlossStr(5)
                                Namarray(11) = GlossStr(6)
                                Namarray(12) = GlossStr(10)
                            Else
                                Maxarray = 11
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(1)
                                Namarray(2) = GlossStr(2)
                                Namarray(3) = GlossStr(8)
                                Namarray(4) = GlossStr(11)
                                Namarray(5) = GlossStr(12)
                                Namarray(6) = GlossStr(3)
                                Namarray(7) = GlossStr(4)
                                Namarray(8) = GlossStr(15)
                                Namarray(9) = GlossStr(5)
                                Namarray(10) = GlossStr(6)
                                Namarray(11) = GlossStr(10)
                            End If
                        Case Else
                            If Settings.SolveFor > 6 Then
                                Maxarray = 12
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(9)
                                Namarray(2) = GlossStr(1)
                                Namarray(3) = GlossStr(2)
                                Namarray(4) = GlossStr(8)
                                Namarray(5) = GlossStr(13)
                                Namarray(6) = GlossStr(14)
                                Namarray(7) = GlossStr(3)
                                Namarray(8) = GlossStr(4)
                                Namarray(9) = GlossStr(15)
                                Namarray(10) = GlossStr(5)
                                Namarray(11) = GlossStr(6)
                                Namarray(12) = GlossStr(10)
                            Else
                                Maxarray = 11
                                ReDim Namarray(Maxarray)
                                Namarray(0) = GlossStr(0)
                                Namarray(1) = GlossStr(1)
                                Namarray(2) = GlossStr(2)
                                Namarray(3) = GlossStr(8)
                                Namarray(4) = GlossStr(13)
                                Namarray(5) = GlossStr(14)
                                Namarray(6) = GlossStr(3)
                                Namarray(7) = GlossStr(4)
                                Namarray(8) = GlossStr(15)
                                Namarray(9) = GlossStr(5)
                                Namarray(10) = GlossStr(6)
                                Namarray(11) = GlossStr(10)
                            End If
                    End Select
                    Call ArgumentBridge.AddDefinitionLines(Maxarray, Namarray, He)
                End If
                Call ArgumentBridge.ApplyReportSettings(He, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
            End If

            ' The stored summaries are written up to Smax. First tells the writer whether a table
            ' was written before it.
            Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, mStr, Settings.Smax, First, PlotRulers(1), SubTitle, He)
            ' When panel 196 is nonzero, a fixed four-line group header follows.
            If Settings.GetGSInfo <> 0 Then 'REV 9/13/2010
                Maxarray = 3
                ReDim Namarray(Maxarray)
                Namarray(0) = StringTable.GetResourceString(87650)
                Namarray(1) = StringTable.GetResourceString(1939108)
                Namarray(2) = StringTable.GetResourceString(1939378)
                Namarray(3) = StringTable.GetResourceString(1939618)
                Call DropoutTables.WriteGroupHeader(Maxarray, Namarray, He, False)
            End If

            ' Three charts are configured in turn: scatter, line and bar. Each sets its own axis,
            ' legend, interactive and show-when panels before its ApplyPlotOption call. The line
            ' and bar charts share the axis and legend panels 62 to 64.
            If Settings.PlotPref.ShowPlots = 1 Or Settings.PlotPref.Show3VarPlots = 1 Or Settings.PlotPref.Show4VarPlots = 1 Then
                iProc.TestName = TestArray(0)
                Settings.PlotPref.ProcIDNum = CType(Id, Pass2023.Enums.ProcId)
                Settings.PlotPref.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                Settings.PlotPref.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                Settings.PlotPref.SampleSize1Index = 7
                Settings.PlotPref.iN2_R_Perc = 8
                Settings.PlotPref.SampleSizeType = CType(Settings.IniTestType, Pass2023.Enums._SampleSizeType)
                Settings.PlotPref.DisplayTotalN = CInt(Math.Abs(PanObj(101).Values2(0)))  'REV 11/2/2010
                Settings.PlotPref.TotalNTitle = CStr(PanObj(336).Values2(0))
                Settings.PlotPref.UseR = CType(Settings.UseRatio, Pass2023.Enums._UseRType)
                ' The full row grid, digits and labels go to the chart settings once, before the
                ' three ApplyPlotOption calls use them.
                Settings.PlotPref.SetAnalyticOutput(TotalCases, lRange, ColDigits, ColNum, yArray, TestArray, iProc, vArray6, True)
                Settings.PlotPref.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the SolveFor value, and the X axis and legend use the same
                ' resource-digit lookup as RegVar. A panel value of 0 or less means no parameter
                ' is assigned.
                Settings.PlotPref.iYAxisParm = Settings.SolveFor
                If PanObj(23).Values2(0) > 0 Then
                    Settings.PlotPref.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(23).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iXAxisParm = 0
                End If
                If PanObj(24).Values2(0) > 0 Then
                    Settings.PlotPref.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(24).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iLegendParm = 0
                End If
                Settings.PlotPref.Interactive = CInt(PanObj(25).Values2(0))
                Settings.PlotPref.ShowWhen = CType(CInt(PanObj(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanObj(17).Values2(0), Settings.PlotPref, PanelForm)
                Settings.PlotPref.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Settings.PlotPref.iYAxisParm = Settings.SolveFor
                If PanObj(62).Values2(0) > 0 Then
                    Settings.PlotPref.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(62).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iXAxisParm = 0
                End If
                If PanObj(63).Values2(0) > 0 Then
                    Settings.PlotPref.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(63).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iZAxisParm = 0
                End If
                If PanObj(64).Values2(0) > 0 Then
                    Settings.PlotPref.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(64).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iLegendParm = 0
                End If
                Settings.PlotPref.Interactive = CInt(PanObj(53).Values2(0))
                Settings.PlotPref.ShowWhen = CType(CInt(PanObj(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanObj(52).Values2(0), Settings.PlotPref, PanelForm)
                Settings.PlotPref.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Settings.PlotPref.iYAxisParm = Settings.SolveFor
                If PanObj(62).Values2(0) > 0 Then
                    Settings.PlotPref.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(62).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iXAxisParm = 0
                End If
                If PanObj(63).Values2(0) > 0 Then
                    Settings.PlotPref.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(63).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iZAxisParm = 0
                End If
                If PanObj(64).Values2(0) > 0 Then
                    Settings.PlotPref.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1970667), CInt(PanObj(64).Values2(0)), 1)))
                Else
                    Settings.PlotPref.iLegendParm = 0
                End If
                Settings.PlotPref.Interactive = CInt(PanObj(55).Values2(0))
                Settings.PlotPref.ShowWhen = CType(CInt(PanObj(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(PanObj(54).Values2(0), Settings.PlotPref, PanelForm)
            End If
            ' With any chart enabled, the chart section follows. A blank line separates it from
            ' the table only when the table was written.
            If Settings.PlotPref.ShowPlots = 1 Or Settings.PlotPref.Show3VarPlots = 1 Or Settings.PlotPref.Show4VarPlots = 1 Then  'REV 8/18/2011
                RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, mheading(6))
                He.PictureSizeFlag = 1
                He.FirstSectionTitle = 1
                If Settings.NumToReport = 1 Then Call ArgumentBridge.WriteEmptyLine(He)
                Call ArgumentBridge.LayoutRulers(Settings.PlotPref, PlotRulers, He, StringTable.GetResourceString(87639))
                Call ArgumentBridge.WriteRulerParagraphs(PageNum, mheading(4), 4, 4, 1, LegendArray, NumRowsGrid, mheading, PlotRulers, sectionlist, He)
            End If
            ' The section lists and panel notes are always refreshed on the normal path, including
            ' when the table and charts are turned off.
            Call ArgumentBridge.ReadSectionLists(0, NumRowsGrid, sectionlist, mheading)
            PanelForm.ShowPanelNotes(CInt(PanObj(90).Values2(0)), He)
        End If
' Normal completion and the e1 handler both arrive here to turn editing back on and restore the
' cursor.
t39:
        Call ArgumentBridge.EnableEditing(True)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' This runtime-error handler restores the cursor and shows the load error. Resume clears the error
' and continues at t39.
e1:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume t39
' Input and parse failures arrive here with their text in Str2. After the message the method
' returns without passing through t39.
e0:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        MsgBox(Str2)
    End Sub
End Module
