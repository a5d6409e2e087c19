' Builds a table of group-sequential design scenarios from six value lists on the panel. For each
' combination it either computes the resulting probability or searches for the sample size that
' reaches the target, then writes a report table, per-row summaries, definitions and optional
' charts. BuildReport reads its settings from d and walks the Cartesian product of the parsed
' lists. Each row calls ComputeStageBounds and then ComputeDesignBounds, and their outputs (Prob,
' Power, Looks, RejectCount, SplitProbs, ExpectedN) become the row's formatted cells. All rows are
' stored in X, NumRowsOrCols and CustomResults before any report text is written. Input problems
' end at EndPanelProc5 with a message box, and runtime errors pass through ErrorHandler.
Imports Pass2023.Enums

Partial Module BoundaryTableWriter
    ''' <summary>
    ''' b ends up as Plot.ProcIDNum and is also handed to ExportPlot. d holds the panel's input
    ''' objects, each read at a fixed index through Values2(0). e is the form whose notes box
    ''' receives progress text and which displays the finished document through ShowPanelNotes.
    ''' </summary>
    Public Sub BuildReport(ByRef b As Integer, ByRef d() As PanelObjects.PanelObjType, ByRef e As Pass2023.PanelFrm)

        Dim IterationParm As Integer
        Dim DriftVal, TestAlpha, ExpectedN As Double
        Dim Param3Vals() As Double
        Dim InfoVal, TestBeta, P5 As Double
        Dim Param4Vals() As Double
        Dim StageCounts() As Integer
        Dim RejectCount As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim FinalPowerA, PowerA As Double
        Dim NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat As String
        Dim FinalPowerB, PowerB As Double
        Dim BoundFlag, FinalStep As Integer
        Dim TestSubTitle As String
        Dim Ind() As Integer
        Dim GSType As DesignModel.GroupSequentialType
        Dim MeanType As DesignModel.GSMeanType
        Dim GSSubject() As DesignModel.GSSubjectType
        Dim N456 As Integer
        Dim Hdr As PanelObjects.HeType
        Dim Mean1 As Double
        ' The loop counters are declared As Object, so they are late-bound. They serve both as
        ' array indices and as values stored into the Integer array NumRowsOrCols.
        Dim i1, J1, k1, l1, i1x As Object
        Dim BoundCount, Ja, PanNoOBF, FirstPanel, NSt As Integer
        Dim Looks() As DesignModel.LookType
        Dim SplitProbs As Integer
        Dim Param1Vals(), Param2Vals() As Double
        Dim AlphaVal, BetaVal, MinBndZ, N1nF As Double
        Dim Param5Vals() As Double
        Dim N2nF_R As Double
        Dim Param6Vals() As Double
        Dim LastSectionHeaderDescRow, LookNumber As Integer
        Dim ResultRow As Object
        Dim SpentAlpha, SpentBeta As Double
        Dim TestDirs As Integer
        Dim Power, Prob As Double
        Dim BoundRulers() As PanelObjects.RulerType
        Dim UpperBound, LowerBound As Double
        Dim NumSections As Integer
        Dim UseRandomSeed As Boolean
        Dim ShowDenominators, ExtraDesign, ErParms, ExtraBoundaries, TestThreeZn As Integer
        ' Holds one text summary per table row, indexed from 1 by row number. It is allocated only
        ' when MaxReportRows is nonzero, and it is later handed to WriteRulerSection together with
        ' that limit.
        Dim MultipleValuesPerHdrStr() As String
        Dim PanelSettings As PanelObjects.SettingsSetQ
        Dim Param3Value, ExpectedValue As Double
        ' X(p, row) holds the value of parameter p for one table row: p 1 to 6 are the six lists
        ' and p 7 keeps a copy of the parameter-4 value. Index 0 in each dimension is not written.
        Dim X(,) As Double
        Dim CurTableRow, NN, NewTableRowVarId As Integer
        ' NO(p) is the number of decimals used for parameter p when the plot data are set up.
        ' Index 0 is not written.
        Dim NO() As Integer
        ' NumRowsOrCols(p, row) records which entry of list p produced the row, which is the
        ' 1-based position inside that parameter's parsed array.
        Dim NumRowsOrCols(,) As Integer
        Dim NumUserTable As Integer
        ' Decides whether the report rows include the ratio/percent columns 12 and 13. Only
        ' sample-size types 1 and 2 switch it to Yes.
        Dim YesNoVal As Pass2023.Enums._YesNo
        Dim Q4, WeChanged As Integer
        Dim StdDev As Double
        Dim MaxSearchN As Integer
        Dim AN1nF, AN2nF_R, TotalN As Double
        Dim NumLines As Integer
        ' NP1(p) receives the number of values parsed for parameter p. The product of NP1(1) to
        ' NP1(6) is the number of table rows.
        Dim NP1() As Integer
        Dim TableRow As Double
        ' CustomResults(row, col) keeps each row's 15 formatted cells so the report can be written
        ' after the whole grid has been computed.
        Dim CustomResults(,) As Object
        Dim PowerResult As Double
        Dim StepSizePerSection() As Integer
        Dim NameArray() As String
        Dim X2(), X1() As Double
        Dim RandomSeed As Double
        Dim TestStr As String
        Dim NL(), TestProbStr() As String
        Dim TestTitle As String
        Dim Rulers() As PanelObjects.RulerType
        Dim SectionListed(1) As PanelObjects.SectionListType
        Dim PowerStrValue, NewSection As Integer
        Dim MidPoint As Double
        Dim SearchState As Integer
        Dim TestSubTitleStr(1) As String
        ' Starts at No2, so the narrower column layout is used unless a ratio or percent
        ' sample-size mode below sets Yes.
        YesNoVal = Pass2023.Enums._YesNo.No2
        ' With six parameters, NP1 and NO get slots 0 to 6. The later ReDim gives NameArray slots
        ' 0 to 7 so that slot 7 can carry the name used for the result column.
        PanelSettings.Plot.NumParameters = 6
        ReDim NP1(PanelSettings.Plot.NumParameters)
        ReDim NO(PanelSettings.Plot.NumParameters)
        Globals.ProgressCount = 0

        ' The wait cursor is set back to Default at each of the three exit labels at the end of
        ' the method.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Globals.ProgressCount = 0
        Dim N2nF As Double
        Dim ColNum, PlotSampleSizeVsPower As Integer
        ' Appends an information message to the notes box before any input is parsed.
        Call RtfFormatting.AppendText(e.RichTextBox_Notes, Globals.InfoMessages(53))

        ' Only errors raised from this line on are routed to ErrorHandler. The cursor and notes
        ' calls above run without that cover.
        On Error GoTo ErrorHandler

        ' Only slots 1, 4 and 6 are filled here. The same array is also passed to
        ' ComputeDesignBounds, WriteRulerParagraphs and ReadSectionLists.
        Dim TStr(6) As String
        TStr(1) = StringTable.GetResourceString(1977578)
        TStr(4) = StringTable.GetResourceString(87639)
        TStr(6) = StringTable.GetResourceString(245105)

        ' X1, X2 and StepSizePerSection get one slot per parameter. NameArray gets NumParameters +
        ' 2 slots (0 to 7).
        ReDim X1(PanelSettings.Plot.NumParameters), X2(PanelSettings.Plot.NumParameters), NameArray(PanelSettings.Plot.NumParameters + 1), StepSizePerSection(PanelSettings.Plot.NumParameters)

        ' The seed is read from d(40). ValidateSeed then decides UseRandomSeed and writes any
        ' complaint into TestSubTitle.
        RandomSeed = MathHelper.GetDoubleValue(d(40).Values2(0))
        Call RandomSource.ValidateSeed(RandomSeed, UseRandomSeed, TestSubTitle)
        ' A nonempty TestSubTitle means the seed was rejected. The method then jumps to
        ' EndPanelProc5, which only restores the cursor and shows that text.
        If TestSubTitle <> "" Then
            GoTo EndPanelProc5
        End If

        ' Math.Abs turns a -1 (the VB value of True) into 1, so the later tests against 1 and 0
        ' behave the same for either form of a checked option.
        PanelSettings.ShowBoundaryNotes = Math.Abs(d(196).Values2(0))
        ' The four parameter lists are trimmed and upper-cased before they reach the parsers
        ' below.
        PanelSettings.ParamList1 = UCase(Trim(CStr(d(2).Values2(0))))
        PanelSettings.ParamList2 = UCase(Trim(CStr(d(3).Values2(0))))
        PanelSettings.ParamList3 = UCase(Trim(CStr(d(8).Values2(0))))
        PanelSettings.ParamList4 = UCase(Trim(CStr(d(9).Values2(0))))

        ' A positive selection in d(23) is used as a character position in a resource string. The
        ' single character found there is converted by Val into a parameter number; a non-digit
        ' gives 0. A zero or negative selection leaves XAxisIndex as it was.
        If d(23).Values2(0) > 0 Then
            PanelSettings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(23).Values2(0)), 1)))
        End If
        If d(24).Values2(0) > 0 Then
            PanelSettings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(24).Values2(0)), 1)))
        End If

        ' MaxSearchN caps the doubling phase of the sample-size searches further down. It is not
        ' applied during the narrowing steps.
        MaxSearchN = CInt(MathHelper.GetNumericValue(d(1045).Values2(0)))

        PanelSettings.ShowReport = Math.Abs(d(180).Values2(0))

        PanelSettings.ShowDefinitions = Math.Abs(d(20).Values2(0))

        PanelSettings.Plot.ShowPlots = Math.Abs(d(12).Values2(0))
        PanelSettings.Plot.Show3VarPlots = Math.Abs(d(56).Values2(0))
        PanelSettings.Plot.Show4VarPlots = Math.Abs(d(57).Values2(0))

        ' Alpha and power decimals are both taken from d(46). Changing one input changes both.
        PanelSettings.AlphaDecimals = CInt(d(46).Values2(0))
        PanelSettings.PowerDecimals = CInt(d(46).Values2(0))
        PanelSettings.StatDecimals = CInt(d(308).Values2(0))
        PanelSettings.MeanDecimals = CInt(d(166).Values2(0))
        PanelSettings.RatioDecimals = CInt(d(145).Values2(0))
        PanelSettings.PercentDecimals = CInt(d(331).Values2(0))
        PanelSettings.ExpectedNDecimals = CInt(d(342).Values2(0))
        PanelSettings.Param4Decimals = CInt(d(47).Values2(0))
        PanelSettings.Param3Decimals = CInt(d(343).Values2(0))
        PanelSettings.AlphaPowerDecimals = CInt(d(311).Values2(0))
        PanelSettings.RatioParamDecimals = CInt(d(339).Values2(0))
        PanelSettings.PercentParamDecimals = CInt(d(340).Values2(0))

        ' Matching a specific resource string selects a row limit of 5000. Any other entry is
        ' converted to an integer and made non-negative.
        If d(179).Values2(0) = StringTable.GetResourceString(246387) Then
            PanelSettings.MaxReportRows = 5000
        Else
            PanelSettings.MaxReportRows = Math.Abs(CInt(d(179).Values2(0)))
        End If
        ' When d(28) is zero, MaxReportRows becomes 0. That skips the per-row summary strings and
        ' leaves MultipleValuesPerHdrStr unallocated.
        If Math.Abs(d(28).Values2(0)) = 0 Then
            PanelSettings.MaxReportRows = 0
        End If

        ' The plot's probability decimals share d(47) with Param4Decimals.
        PanelSettings.Plot.DecimalPltProbs = CInt(d(47).Values2(0))

        TestTitle = Trim(CStr(d(22).Values2(0)))

        ' d(1) is shifted by one. A result of 1 selects solving for the probability (SolveFor 4);
        ' anything else is a sample-size search.
        PowerStrValue = CInt(d(1).Values2(0) + 1)

        Select Case PowerStrValue
            Case 1
                PanelSettings.SolveFor = 4
            Case Else
                ' In search mode, d(323) chooses which sample-size column is searched (SolveFor 5
                ' searches column 5, SolveFor 6 searches column 6). It also chooses how column 6
                ' is read: UseRType 0 as a count, 1 as a ratio, 2 as a percentage. SampleSizeType
                ' mirrors that choice for headers and decimals.
                IterationParm = CInt(d(323).Values2(0))
                Select Case IterationParm
                    ' Column 5 is searched here. Its list becomes a fixed resource entry, and
                    ' column 6 is read as a ratio from another fixed resource list rather than
                    ' from the panel.
                    Case 0
                        PanelSettings.SolveFor = 5
                        PanelSettings.UseRType = 1
                        ChartTitles.ARatio = 6
                        PanelSettings.Param5List = StringTable.GetResourceString(2681)
                        PanelSettings.Param6List = StringTable.GetResourceString(21503)
                        PanelSettings.SampleSizeType = 0
                    ' Column 6 is searched here while column 5 comes from d(320). The searched
                    ' column gets a fixed resource list, because its values are overwritten by the
                    ' search.
                    Case 1
                        PanelSettings.SolveFor = 6
                        PanelSettings.UseRType = 0
                        PanelSettings.Param5List = UCase(Trim(CStr(d(320).Values2(0))))
                        PanelSettings.Param6List = StringTable.GetResourceString(2681)
                        PanelSettings.SampleSizeType = 0
                    Case 2
                        PanelSettings.SolveFor = 5
                        PanelSettings.UseRType = 0
                        PanelSettings.Param5List = StringTable.GetResourceString(2681)
                        PanelSettings.Param6List = UCase(Trim(CStr(d(321).Values2(0))))
                        PanelSettings.SampleSizeType = 0
                    Case 3
                        PanelSettings.SolveFor = 5
                        PanelSettings.UseRType = 1
                        PanelSettings.Param5List = StringTable.GetResourceString(2681)
                        PanelSettings.Param6List = UCase(Trim(CStr(d(322).Values2(0))))
                        ' Ratio mode sets YesNoVal to Yes, so the report rows include the ratio
                        ' columns 12 and 13.
                        YesNoVal = Pass2023.Enums._YesNo.Yes
                        PanelSettings.SampleSizeType = 1
                    Case 4
                        PanelSettings.SolveFor = 5
                        PanelSettings.UseRType = 2
                        PanelSettings.Param5List = StringTable.GetResourceString(2681)
                        PanelSettings.Param6List = UCase(Trim(CStr(d(328).Values2(0))))
                        YesNoVal = Pass2023.Enums._YesNo.Yes
                        PanelSettings.SampleSizeType = 2
                End Select
        End Select

        ' Only the probability mode reaches this block. Here d(313) sets how column 6 is
        ' interpreted, and both sample-size lists come from panel fields instead of fixed
        ' resources.
        If PanelSettings.SolveFor < 5 Then
            IterationParm = CInt(d(313).Values2(0))
            Select Case IterationParm
                Case 0
                    PanelSettings.UseRType = 1
                    ChartTitles.ARatio = 6
                    PanelSettings.Param5List = UCase(Trim(CStr(d(6).Values2(0))))
                    PanelSettings.Param6List = StringTable.GetResourceString(21503)
                    PanelSettings.SampleSizeType = 0
                Case 1
                    PanelSettings.UseRType = 0
                    PanelSettings.Param5List = UCase(Trim(CStr(d(317).Values2(0))))
                    PanelSettings.Param6List = UCase(Trim(CStr(d(117).Values2(0))))
                    PanelSettings.SampleSizeType = 0
                Case 2
                    PanelSettings.UseRType = 1
                    PanelSettings.Param5List = UCase(Trim(CStr(d(317).Values2(0))))
                    PanelSettings.Param6List = UCase(Trim(CStr(d(118).Values2(0))))
                    YesNoVal = Pass2023.Enums._YesNo.Yes
                    PanelSettings.SampleSizeType = 1
                ' Any value of d(313) other than 0, 1 or 2 falls here and selects the percentage
                ' interpretation.
                Case Else
                    PanelSettings.UseRType = 2
                    PanelSettings.Param5List = UCase(Trim(CStr(d(329).Values2(0))))
                    PanelSettings.Param6List = UCase(Trim(CStr(d(330).Values2(0))))
                    YesNoVal = Pass2023.Enums._YesNo.Yes
                    PanelSettings.SampleSizeType = 2
            End Select
        End If
        ' Chart display flags are derived from d before the plot settings are filled in further
        ' down.
        Call PlotHelpers.SetChartDisplayFlags(2, PanelSettings.ChartSettings, PanelSettings.Plot, d)
        ' This starting row number is passed on to each ComputeDesignBounds call.
        CurTableRow = 2

        ' Rulers is sized 0 to 4. Rulers(1) is passed to WriteRulerSection, and the whole array is
        ' filled by LayoutRulers before the ruler paragraphs are written.
        ReDim Rulers(4)
        For NN = 0 To 4
            ' Names for parameters 0 to 4 come from the consecutive panel fields d(150) to d(154).
            NameArray(NN) = CStr(d(150 + NN).Values2(0))
        Next NN

        ' The labels for columns 5 and 6 depend on whether column 6 is a count, a ratio or a
        ' percentage.
        Select Case PanelSettings.SampleSizeType
            Case 0
                NameArray(5) = CStr(d(157).Values2(0))
                NameArray(6) = CStr(d(158).Values2(0))
            Case 1
                NameArray(5) = CStr(d(157).Values2(0))
                NameArray(6) = CStr(d(337).Values2(0))
            Case 2
                NameArray(5) = CStr(d(336).Values2(0))
                NameArray(6) = CStr(d(338).Values2(0))
        End Select

        NameArray(7) = CStr(d(159).Values2(0))

        ' The decimals passed to the plot follow the parameter's role. Column 5 is a count and
        ' gets 0. Column 6 gets 0, the ratio decimals or the percent decimals according to
        ' SampleSizeType.
        NO(1) = PanelSettings.AlphaPowerDecimals
        NO(2) = PanelSettings.AlphaPowerDecimals
        NO(3) = PanelSettings.Param3Decimals
        NO(4) = PanelSettings.Param4Decimals
        NO(5) = 0

        Select Case PanelSettings.SampleSizeType
            Case 0
                NO(6) = 0
            Case 1
                NO(6) = PanelSettings.RatioParamDecimals
            Case 2
                NO(6) = PanelSettings.PercentParamDecimals
        End Select

        ' Parameter 4 is the power slot. NameArray(4) is replaced by the name read from d(159)
        ' into slot 7, because X(4) will hold each row's computed value rather than the user's
        ' list entry.
        PanelSettings.Plot.PowerId = 4

        NameArray(PanelSettings.Plot.PowerId) = NameArray(PanelSettings.Plot.NumParameters + 1)

        ' Resets the report document and the layout options before the page title is set.
        ' Everything written into Hdr afterwards starts from this cleared state.
        Call ArgumentBridge.ResetDocument(Hdr)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        Call ArgumentBridge.ResetPageTitle(Hdr.PageTitle)

        Hdr.PageTitle.Title = TStr(1)

        ReDim TestSubTitleStr(1)
        ' Each ParseSequence call fills the given array from index 1 and returns how many values
        ' it found. A parse problem leaves a message in TestSubTitle. The string comparison > ""
        ' is true for any nonempty text, so the first bad list stops the run.
        NP1(1) = FormLauncher.ParseSequence(PanelSettings.ParamList1, 1.0#, 0.0#, Param1Vals, 1, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
        If TestSubTitle > "" Then GoTo EndPanelProc5
        NP1(2) = FormLauncher.ParseSequence(PanelSettings.ParamList2, 1.0#, 0.0#, Param2Vals, 2, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
        If TestSubTitle > "" Then GoTo EndPanelProc5
        NP1(3) = FormLauncher.ParseSequence(PanelSettings.ParamList3, 1.0#, 0.0#, Param3Vals, 3, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
        If TestSubTitle > "" Then GoTo EndPanelProc5
        ' Parameter 4 goes through ParseRangeValues instead of ParseSequence, with the same
        ' TestSubTitle error convention.
        NP1(4) = FormLauncher.ParseRangeValues(PanelSettings.ParamList4, 1.0#, 0.0#, Param4Vals, 4, PanelSettings.SolveFor, TestSubTitle, "")
        If TestSubTitle > "" Then GoTo EndPanelProc5
        ' When column 5 is the searched column and its list is empty, a default resource list is
        ' substituted so parsing still yields at least one entry.
        If PanelSettings.SolveFor = 5 Then
            If PanelSettings.Param5List = "" Then PanelSettings.Param5List = StringTable.GetResourceString(2696)
        End If
        ' The count list is parsed with 1.0E+200 and 1.0 as its numeric arguments, whereas
        ' parameters 1 to 3 use 1.0 and 0.0.
        NP1(5) = FormLauncher.ParseSequence(PanelSettings.Param5List, 1.0E+200, 1.0#, Param5Vals, 5, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
        If TestSubTitle > "" Then GoTo EndPanelProc5
        ' A zero first entry becomes 50, so column 5 does not start a row at zero. In the search
        ' for column 5 this starting value is overwritten anyway.
        If Param5Vals(1) = 0 Then
            Param5Vals(1) = 50
        End If
        ' Column 6 is parsed according to UseRType, and its default for a zero first entry changes
        ' with it: 50 for a count, 1 for a ratio or a percentage.
        Select Case PanelSettings.UseRType
            Case 0
                If PanelSettings.SolveFor = 6 Then
                    If PanelSettings.Param6List = "" Then PanelSettings.Param6List = StringTable.GetResourceString(2696)
                End If
                NP1(6) = FormLauncher.ParseSequence(PanelSettings.Param6List, 1.0E+200, 1.0#, Param6Vals, 6, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
                If TestSubTitle > "" Then GoTo EndPanelProc5
                If Param6Vals(1) = 0 Then
                    Param6Vals(1) = 50
                End If
            Case 1
                NP1(6) = FormLauncher.ParseSequence(PanelSettings.Param6List, 1.0E+200, 1.0E-200, Param6Vals, 6, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
                If TestSubTitle > "" Then GoTo EndPanelProc5
                If Param6Vals(1) = 0 Then
                    Param6Vals(1) = 1
                End If
            Case Else
                ' The percentage list is given 99.9999999999999 and 1.0E-200. The percent
                ' arithmetic in the result rows divides by X(6) and by 100, and subtracts X(6)
                ' from 100.
                NP1(6) = FormLauncher.ParseSequence(PanelSettings.Param6List, 99.9999999999999, 1.0E-200, Param6Vals, 6, PanelSettings.SolveFor, TestSubTitle, "", True, 0)
                If TestSubTitle > "" Then GoTo EndPanelProc5
                If Param6Vals(1) = 0 Then
                    Param6Vals(1) = 1
                End If
        End Select

        ' Converting the first factor to Double keeps the product from overflowing Integer. For
        ' example, six lists of 50 values give 15,625,000,000 rows, which only the Double form can
        ' hold before the 5000-row check rejects it.
        TableRow = CDbl(NP1(1)) * NP1(2) * NP1(3) * NP1(4) * NP1(5) * NP1(6)
        ' More than 5000 combinations stops the run with a message. For example, 10 x 10 x 5 x 2 x
        ' 3 x 2 = 6000 is refused, while 10 x 10 x 5 x 2 x 1 x 5 = 5000 is accepted.
        If TableRow > 5000 Then
            TestSubTitle = Globals.InfoMessages(600)
            GoTo EndPanelProc5
        End If

        ' X gets parameter rows 0 to 7 and one column per table row. Row 7 is NumUserTable, which
        ' keeps the original parameter-4 value.
        ReDim X(PanelSettings.Plot.NumParameters + 1, CInt(TableRow))
        NumUserTable = 7

        ReDim NumRowsOrCols(PanelSettings.Plot.NumParameters, CInt(TableRow))
        ' Each table row gets 16 result cells. Only columns 1 to 15 are copied in from ResultRow.
        ReDim CustomResults(CInt(TableRow), 15)

        ' The top indices for the plot are chosen from the list sizes, the solved parameter and
        ' the axis and legend selections gathered above.
        Call PlotHelpers.AssignTopIndices(PanelSettings.Plot.NumParameters, NP1, PanelSettings.SolveFor, PanelSettings.XAxisIndex, PanelSettings.LegendIndex, 0)

        ' The summary limit cannot exceed the number of rows, so for example a limit of 5000 with
        ' 12 rows allocates only 12 summary strings.
        If PanelSettings.MaxReportRows <> 0 Then
            If PanelSettings.MaxReportRows > TableRow Then PanelSettings.MaxReportRows = CInt(TableRow)
            ReDim MultipleValuesPerHdrStr(PanelSettings.MaxReportRows)
        End If

        WeChanged = 0
        NewSection = 0
        ' The six nested loops enumerate every combination, with parameter 6 varying fastest. For
        ' example, with NP1 = (2,1,1,1,1,3), rows 1 to 3 use the first value of list 1 with list-6
        ' entries 1, 2 and 3, and rows 4 to 6 repeat this with the second value of list 1.
        For NewTableRowVarId = 1 To NP1(1)
            For i1 = 1 To NP1(2)
                For J1 = 1 To NP1(3)
                    For k1 = 1 To NP1(4)
                        For l1 = 1 To NP1(5)
                            For i1x = 1 To NP1(6)

                                ' WeChanged is the 1-based table row number. It ends equal to
                                ' TableRow, and every array filled in this loop is indexed by it.
                                WeChanged = WeChanged + 1
                                Call RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(WeChanged))
                                ' Stores the list positions so the plot code can recover which
                                ' value of each parameter built this row.
                                NumRowsOrCols(1, WeChanged) = NewTableRowVarId
                                NumRowsOrCols(2, WeChanged) = i1
                                NumRowsOrCols(3, WeChanged) = J1
                                NumRowsOrCols(4, WeChanged) = k1
                                NumRowsOrCols(5, WeChanged) = l1
                                NumRowsOrCols(6, WeChanged) = i1x

                                ' Copies the chosen values into X before the calculation, because
                                ' ComputeStageBounds receives X and WeChanged rather than the
                                ' individual values.
                                X(1, WeChanged) = Param1Vals(NewTableRowVarId)
                                X(2, WeChanged) = Param2Vals(i1)
                                X(3, WeChanged) = Param3Vals(J1)
                                X(4, WeChanged) = Param4Vals(k1)
                                X(5, WeChanged) = Param5Vals(l1)
                                X(6, WeChanged) = Param6Vals(i1x)
                                ' Column 7 keeps the user's parameter-4 value, because X(4) is
                                ' overwritten with this row's result at the end of the loop body.
                                X(NumUserTable, WeChanged) = Param4Vals(k1)

                                ' SolveFor decides whether this row is evaluated once (4) or
                                ' searched over column 5 or column 6.
                                Select Case PanelSettings.SolveFor
                                    Case 4
                                        ' ComputeStageBounds prepares the bounds and values that
                                        ' ComputeDesignBounds consumes in the next call. The order
                                        ' of the two calls is required in every branch below.
                                        Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                        ' The first argument is 0 for the plain probability
                                        ' evaluation and 1 inside the searches. Prob, Looks,
                                        ' RejectCount, SplitProbs, ExpectedN and LookNumber are
                                        ' read after this call.
                                        Call ComputeDesignBounds(0, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                            FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                            Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                            TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                            SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                            PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                        If TestSubTitle > "" Then GoTo EndPanelProc5
                                        ' X(4) holds 1 - Prob, and the report later shows 1 -
                                        ' X(4). For example, Prob = 0.83 stores 0.17 and displays
                                        ' 0.83.
                                        P5 = 1 - Prob
                                        PowerResult = P5
                                        X(4, WeChanged) = P5

                                    Case 5
                                        ' Every search restarts at 64 with a fresh iteration count
                                        ' and no final-step or search-state flags. Without this
                                        ' reset, values carried over from the previous row would
                                        ' steer the search.
                                        Q4 = 0
                                        N1nF = 64
                                        FinalStep = 0
                                        SearchState = 0
                                        ' Doubling phase: the candidate is written into X(5)
                                        ' before each evaluation. The phase keeps doubling while
                                        ' Prob stays below Power, for example 64, 128, 256.
                                        Do
                                            Q4 = Q4 + 1
                                            X(5, WeChanged) = N1nF
                                            Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                            Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                            If TestSubTitle > "" Then GoTo EndPanelProc5

                                            If Prob < Power Then
                                                ' The cap is checked on the value just evaluated,
                                                ' before it is doubled. With MaxSearchN = 1000, the
                                                ' evaluations at 512 and then 1024 run, and if 1024
                                                ' still falls short the search stops there without
                                                ' narrowing. X(5) then shows 1024 with its
                                                ' insufficient Prob.
                                                If N1nF > MaxSearchN Then SearchState = 2
                                                N1nF = N1nF + N1nF
                                            Else
                                                ' Once Prob reaches Power, the step back is half the
                                                ' candidate if this happened on the first evaluation
                                                ' and a quarter otherwise. For example, success
                                                ' first at 256 on the third try steps back by 64 to
                                                ' 192. Success at 64 on the first try steps back by
                                                ' 32 to 32.
                                                If Q4 = 1 Then
                                                    N456 = CInt(N1nF / 2)
                                                Else
                                                    N456 = CInt(N1nF / 4)
                                                End If

                                                N1nF = N1nF - N456
                                                SearchState = 1
                                            End If
                                        Loop While SearchState <= 0

                                        ' Narrowing phase. It runs only when the doubling phase
                                        ' ended by reaching the target, not when it stopped at the
                                        ' cap.
                                        If SearchState = 1 Then
                                            Do
                                                Q4 = Q4 + 1
                                                ' A step size of 1 at the top of a pass marks the
                                                ' last narrowing evaluation. The halving that
                                                ' follows gives CInt(0.5) = 0 under banker's
                                                ' rounding, so the candidate does not move
                                                ' afterwards.
                                                If N456 = 1 Then FinalStep = 1
                                                X(5, WeChanged) = N1nF
                                                Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                                Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                    FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                    Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                    TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                    SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                    PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                                If TestSubTitle > "" Then GoTo EndPanelProc5
                                                ' CInt uses banker's rounding. From 64 the steps run
                                                ' 32, 16, 8, 4, 2, 1; from an odd step such as 5
                                                ' they run 2, 1, and from 3 they run 2, 1.
                                                N456 = CInt(N456 / 2)
                                                ' Above the target, the candidate moves down by the
                                                ' halved step; otherwise it moves up. A Prob exactly
                                                ' equal to Power counts as not enough here, so the
                                                ' candidate moves up.
                                                If Prob > Power Then
                                                    MidPoint = N1nF
                                                    N1nF = N1nF - N456
                                                Else
                                                    StdDev = N1nF
                                                    N1nF = N1nF + N456
                                                End If
                                            Loop While FinalStep <= 0
                                        End If

                                        ' After narrowing, if the last candidate still falls
                                        ' short, the search adds 1 at a time and stops at the
                                        ' first candidate whose Prob is strictly greater than
                                        ' Power.
                                        If FinalStep = 1 Then
                                            If Prob < Power Then
                                                Do
                                                    Q4 = Q4 + 1
                                                    N1nF = N1nF + 1
                                                    X(5, WeChanged) = N1nF
                                                    Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                                    Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                        FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                        Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                        TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                        SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                        PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                                    If TestSubTitle > "" Then GoTo EndPanelProc5
                                                Loop Until Prob > Power
                                            End If
                                        End If

                                        ' The stored result is 1 - Prob of the last evaluated
                                        ' candidate, and that candidate's size remains in X(5).
                                        P5 = 1 - Prob

                                    Case 6
                                        ' This branch repeats the same doubling, narrowing and
                                        ' step-up search, but on column 6 through N2nF_R. N1nF is
                                        ' not reset in this branch.
                                        Q4 = 0
                                        N2nF_R = 64
                                        FinalStep = 0
                                        SearchState = 0
                                        Do
                                            Q4 = Q4 + 1
                                            X(6, WeChanged) = N2nF_R
                                            Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                            Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                            If TestSubTitle > "" Then GoTo EndPanelProc5

                                            If Prob < Power Then
                                                If N2nF_R > MaxSearchN Then SearchState = 2
                                                N2nF_R = N2nF_R + N2nF_R
                                            Else
                                                If Q4 = 1 Then
                                                    N456 = CInt(N2nF_R / 2)
                                                Else
                                                    N456 = CInt(N2nF_R / 4)
                                                End If
                                                N2nF_R = N2nF_R - N456
                                                SearchState = 1
                                            End If
                                        Loop While SearchState <= 0

                                        If SearchState = 1 Then
                                            Do
                                                Q4 = Q4 + 1
                                                If N456 = 1 Then FinalStep = 1
                                                X(6, WeChanged) = N2nF_R
                                                Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                                Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                    FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                    Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                    TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                    SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                    PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                                If TestSubTitle > "" Then GoTo EndPanelProc5
                                                N456 = CInt(N456 / 2)
                                                If Prob > Power Then
                                                    MidPoint = N2nF_R
                                                    N2nF_R = N2nF_R - N456
                                                Else
                                                    StdDev = N2nF_R
                                                    N2nF_R = N2nF_R + N456
                                                End If
                                            Loop While FinalStep <= 0
                                        End If

                                        If FinalStep = 1 Then
                                            If Prob < Power Then
                                                Do
                                                    Q4 = Q4 + 1
                                                    N2nF_R = N2nF_R + 1
                                                    X(6, WeChanged) = N2nF_R
                                                    Call ComputeStageBounds(BoundFlag, BoundCount, WeChanged, SpentAlpha, SpentBeta, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, InfoVal, N1nF, N2nF_R, X, Power, PanelSettings)
                                                    Call ComputeDesignBounds(1, Power, FinalStep, WeChanged, AlphaVal, BetaVal, UpperBound, LowerBound, DriftVal, N1nF, N2nF_R,
                                                        FinalPowerA, FinalPowerB, PowerA, PowerB, Prob, ExpectedN, MinBndZ, CurTableRow, Mean1,
                                                        Looks, NSt, FirstPanel, Ja, PanNoOBF, LookNumber, RandomSeed, UseRandomSeed, Ind, StageCounts,
                                                        TestSubTitle, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, d, ResultRow, NumSections, TableRow,
                                                        SectionListed, RejectCount, SplitProbs, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat,
                                                        PowerFormat, InfoFormat, TimeFormat, TestAlpha, TestBeta, TStr, GSSubject, GSType, MeanType, BoundRulers, e, Hdr)
                                                    If TestSubTitle > "" Then GoTo EndPanelProc5
                                                Loop Until Prob > Power
                                            End If
                                        End If

                                        ' As in the column-5 search, the result is 1 - Prob of the
                                        ' last candidate, and that candidate remains in X(6).
                                        P5 = 1 - Prob
                                End Select
                                ' These are read after the calculation because ExpectedN is only
                                ' known once ComputeDesignBounds has run.
                                Param3Value = X(3, WeChanged)
                                ExpectedValue = ExpectedN
                                ' For SolveFor 4 this repeats the earlier store. For the searches
                                ' it is the only place the row's result reaches X(4).
                                X(4, WeChanged) = P5

                                ' A fresh 16-slot array is used per row, so cells that a branch
                                ' leaves unset stay Nothing instead of showing the previous row's
                                ' values.
                                ResultRow = New Object(15) {}
                                If X(4, WeChanged) >= 0 Then
                                    ' Column 1 is 1 - X(4), which is the Prob of the row. The
                                    ' guard skips it when X(4) is negative.
                                    ResultRow(1) = NumberFormatter.FormatValue(1 - X(4, WeChanged), PanelSettings.PowerDecimals)
                                End If

                                If PanelSettings.SolveFor > 4 Then
                                    ' In search mode, column 14 shows 1 minus the user's
                                    ' parameter-4 entry kept in X(7).
                                    ResultRow(14) = NumberFormatter.FormatValue(1 - X(NumUserTable, WeChanged), PanelSettings.ExpectedNDecimals)
                                End If

                                Select Case PanelSettings.UseRType
                                    Case 0
                                        ' When column 6 is a count, columns 2 and 3 show the two
                                        ' counts with no decimals, and column 11 holds their
                                        ' unformatted sum.
                                        ResultRow(2) = NumberFormatter.FormatValue(X(5, WeChanged), 0)

                                        If X(5, WeChanged) > 0 And X(6, WeChanged) > 0 Then
                                            N2nF = X(6, WeChanged) / X(5, WeChanged)
                                        Else
                                            N2nF = -1.7E+308
                                        End If

                                        ResultRow(3) = NumberFormatter.FormatValue(X(6, WeChanged), 0)
                                        ResultRow(11) = X(5, WeChanged) + X(6, WeChanged)

                                    Case 1
                                        ' Ratio mode: the second count is |X(5) * X(6)|. For
                                        ' example, 40 with ratio 1.5 gives 60 and a total of 100.
                                        ' Column 13 divides that back by X(5), so for a positive
                                        ' X(5) it shows the ratio again.
                                        ResultRow(2) = NumberFormatter.FormatValue(X(5, WeChanged), 0)
                                        If X(6, WeChanged) <> -1.7E+308 Then
                                            N2nF = X(6, WeChanged)
                                            ResultRow(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(X(5, WeChanged) * X(6, WeChanged))), 0)
                                        End If
                                        ResultRow(11) = X(5, WeChanged) + Math.Abs(MathHelper.AbsValue(X(5, WeChanged) * X(6, WeChanged)))
                                        ResultRow(12) = NumberFormatter.FormatValue(X(6, WeChanged), PanelSettings.RatioDecimals)
                                        ResultRow(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(X(5, WeChanged) * X(6, WeChanged))) / X(5, WeChanged), PanelSettings.RatioDecimals)

                                    Case 2
                                        ' Percent mode while searching column 5: X(5) is the first
                                        ' count and X(6) its share of the total. The second count
                                        ' is X(5) * (100 - X(6)) / X(6). For example, 30 at 40
                                        ' percent gives 45, a total of 75, and 100 * 30 / 75 = 40
                                        ' in column 13.
                                        If PanelSettings.SolveFor = 5 Then
                                            N2nF = X(6, WeChanged)
                                            AN1nF = X(5, WeChanged)
                                            AN2nF_R = Math.Abs(MathHelper.AbsValue(X(5, WeChanged) * (100 - X(6, WeChanged)) / X(6, WeChanged)))
                                            TotalN = AN1nF + AN2nF_R

                                            ResultRow(2) = NumberFormatter.FormatValue(AN1nF, 0)
                                            ResultRow(3) = NumberFormatter.FormatValue(AN2nF_R, 0)
                                            ResultRow(11) = NumberFormatter.FormatValue(TotalN, 0)

                                            ResultRow(12) = NumberFormatter.FormatValue(X(6, WeChanged), PanelSettings.PercentDecimals)
                                            ResultRow(13) = NumberFormatter.FormatValue(100 * AN1nF / TotalN, PanelSettings.PercentDecimals)
                                        Else
                                            ' Percent mode otherwise: X(5) is the total and X(6)
                                            ' the first group's share. For example, 200 at 25
                                            ' percent gives 50 and 150. Columns 2, 3 and 11
                                            ' receive unformatted numbers here, unlike the other
                                            ' branches.
                                            N2nF = X(6, WeChanged)
                                            ResultRow(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(X(5, WeChanged)) * X(6, WeChanged) / 100))
                                            ResultRow(3) = Math.Abs(MathHelper.AbsValue(X(5, WeChanged)) - ResultRow(2))
                                            ResultRow(11) = Math.Abs(MathHelper.AbsValue(X(5, WeChanged)))
                                            ResultRow(12) = NumberFormatter.FormatValue(X(6, WeChanged), PanelSettings.PercentDecimals)
                                            ResultRow(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(X(5, WeChanged)) * X(6, WeChanged) / 100)) / Math.Abs(MathHelper.AbsValue(X(5, WeChanged))), PanelSettings.PercentDecimals)
                                        End If
                                End Select

                                ' Expected N and the parameter-3 value use the statistic decimals.
                                ' Columns 6 and 7 show parameters 1 and 2 with the mean decimals.
                                ResultRow(5) = NumberFormatter.FormatValue(ExpectedValue, PanelSettings.StatDecimals)
                                ResultRow(15) = NumberFormatter.FormatValue(Param3Value, PanelSettings.StatDecimals)
                                ResultRow(10) = NumberFormatter.FormatValue(X(4, WeChanged), PanelSettings.PowerDecimals)
                                ResultRow(6) = NumberFormatter.FormatValue(X(1, WeChanged), PanelSettings.MeanDecimals)
                                ResultRow(7) = NumberFormatter.FormatValue(X(2, WeChanged), PanelSettings.MeanDecimals)
                                ' The row's cells are copied into CustomResults because the report
                                ' table is written only after all rows exist.
                                For ColNum = 1 To 15
                                    CustomResults(WeChanged, ColNum) = ResultRow(ColNum)
                                Next ColNum

                                ' Summaries are built only for the first MaxReportRows rows. With
                                ' a limit of 0, no row qualifies because WeChanged starts at 1.
                                If WeChanged <= PanelSettings.MaxReportRows Then
                                    MultipleValuesPerHdrStr(WeChanged) = StringTable.GetResourceString(1977683)
                                    MultipleValuesPerHdrStr(WeChanged) = MultipleValuesPerHdrStr(WeChanged) & StringTable.GetResourceString(1977953)
                                    MultipleValuesPerHdrStr(WeChanged) = MultipleValuesPerHdrStr(WeChanged) & StringTable.GetResourceString(1934901)
                                    ' Each AppendText call adds a label, a value and a closing
                                    ' resource string to the row's summary. The order of these
                                    ' calls is the order of the items in the text.
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250582), ResultRow(2), StringTable.GetResourceString(249219))

                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250591), ResultRow(3), StringTable.GetResourceString(249219))

                                    ' When column 6 equals -1.7E+308 the power item is left empty.
                                    ' Otherwise it is shown as a percentage with two fewer
                                    ' decimals, for example Prob 0.8123 with PowerDecimals 4 gives
                                    ' 81.23.
                                    If X(6, WeChanged) <> -1.7E+308 Then
                                        TestStr = NumberFormatter.FormatValue((1 - X(4, WeChanged)) * 100, PanelSettings.PowerDecimals - 2)
                                    Else
                                        TestStr = ""
                                    End If

                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250618), TestStr, StringTable.GetResourceString(249219))
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250625), ResultRow(15), StringTable.GetResourceString(249219))
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250600), ResultRow(6), StringTable.GetResourceString(249219))
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(250609), ResultRow(7), StringTable.GetResourceString(249219))

                                    ' The difference of parameters 1 and 2 is shown only when
                                    ' neither equals -1.7E+308. For example, 10 and 7.5 give 2.5.
                                    If Not (X(1, WeChanged) = -1.7E+308) And Not (X(2, WeChanged) = -1.7E+308) Then
                                        TestStr = NumberFormatter.FormatValue(X(1, WeChanged) - X(2, WeChanged), PanelSettings.MeanDecimals)
                                    Else
                                        TestStr = ""
                                    End If
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(265128), TestStr, StringTable.GetResourceString(249219))

                                    ' Looks is passed to ComputeDesignBounds, and this summary
                                    ' reads its first entry. The hypothesis text is chosen by
                                    ' whether AlternativeHypo is zero.
                                    If Looks(0).AlternativeHypo = 0 Then
                                        TestStr = StringTable.GetResourceString(250650)
                                    Else
                                        TestStr = StringTable.GetResourceString(250657)
                                    End If
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.BuildIndexedLabel(0, MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(265336), TestStr)
                                    TestStr = Looks(0).NumStages.ToString

                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(260119), TestStr, StringTable.GetResourceString(249219))

                                    ' RejectCount returned by ComputeDesignBounds selects one of
                                    ' two fixed texts for the last summary item.
                                    If RejectCount = 0 Then
                                        TestStr = StringTable.GetResourceString(1935141)
                                    Else
                                        TestStr = StringTable.GetResourceString(1935210)
                                    End If
                                    MultipleValuesPerHdrStr(WeChanged) = NumberFormatter.AppendText(MultipleValuesPerHdrStr(WeChanged), StringTable.GetResourceString(1935263), TestStr, StringTable.GetResourceString(249219))
                                End If
                            Next i1x
                        Next l1
                    Next k1
                Next J1
            Next i1
        Next NewTableRowVarId

        ' When the global flag is enabled, the report, charts and notes are all skipped. Only row
        ' 1 is exported, as 1 - X(4,1), which is its Prob.
        If Globals.Flags.IsEnabled Then
            Call Globals.Flags.ExportPlot(b, 1 - X(4, 1))
        Else

            If PanelSettings.ShowReport = 1 Then
                ' The header is written once: NewSection is 0 before the first row and set to 1 at
                ' the end of the header block, so later rows only add table lines.
                Hdr.FirstSectionTitle = 1
                NewSection = 0
                For PlotSampleSizeVsPower = 1 To CInt(TableRow)
                    If NewSection = 0 Then
                        Hdr.PageTitle.Line1a = TestTitle
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Hdr)
                        Call ArgumentBridge.WritePanelValue(d, Hdr, True, "")
                        ' The subheadings describe the design taken from the Looks(0) entry
                        ' produced for the last computed row, starting with its number of stages.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString, 0, Hdr, 3)

                        ' For each GSDesign value, only the boundary groups used by that design
                        ' are checked. A group gets a subheading only when its NumSkipped is
                        ' positive, and the value shown comes from the matching panel field
                        ' d(1058) to d(1061).
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Hdr, 3)
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Hdr, 3)
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, d(1058).Values2(0), 0, Hdr, 3)
                                If Looks(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, d(1059).Values2(0), 0, Hdr, 3)
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Hdr, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Hdr, 3)
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, d(1058).Values2(0), 0, Hdr, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Hdr, 3)
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, d(1058).Values2(0), 0, Hdr, 3)
                                If Looks(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, d(1059).Values2(0), 0, Hdr, 3)
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, d(1060).Values2(0), 0, Hdr, 3)
                                If Looks(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, d(1061).Values2(0), 0, Hdr, 3)
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Hdr, 3)
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, d(1060).Values2(0), 0, Hdr, 3)
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, d(1060).Values2(0), 0, Hdr, 3)
                                If Looks(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, d(1061).Values2(0), 0, Hdr, 3)
                        End Select

                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Hdr, 3)

                        ' With no rejection count, the subheadings name the boundaries used by the
                        ' design. Otherwise a single fixed pair of texts is written instead.
                        If RejectCount = 0 Then

                            Select Case Looks(0).GSDesign
                                Case 1
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                Case 2
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                Case 3
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Hdr, 3)
                                Case 4
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                Case 5
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                Case 6
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Hdr, 3)
                                Case 7
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                Case 8
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                Case 9
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Hdr, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Hdr, 3)
                            End Select
                        Else
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, Hdr, 3)
                        End If

                        ' LookNumber and the seed description come from the last
                        ' ComputeDesignBounds call and from ValidateSeed respectively.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(LookNumber, 0), 0, Hdr, 3)

                        Call ArgumentBridge.AddFirstSubheading(RandomSource.DescribeSeed(RandomSeed, UseRandomSeed, StringTable.GetResourceString(102516)), 2, Hdr, 3)

                        ' Each branch writes two header lines. Their entries line up with the
                        ' cells written for each row below: search mode adds a leading column, and
                        ' the ratio and percent types add columns 12 and 13.
                        Select Case PanelSettings.SampleSizeType
                            Case 0
                                If PanelSettings.SolveFor > 4 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                End If
                            Case 1
                                If PanelSettings.SolveFor > 4 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                End If
                            Case 2
                                If PanelSettings.SolveFor > 4 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Hdr)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Hdr)
                                End If
                        End Select
                        ' The solved quantity is highlighted. Probability mode marks one column.
                        ' Search mode marks another column plus the searched sample-size column:
                        ' one header when IterationParm is 1, the other when it is 2, and both for
                        ' any other value.
                        Select Case PanelSettings.SolveFor
                            Case 4
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Hdr)
                            Case Else
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Hdr)
                                Select Case IterationParm
                                    Case 1
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), Hdr)
                                    Case 2
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), Hdr)
                                    Case Else
                                        Call ArgumentBridge.AddHighlightedColumns({
                                            StringTable.GetResourceString(247324),
                                            StringTable.GetResourceString(247329)}, Hdr)
                                End Select
                        End Select
                        NewSection = 1
                    End If

                    ' Yes rows carry 10 or 11 cells including columns 12 and 13. No rows carry 8
                    ' or 9 without them. Search mode adds column 14 at the front in both layouts.
                    If YesNoVal = Pass2023.Enums._YesNo.Yes Then

                        If PanelSettings.SolveFor > 4 Then

                            Call ArgumentBridge.InvokeLateBound(
                                CustomResults(PlotSampleSizeVsPower, 14), 2,
                                CustomResults(PlotSampleSizeVsPower, 1), 2,
                                CustomResults(PlotSampleSizeVsPower, 2), 2,
                                CustomResults(PlotSampleSizeVsPower, 3), 2,
                                CustomResults(PlotSampleSizeVsPower, 11), 2,
                                CustomResults(PlotSampleSizeVsPower, 12), 2,
                                CustomResults(PlotSampleSizeVsPower, 13), 2,
                                CustomResults(PlotSampleSizeVsPower, 6), 2,
                                CustomResults(PlotSampleSizeVsPower, 7), 2,
                                CustomResults(PlotSampleSizeVsPower, 15), 2,
                                CustomResults(PlotSampleSizeVsPower, 5), 2,
                            Hdr, "", 0)
                        Else
                            Call ArgumentBridge.InvokeLateBound(
                                CustomResults(PlotSampleSizeVsPower, 1), 2,
                                CustomResults(PlotSampleSizeVsPower, 2), 2,
                                CustomResults(PlotSampleSizeVsPower, 3), 2,
                                CustomResults(PlotSampleSizeVsPower, 11), 2,
                                CustomResults(PlotSampleSizeVsPower, 12), 2,
                                CustomResults(PlotSampleSizeVsPower, 13), 2,
                                CustomResults(PlotSampleSizeVsPower, 6), 2,
                                CustomResults(PlotSampleSizeVsPower, 7), 2,
                                CustomResults(PlotSampleSizeVsPower, 15), 2,
                                CustomResults(PlotSampleSizeVsPower, 5), 2,
                            Hdr, "", 0)

                        End If
                    Else

                        If PanelSettings.SolveFor > 4 Then

                            Call ArgumentBridge.AppendNumberedValues(
                                CustomResults(PlotSampleSizeVsPower, 14), 2,
                                CustomResults(PlotSampleSizeVsPower, 1), 2,
                                CustomResults(PlotSampleSizeVsPower, 2), 2,
                                CustomResults(PlotSampleSizeVsPower, 3), 2,
                                CustomResults(PlotSampleSizeVsPower, 11), 2,
                                CustomResults(PlotSampleSizeVsPower, 6), 2,
                                CustomResults(PlotSampleSizeVsPower, 7), 2,
                                CustomResults(PlotSampleSizeVsPower, 15), 2,
                                CustomResults(PlotSampleSizeVsPower, 5), 2,
                            Hdr, "", 0)
                        Else

                            Call ArgumentBridge.AppendNumberedValues(
                                CustomResults(PlotSampleSizeVsPower, 1), 2,
                                CustomResults(PlotSampleSizeVsPower, 2), 2,
                                CustomResults(PlotSampleSizeVsPower, 3), 2,
                                CustomResults(PlotSampleSizeVsPower, 11), 2,
                                CustomResults(PlotSampleSizeVsPower, 6), 2,
                                CustomResults(PlotSampleSizeVsPower, 7), 2,
                                CustomResults(PlotSampleSizeVsPower, 15), 2,
                                CustomResults(PlotSampleSizeVsPower, 5), 2,
                            Hdr, "", 0)

                        End If
                    End If

                Next PlotSampleSizeVsPower

                ' The definition lines are assembled from fixed texts. Their selection depends on
                ' UseRType, SolveFor and IterationParm.
                If PanelSettings.ShowDefinitions <> 0 Then

                    ReDim TestProbStr(14)
                    TestProbStr(0) = StringTable.GetResourceString(154765)

                    ' SplitProbs comes from ComputeDesignBounds and picks the wording of entries 1
                    ' and 10. Any value other than 0 or 1 leaves both entries Nothing.
                    If SplitProbs = 0 Then
                        TestProbStr(1) = StringTable.GetResourceString(1936296)
                    ElseIf SplitProbs = 1 Then
                        TestProbStr(1) = StringTable.GetResourceString(1936696)
                    End If

                    TestProbStr(2) = StringTable.GetResourceString(1963744)
                    TestProbStr(3) = StringTable.GetResourceString(1978062)
                    TestProbStr(4) = StringTable.GetResourceString(1978216)
                    TestProbStr(6) = StringTable.GetResourceString(1937782)

                    TestProbStr(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    TestProbStr(8) = StringTable.GetResourceString(1964428)
                    TestProbStr(9) = StringTable.GetResourceString(1938016)

                    If SplitProbs = 0 Then
                        TestProbStr(10) = StringTable.GetResourceString(1938166)
                    ElseIf SplitProbs = 1 Then
                        TestProbStr(10) = StringTable.GetResourceString(1938576)
                    End If

                    TestProbStr(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    TestProbStr(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    TestProbStr(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    TestProbStr(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)

                    ' Search mode inserts entry 9 after the first line. Ratio mode with
                    ' IterationParm not 0 adds entries 11 and 12, and percent mode adds 13 and 14.
                    ' Ratio mode with IterationParm 0 uses the same lines as count mode.
                    Select Case PanelSettings.UseRType
                        Case 0
                            If PanelSettings.SolveFor > 4 Then
                                NumLines = 8
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(9)
                                NL(2) = TestProbStr(1)
                                NL(3) = TestProbStr(2)
                                NL(4) = TestProbStr(8)
                                NL(5) = TestProbStr(3)
                                NL(6) = TestProbStr(4)
                                NL(7) = TestProbStr(6)
                                NL(8) = TestProbStr(10)
                            Else
                                NumLines = 7
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(1)
                                NL(2) = TestProbStr(2)
                                NL(3) = TestProbStr(8)
                                NL(4) = TestProbStr(3)
                                NL(5) = TestProbStr(4)
                                NL(6) = TestProbStr(6)
                                NL(7) = TestProbStr(10)
                            End If
                        Case 1
                            If IterationParm = 0 Then
                                If PanelSettings.SolveFor > 4 Then
                                    NumLines = 8
                                    ReDim NL(NumLines)
                                    NL(0) = TestProbStr(0)
                                    NL(1) = TestProbStr(9)
                                    NL(2) = TestProbStr(1)
                                    NL(3) = TestProbStr(2)
                                    NL(4) = TestProbStr(8)
                                    NL(5) = TestProbStr(3)
                                    NL(6) = TestProbStr(4)
                                    NL(7) = TestProbStr(6)
                                    NL(8) = TestProbStr(10)
                                Else
                                    NumLines = 7
                                    ReDim NL(NumLines)
                                    NL(0) = TestProbStr(0)
                                    NL(1) = TestProbStr(1)
                                    NL(2) = TestProbStr(2)
                                    NL(3) = TestProbStr(8)
                                    NL(4) = TestProbStr(3)
                                    NL(5) = TestProbStr(4)
                                    NL(6) = TestProbStr(6)
                                    NL(7) = TestProbStr(10)
                                End If
                            ElseIf PanelSettings.SolveFor > 4 Then
                                NumLines = 10
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(9)
                                NL(2) = TestProbStr(1)
                                NL(3) = TestProbStr(2)
                                NL(4) = TestProbStr(8)
                                NL(5) = TestProbStr(11)
                                NL(6) = TestProbStr(12)
                                NL(7) = TestProbStr(3)
                                NL(8) = TestProbStr(4)
                                NL(9) = TestProbStr(6)
                                NL(10) = TestProbStr(10)
                            Else
                                NumLines = 9
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(1)
                                NL(2) = TestProbStr(2)
                                NL(3) = TestProbStr(8)
                                NL(4) = TestProbStr(11)
                                NL(5) = TestProbStr(12)
                                NL(6) = TestProbStr(3)
                                NL(7) = TestProbStr(4)
                                NL(8) = TestProbStr(6)
                                NL(9) = TestProbStr(10)
                            End If
                        Case Else
                            If PanelSettings.SolveFor > 4 Then
                                NumLines = 10
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(9)
                                NL(2) = TestProbStr(1)
                                NL(3) = TestProbStr(2)
                                NL(4) = TestProbStr(8)
                                NL(5) = TestProbStr(13)
                                NL(6) = TestProbStr(14)
                                NL(7) = TestProbStr(3)
                                NL(8) = TestProbStr(4)
                                NL(9) = TestProbStr(6)
                                NL(10) = TestProbStr(10)
                            Else
                                NumLines = 9
                                ReDim NL(NumLines)
                                NL(0) = TestProbStr(0)
                                NL(1) = TestProbStr(1)
                                NL(2) = TestProbStr(2)
                                NL(3) = TestProbStr(8)
                                NL(4) = TestProbStr(13)
                                NL(5) = TestProbStr(14)
                                NL(6) = TestProbStr(3)
                                NL(7) = TestProbStr(4)
                                NL(8) = TestProbStr(6)
                                NL(9) = TestProbStr(10)
                            End If
                    End Select

                    ' NumLines is the highest index of NL, so for example 8 passes nine lines,
                    ' NL(0) to NL(8).
                    Call ArgumentBridge.AddDefinitionLines(NumLines, NL, Hdr)
                End If

                ' Applies the report's layout and formatting settings after the table and
                ' definitions have been added to Hdr.
                Call ArgumentBridge.ApplyReportSettings(Hdr, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
            End If

            ' The per-row summaries are written whether or not the report table was shown.
            ' MaxReportRows tells the writer how many entries exist.
            Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, MultipleValuesPerHdrStr, PanelSettings.MaxReportRows, NewSection, Rulers(1), TestTitle, Hdr)

            ' The boundary notes consist of four fixed lines, NL(0) to NL(3), with NumLines set to
            ' their highest index.
            If PanelSettings.ShowBoundaryNotes <> 0 Then
                NumLines = 3
                ReDim NL(NumLines)
                NL(0) = StringTable.GetResourceString(87650)
                NL(1) = StringTable.GetResourceString(1939108)
                NL(2) = StringTable.GetResourceString(1939378)
                NL(3) = StringTable.GetResourceString(1939618)
                Call DropoutTables.WriteGroupHeader(NumLines, NL, Hdr, False)
            End If

            ' Any of the three plot options enables charting. The plot settings name columns 5 and
            ' 6 as the sample-size inputs and reuse the sample-size type and UseRType chosen
            ' above.
            If PanelSettings.Plot.ShowPlots = 1 Or PanelSettings.Plot.Show3VarPlots = 1 Or PanelSettings.Plot.Show4VarPlots = 1 Then
                ChartTitles.TestName = NameArray(0)
                PanelSettings.Plot.ProcIDNum = b
                PanelSettings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                PanelSettings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                PanelSettings.Plot.SampleSize1Index = 5
                PanelSettings.Plot.iN2_R_Perc = 6
                PanelSettings.Plot.SampleSizeType = PanelSettings.SampleSizeType

                PanelSettings.Plot.DisplayTotalN = Math.Abs(d(101).Values2(0))
                PanelSettings.Plot.TotalNTitle = CStr(d(336).Values2(0))
                PanelSettings.Plot.UseR = PanelSettings.UseRType

                ' The plot receives the row count, list sizes, decimals, list positions, values
                ' and names built during the loop, so this must run after the grid is complete.
                Call PanelSettings.Plot.SetPlotData(TableRow, NP1, NO, NumRowsOrCols, X, NameArray, ChartTitles, Param4Vals, True)

                ' Three charts are produced in turn: scatter, line and bar. Each one resets the Y,
                ' X, Z and legend parameters and its own interactive and show-when fields before
                ' ApplyPlotOption is called. The line and bar charts read the same axis fields
                ' d(62) to d(64).
                PanelSettings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                PanelSettings.Plot.iYAxisParm = PanelSettings.SolveFor
                ' The same single-character lookup as for XAxisIndex maps the panel selection to a
                ' parameter number. A zero selection gives 0.
                If d(23).Values2(0) > 0 Then
                    PanelSettings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(23).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iXAxisParm = 0
                End If
                If d(24).Values2(0) > 0 Then
                    PanelSettings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(24).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iLegendParm = 0
                End If
                PanelSettings.Plot.Interactive = CInt(d(25).Values2(0))
                PanelSettings.Plot.ShowWhen = CInt(d(70).Values2(0))
                Call ChartBuilder.ApplyPlotOption(d(17).Values2(0), PanelSettings.Plot, e)

                PanelSettings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                PanelSettings.Plot.iYAxisParm = PanelSettings.SolveFor
                If d(62).Values2(0) > 0 Then
                    PanelSettings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(62).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iXAxisParm = 0
                End If
                If d(63).Values2(0) > 0 Then
                    PanelSettings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(63).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iZAxisParm = 0
                End If
                If d(64).Values2(0) > 0 Then
                    PanelSettings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(64).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iLegendParm = 0
                End If
                PanelSettings.Plot.Interactive = CInt(d(53).Values2(0))
                PanelSettings.Plot.ShowWhen = CInt(d(71).Values2(0))
                Call ChartBuilder.ApplyPlotOption(d(52).Values2(0), PanelSettings.Plot, e)

                PanelSettings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                PanelSettings.Plot.iYAxisParm = PanelSettings.SolveFor
                If d(62).Values2(0) > 0 Then
                    PanelSettings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(62).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iXAxisParm = 0
                End If
                If d(63).Values2(0) > 0 Then
                    PanelSettings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(63).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iZAxisParm = 0
                End If
                If d(64).Values2(0) > 0 Then
                    PanelSettings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(d(64).Values2(0)), 1)))
                Else
                    PanelSettings.Plot.iLegendParm = 0
                End If
                PanelSettings.Plot.Interactive = CInt(d(55).Values2(0))
                PanelSettings.Plot.ShowWhen = CInt(d(72).Values2(0))
                Call ChartBuilder.ApplyPlotOption(d(54).Values2(0), PanelSettings.Plot, e)
            End If

            If PanelSettings.Plot.ShowPlots = 1 Or PanelSettings.Plot.Show3VarPlots = 1 Or PanelSettings.Plot.Show4VarPlots = 1 Then
                ' The chart section starts with a notes line and a picture-size flag. A blank line
                ' separates it from the report only when a report was written.
                Call RtfFormatting.AppendText(e.RichTextBox_Notes, TStr(6))
                Hdr.PictureSizeFlag = 1

                Hdr.FirstSectionTitle = 1
                If PanelSettings.ShowReport = 1 Then
                    Call ArgumentBridge.WriteEmptyLine(Hdr)
                End If

                ' LayoutRulers fills Rulers from the plot settings. WriteRulerParagraphs then
                ' writes them and updates NumSections and SectionListed, which ReadSectionLists
                ' uses next.
                Call ArgumentBridge.LayoutRulers(PanelSettings.Plot, Rulers, Hdr, StringTable.GetResourceString(87639))

                Call ArgumentBridge.WriteRulerParagraphs(LastSectionHeaderDescRow, TStr(4), 4, 4, 1, TestSubTitleStr, NumSections, TStr, Rulers, SectionListed, Hdr)

            End If

            Call ArgumentBridge.ReadSectionLists(0, NumSections, SectionListed, TStr)

            ' d(90) is passed to ShowPanelNotes along with the finished document.
            Call e.ShowPanelNotes(CInt(d(90).Values2(0)), Hdr)
        End If
' The normal exit and the error path both come through here, so editing is re-enabled and the
' cursor restored before returning.
EndPanelProc3:
        Call ArgumentBridge.EnableEditing(True)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' Errors show a load-error message and then resume at EndPanelProc3 so the common cleanup runs.
ErrorHandler:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Call SeriesSpecParser.ShowLoadError()
        Resume EndPanelProc3
' Input problems reach this label with their text in TestSubTitle. This path restores the cursor
' and shows the message, but returns without the EnableEditing call made at EndPanelProc3.
EndPanelProc5:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        MsgBox(TestSubTitle)

    End Sub

End Module
