' Builds a table of group-sequential design results for every combination of six user-entered
' value lists, then writes it as a report, optional definitions and references, and up to three
' charts. Panel entries are read into ProcessPlotInfo and parsed into six arrays. Nested loops
' then run each combination through InitializeStage and ConfigureDesign: once to get power in mode
' 4, or repeatedly in mode 5 to search for the sample size that reaches the target power. Each
' combination's numbers go into ResultMatrix, its list positions into IndexMatrix and its
' formatted text into ReportCells and StrArray, and the report and chart stages read only these.
' Input problems set ErrMes and jump to ErrorFound; runtime errors jump to ErrorHandler and then
' Finish.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module SpendingTableBuilder
    ''' <summary>
    ''' Computes the group-sequential results for each combination of parameter values and
    ''' writes the numeric report and the plots.
    ''' </summary>
    ''' <param name="ProcCode"></param>
    ''' <param name="MainUnitRef">Panel values entered by the user.</param>
    ''' <param name="MainFormRef">Reference to the main interface form.</param>
    ''' <remarks></remarks>
    Public Sub GenerateSequentialReport(ByRef ProcCode As Integer, ByRef MainUnitRef() As PanelObjects.PanelObjType, ByRef MainFormRef As Pass2023.PanelFrm)
        ' Most of these locals are passed ByRef to InitializeStage and ConfigureDesign on every
        ' evaluation. They are declared once for the whole sub, and nothing here resets them
        ' between combinations, so a value one combination leaves behind is still there when the
        ' next one starts.
        Dim Mu20 As Double
        Dim TestAlpha As Double
        Dim Crit As Double
        Dim Sig2Array() As Double
        Dim RVal As Double
        Dim TestBeta As Double
        Dim BetaErr As Double
        Dim SampSizeArrayRD() As Double
        Dim StageSizes() As Integer
        Dim SingleSideFlag As Integer
        Dim PassChartTitles As PanelObjects.PassChartTitlesType
        Dim FinalPowerA As Double
        Dim PowerA As Double
        Dim NFormat As String
        Dim PowerFormat As String
        Dim MeanFormat As String
        Dim AlphaFormat As String
        Dim SdFormat As String
        Dim InfoFormat As String
        Dim FractionFormat As String
        Dim TimeFormat As String
        Dim ZFormat As String
        Dim DeltaFormat As String
        Dim BetaFormat As String
        Dim FinalPowerB As Double
        Dim PowerB As Double
        Dim StageCode As Integer
        Dim DeltaAdjust As Integer
        Dim ErrMes As String
        Dim Ind() As Integer
        Dim GSDesignInfo As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim GSSubjects() As DesignModel.GSSubjectType
        Dim PowerDecrease As Integer
        Dim Report As PanelObjects.HeType
        Dim Mean1 As Double
        ' These loop indices are declared As Object, so the nested For loops below use late-bound
        ' control variables, and each use as an array or matrix index goes through CInt. DxIndex
        ' is an Integer and is used directly.
        Dim DyIndex As Object
        Dim DzIndex As Object
        Dim DIndex As Object
        Dim LIndex As Object
        Dim DeltaIndex As Object
        Dim StageCount As Integer
        Dim Ja As Integer
        Dim PanNoOBF As Integer
        Dim FirstPanel As Integer
        Dim NSt As Integer
        Dim Looks() As DesignModel.LookType
        Dim BoundaryType As Integer
        Dim n1Array() As Double
        Dim SampSizeArray() As Double
        Dim SigVar1 As Double
        Dim SigVar2 As Double
        Dim MinBndZ As Double
        Dim TrialN As Double
        Dim RDelta() As Double
        Dim R As Double
        Dim Delta As Double
        Dim BoundList() As Double
        Dim TitleCount As Integer
        Dim NumLookGS As Integer
        Dim DynamicArray As Object
        Dim LowerValue As Double
        Dim UpperValue As Double
        Dim TestDirs As Integer
        Dim Weight1 As Double
        Dim TargetPower As Double
        Dim ActualPower1 As Double
        Dim Weight2 As Double
        Dim DesignRulers() As PanelObjects.RulerType
        Dim DeltaPerc As Double
        Dim Mu20Perc As Double
        Dim SectionCount As Integer
        Dim RandomSeedFlag As Boolean
        Dim ShowDenominators As Integer
        Dim ExtraDesign As Integer
        Dim ErParms As Integer
        Dim ExtraBoundaries As Integer
        Dim TestThreeZn As Integer
        Dim StrArray() As String
        Dim LookTimes() As Double
        Dim ProcessPlotInfo As PanelObjects.SettingsSetQ
        Dim TestType As Integer
        Dim LastN1Value As Double
        Dim LookTypeCode As Integer
        Dim PrevpPw1One As Double
        Dim Param3Value As Double
        Dim CritCopy As Double
        ' Rows 1 to 6 hold one parameter value each, row 7 (ExtraRow) holds a second copy of the
        ' row 4 input, and each column is one combination numbered from 1. Row 0 and column 0 are
        ' never written.
        Dim ResultMatrix(,) As Double
        Dim ChartCount As Integer
        Dim ADelta As Double
        Dim i As Integer
        Dim DxIndex As Integer
        ' Holds the 1-based position in each parameter's value list for every combination.
        ' LoadResults receives it alongside ResultMatrix.
        Dim IndexMatrix(,) As Integer
        Dim ExtraRow As Integer
        Dim NTry As Integer
        Dim Counter As Integer
        Dim CrVAmtLow As Double
        Dim CrVAmtHigh As Double
        Dim LastLowN As Double
        Dim NumStrata As Integer
        Dim NoteCount As Integer
        Dim NumCombinations As Double
        ' Row is the combination number and columns 1 to 16 are the formatted strings copied from
        ' DynamicArray. The report rows later pick columns 14, 1, 2, 6, 7, 16, 15 and 5 out of it.
        Dim ReportCells(,) As Object
        Dim ActualBeta As Double
        Dim NSerial() As Integer
        Dim VarN() As String
        Dim ProbArray() As Double
        Dim CritValue() As Double
        Dim GSAlpha As Double
        Dim SeedValue As Double
        Dim CellText As String
        Dim NoteArray() As String
        Dim DefinitionArray() As String
        Dim PrecisionStr As String
        Dim AStr() As String
        Dim RulerList() As PanelObjects.RulerType
        Dim ProcessingProcedure As Integer
        Dim CriticalLine As Integer
        Dim CritN As Double
        Dim LastHighN As Double
        Dim LowPower As Integer
        Dim SSIterCount2 As Integer
        Dim ReportIndex As Integer

        ' Both are fixed at two elements. GSAlphaPerLook is only reset and then passed to
        ' WriteRulerParagraphs.
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim GSAlphaPerLook(1) As String
        Dim RedefineNTwo As Pass2023.Enums._YesNo = Pass2023.Enums._YesNo.No2
        ' NumParameters must be set before the next two declarations, because they size
        ' NValueCounts and FudgeBF from it to indices 0 to 6. Only indices 1 to 6 are used, one
        ' per parameter list.
        ProcessPlotInfo.PlotData.NumParameters = 6
        Dim NValueCounts(ProcessPlotInfo.PlotData.NumParameters) As Integer
        Dim FudgeBF(ProcessPlotInfo.PlotData.NumParameters) As Integer

        ' The wait cursor stays on through the whole combination loop. Both Finish and ErrorFound
        ' put the default cursor back.
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' This message goes to the notes box before the error handler is armed, so a failure here
        ' is not caught by ErrorHandler.
        RtfFormatting.AppendText(MainFormRef.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here on, any runtime error jumps to ErrorHandler, which shows the load error and
        ' resumes at Finish. Input checks that fail take the separate ErrorFound path.
        On Error GoTo ErrorHandler

        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 is passed to
        ' WriteRulerParagraphs, and slot 6 is written to the notes box before the charts are laid
        ' out.
        ReDim AStr(6)
        AStr(1) = StringTable.GetResourceString(1945218)
        AStr(4) = StringTable.GetResourceString(87639)
        AStr(6) = StringTable.GetResourceString(245105)
        ReDim CritValue(ProcessPlotInfo.PlotData.NumParameters)
        ReDim ProbArray(ProcessPlotInfo.PlotData.NumParameters)
        ' VarN runs from 0 to NumParameters + 1. Slot 7 is an extra label that is copied into the
        ' power slot further down.
        ReDim VarN(ProcessPlotInfo.PlotData.NumParameters + 1)
        ReDim NSerial(ProcessPlotInfo.PlotData.NumParameters)

        'Read the data from the main table and store in class

        SeedValue = MathHelper.ReadSeed(MainUnitRef(40).Values2(0))
        ' The seed is checked before anything else is computed. A non-empty ErrMes stops the run
        ' with a message box and no report.
        RandomSource.ValidateSeed(SeedValue, RandomSeedFlag, ErrMes)
        If ErrMes <> "" Then GoTo ErrorFound

        ' A shared System.Math method, whose name comes from the string table, is called by late
        ' binding on the panel value, and the result is converted to Integer to give an on/off
        ' flag. The same pattern produces ShowReport, ShowDefinitions, the three plot flags,
        ' DisplayTotalN and the array-size switch.
        ProcessPlotInfo.ShowReferences = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(196).Values2(0)}, Nothing, Nothing, Nothing))

        ' These five strings are the raw, upper-cased list entries. They are parsed below:
        ' DeltaPreference into n1Array, AlphaPreference into SampSizeArray, Solve4gPreference into
        ' Sig2Array, RPreference into SampSizeArrayRD and BetaPreference into BoundList. AutoStr,
        ' set per mode, becomes RDelta.
        ProcessPlotInfo.DeltaPreference = UCase(Trim(CStr(MainUnitRef(2).Values2(0))))
        ProcessPlotInfo.AlphaPreference = UCase(Trim(CStr(MainUnitRef(3).Values2(0))))
        ProcessPlotInfo.BetaPreference = UCase(Trim(CStr(MainUnitRef(1381).Values2(0))))
        ProcessPlotInfo.Solve4gPreference = UCase(Trim(CStr(MainUnitRef(8).Values2(0))))
        ProcessPlotInfo.RPreference = UCase(Trim(CStr(MainUnitRef(9).Values2(0))))

        ' The panel value picks one character of a lookup string, and Val turns that character
        ' into a parameter number. For a selection of 3, Mid takes the third character. A value of
        ' 0 or less leaves the axis choice at its default.
        If MainUnitRef(23).Values2(0) > 0 Then
            ProcessPlotInfo.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(23).Values2(0)), 1)))
        End If
        If MainUnitRef(24).Values2(0) > 0 Then
            ProcessPlotInfo.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(24).Values2(0)), 1)))
        End If

        ' These values are passed unchanged to every ConfigureDesign call. A zero PrevpPw1One is
        ' rejected before any combination is computed.
        CrVAmtLow = MathHelper.ReadDouble(MainUnitRef(1010).Values2(0))
        CrVAmtHigh = MathHelper.ReadDouble(MainUnitRef(1118).Values2(0))
        PrevpPw1One = MathHelper.ReadDouble(MainUnitRef(1004).Values2(0))
        If PrevpPw1One = 0 Then
            ErrMes = StringTable.GetResourceString(1934228)
            GoTo ErrorFound
        End If
        CritN = MathHelper.ReadDouble(MainUnitRef(1112).Values2(0))
        LookTypeCode = CInt(MainUnitRef(1330).Values2(0))
        GSAlpha = MathHelper.ReadDouble(MainUnitRef(1105).Values2(0))
        LastN1Value = Val(MainUnitRef(1331).Values2(0))
        ADelta = CritN - PrevpPw1One
        ' NumStrata caps the doubling phase of the mode 5 sample-size search. Once TrialN exceeds
        ' it while power is still below target, the search stops growing N.
        NumStrata = CInt(MathHelper.ReadDouble(MainUnitRef(1045).Values2(0)))

        ProcessPlotInfo.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(180).Values2(0)}, Nothing, Nothing, Nothing))

        ProcessPlotInfo.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(20).Values2(0)}, Nothing, Nothing, Nothing))

        #Region "set test specific values"

        ProcessPlotInfo.PlotData.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(12).Values2(0)}, Nothing, Nothing, Nothing))
        ProcessPlotInfo.PlotData.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(56).Values2(0)}, Nothing, Nothing, Nothing))
        ProcessPlotInfo.PlotData.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(57).Values2(0)}, Nothing, Nothing, Nothing))
        ' These integers are decimal-place counts, passed as the second argument of
        ' NumberFormatter.FormatValue. dYPowerValue is used for the power and beta cells, and two
        ' less than it for the percentage in the text summary.
        ProcessPlotInfo.dXAxisValue = CInt(MainUnitRef(46).Values2(0))
        ProcessPlotInfo.dYPowerValue = CInt(MainUnitRef(46).Values2(0))
        ProcessPlotInfo.dZAlphaValue = CInt(MainUnitRef(308).Values2(0))
        ProcessPlotInfo.dLPowerValue = CInt(MainUnitRef(166).Values2(0))
        ProcessPlotInfo.dDiffTPowerValue = CInt(MainUnitRef(145).Values2(0))
        ProcessPlotInfo.iDrValue = CInt(MainUnitRef(331).Values2(0))
        ProcessPlotInfo.iDsValue = CInt(MainUnitRef(342).Values2(0))
        ProcessPlotInfo.dZBetaValue = CInt(MainUnitRef(47).Values2(0))
        ProcessPlotInfo.dDiffTAlphaValue = CInt(MainUnitRef(343).Values2(0))
        ProcessPlotInfo.dR1Value = CInt(MainUnitRef(311).Values2(0))
        ProcessPlotInfo.iDrValue2 = CInt(MainUnitRef(339).Values2(0))
        ProcessPlotInfo.iDsValue2 = CInt(MainUnitRef(340).Values2(0))

        ' A special string selects 5000 text rows, which matches the combination cap checked
        ' later. Any other entry is taken as an absolute count. The next line forces 0 when its
        ' flag is off, and 0 disables StrArray entirely.
        If MainUnitRef(179).Values2(0) = StringTable.GetResourceString(246387) Then
            ProcessPlotInfo.ArraySizeValue = 5000
        Else
            ProcessPlotInfo.ArraySizeValue = Math.Abs(CInt(MainUnitRef(179).Values2(0)))
        End If

        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then ProcessPlotInfo.ArraySizeValue = 0

        ' The chart probability decimals come from the same panel entry as dZBetaValue.
        ProcessPlotInfo.PlotData.DecimalPltProbs = CInt(MainUnitRef(47).Values2(0))
        PrecisionStr = Trim(CStr(MainUnitRef(22).Values2(0)))
        ' The panel value is 0-based, so 0 becomes procedure 1. Procedure 1 computes power for the
        ' given inputs (SolveFor 4). Any other value searches for the sample size that reaches a
        ' target power (SolveFor 5), and there AutoStr comes from the string table instead of the
        ' panel.
        ProcessingProcedure = CInt(MainUnitRef(1).Values2(0) + 1)
        Select Case ProcessingProcedure
            Case 1
                ProcessPlotInfo.SolveFor = 4
                ProcessPlotInfo.UseRCode = 0
                ProcessPlotInfo.AutoStr = UCase(Trim(CStr(MainUnitRef(317).Values2(0))))
                ProcessPlotInfo.SampleSizeCode = 0
            Case Else
                ProcessPlotInfo.SolveFor = 5
                ProcessPlotInfo.UseRCode = 1
                PassChartTitles.ARatio = 8
                ProcessPlotInfo.AutoStr = StringTable.GetResourceString(2681)
                ProcessPlotInfo.SampleSizeCode = 0
        End Select

        ' RulerList has slots 0 to 4. WriteRulerSection uses slot 1, and LayoutRulers fills the
        ' list for the chart paragraphs.
        PlotHelpers.SetChartDisplayFlags(2, ProcessPlotInfo.ChartData, ProcessPlotInfo.PlotData, MainUnitRef)
        ChartCount = 2
        ReDim RulerList(4)

        #End Region

        #Region "to get value for column variables"

        ' VarN(0) to VarN(2) come from consecutive panel entries 150 to 152. VarN(0) later becomes
        ' the chart test name.
        For i = 0 To 2
            VarN(i) = CStr(MainUnitRef(150 + i).Values2(0))
        Next

        VarN(3) = CStr(MainUnitRef(155).Values2(0))
        VarN(4) = CStr(MainUnitRef(159).Values2(0))
        VarN(5) = CStr(MainUnitRef(336).Values2(0))
        VarN(6) = CStr(MainUnitRef(1382).Values2(0))

        ' Slot 7 is NumParameters + 1. Two lines below it is copied into VarN(PowerId), so with
        ' PowerId 4 the power label is the text of panel entry 159.
        VarN(7) = CStr(MainUnitRef(159).Values2(0))

        ' FudgeBF holds one setting per parameter, taken from the decimal-place values read above,
        ' with parameter 5 set to 0. It is passed to LoadResults together with NValueCounts.
        FudgeBF(1) = ProcessPlotInfo.dR1Value
        FudgeBF(2) = ProcessPlotInfo.dR1Value
        FudgeBF(3) = ProcessPlotInfo.dDiffTAlphaValue
        FudgeBF(4) = ProcessPlotInfo.dZBetaValue
        FudgeBF(5) = 0
        FudgeBF(6) = ProcessPlotInfo.dR1Value

        ProcessPlotInfo.PlotData.PowerId = 4
        VarN(ProcessPlotInfo.PlotData.PowerId) = VarN(ProcessPlotInfo.PlotData.NumParameters + 1)

        #End Region

        ' The report document and its page title are cleared before any content is added, so each
        ' run starts an empty report.
        ArgumentBridge.ResetDocument(Report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(Report.PageTitle)
        Report.PageTitle.Title = AStr(1)
        ReDim GSAlphaPerLook(1)

        ' Each parse call returns how many values were read, which goes into NValueCounts, and
        ' fills the named array. The loops below read that array from index 1 up to the count. The
        ' numeric arguments are the upper and lower limits, then the parameter number. ErrMes > ""
        ' is true for any non-empty message.
        NValueCounts(1) = FormLauncher.ParseSequence(ProcessPlotInfo.DeltaPreference, 1.0E+200, 0, n1Array, 1, ProcessPlotInfo.SolveFor, ErrMes, "", True, 0)
        If ErrMes > "" Then GoTo ErrorFound

        NValueCounts(2) = FormLauncher.ParseSequence(ProcessPlotInfo.AlphaPreference, 1.0E+200, 0, SampSizeArray, 2, ProcessPlotInfo.SolveFor, ErrMes, "", True, 0)
        If ErrMes > "" Then GoTo ErrorFound

        ' This list is limited to values from 0 to 1, unlike the first two lists, which are
        ' limited only by the large upper bound.
        NValueCounts(3) = FormLauncher.ParseSequence(ProcessPlotInfo.Solve4gPreference, 1, 0, Sig2Array, 3, ProcessPlotInfo.SolveFor, ErrMes, "", True, 0)
        If ErrMes > "" Then GoTo ErrorFound

        ' The row 4 list uses ParseRangeValues rather than ParseSequence and has the same 0 to 1
        ' limits.
        NValueCounts(4) = FormLauncher.ParseRangeValues(ProcessPlotInfo.RPreference, 1, 0, SampSizeArrayRD, 4, ProcessPlotInfo.SolveFor, ErrMes, "")
        If ErrMes > "" Then GoTo ErrorFound

        ' In mode 5 an empty AutoStr falls back to another string-table default before parsing, so
        ' this list is never parsed from an empty string in that mode.
        If ProcessPlotInfo.SolveFor = 5 Then
            If ProcessPlotInfo.AutoStr = "" Then
                ProcessPlotInfo.AutoStr = StringTable.GetResourceString(2696)
            End If
        End If

        ' This list has a lower limit of 1. A leading 0 is replaced by 50. In mode 5, row 5 of
        ' each column is overwritten by the searched N, so these values only seed the column.
        NValueCounts(5) = FormLauncher.ParseSequence(ProcessPlotInfo.AutoStr, 1.0E+200, 1, RDelta, 5, ProcessPlotInfo.SolveFor, ErrMes, "", True, 0)
        If ErrMes > "" Then GoTo ErrorFound
        If RDelta(1) = 0 Then RDelta(1) = 50

        ' This list accepts negative values, from -1E+100 to 1E+100.
        NValueCounts(6) = FormLauncher.ParseSequence(ProcessPlotInfo.BetaPreference, 1.0E+100, -1.0E+100, BoundList, 6, ProcessPlotInfo.SolveFor, ErrMes, "", True, 0)
        If ErrMes > "" Then GoTo ErrorFound

        ' The product is taken in Double so a large list cannot overflow Integer before the cap is
        ' checked. For example, lists of 10, 10, 10, 6, 1 and 1 values give 6000 combinations,
        ' which is rejected. Lists of 10, 10, 10, 5, 1 and 1 give exactly 5000, which is allowed.
        NumCombinations = CDbl(NValueCounts(1)) * NValueCounts(2) * NValueCounts(3) * NValueCounts(4) * NValueCounts(5) * NValueCounts(6)

        If NumCombinations > 5000 Then
            ErrMes = Globals.InfoMessages(600)
            GoTo ErrorFound
        End If
        ' Columns run 0 to NumCombinations, and rows 0 to NumParameters + 1 so that row 7 exists
        ' for ExtraRow.
        ReDim ResultMatrix(ProcessPlotInfo.PlotData.NumParameters + 1, CInt(NumCombinations))
        ExtraRow = 7
        ReDim IndexMatrix(ProcessPlotInfo.PlotData.NumParameters, CInt(NumCombinations))
        ReDim ReportCells(CInt(NumCombinations), 16)

        ' The chart layer is told the list counts and the chosen axis and legend parameters before
        ' any results exist.
        PlotHelpers.AssignTopIndices(ProcessPlotInfo.PlotData.NumParameters, NValueCounts, ProcessPlotInfo.SolveFor, ProcessPlotInfo.iXAxisParm, ProcessPlotInfo.iLegendParm, 0)

        ' StrArray is allocated only when text rows are wanted, and the count is clipped to the
        ' number of combinations. When ArraySizeValue is 0, the Counter <= ArraySizeValue test
        ' inside the loop is never true, so StrArray is never touched.
        If ProcessPlotInfo.ArraySizeValue <> 0 Then
            If ProcessPlotInfo.ArraySizeValue > NumCombinations Then ProcessPlotInfo.ArraySizeValue = CInt(NumCombinations)
            ReDim StrArray(ProcessPlotInfo.ArraySizeValue)
        End If

        ' Counter numbers the combinations from 1, with the last list (BoundList) varying fastest.
        ' With counts 2, 1, 1, 1, 1, 3, Counters 1 to 3 use the first n1Array value with BoundList
        ' values 1 to 3, and Counters 4 to 6 use the second n1Array value.
        Counter = 0
        CriticalLine = 0

        For DxIndex = 1 To NValueCounts(1)
            For DyIndex = 1 To NValueCounts(2)
                For DzIndex = 1 To NValueCounts(3)
                    For DIndex = 1 To NValueCounts(4)
                        For LIndex = 1 To NValueCounts(5)
                            For DeltaIndex = 1 To NValueCounts(6)
                                Counter += 1

                                ' A progress line with the combination number is added to the
                                ' notes box for every combination.
                                RtfFormatting.AppendText(MainFormRef.RichTextBox_Notes, StringTable.GetResourceString(1881014) & CStr(Counter))

                                IndexMatrix(1, Counter) = DxIndex
                                IndexMatrix(2, Counter) = CInt(DyIndex)
                                IndexMatrix(3, Counter) = CInt(DzIndex)
                                IndexMatrix(4, Counter) = CInt(DIndex)
                                IndexMatrix(5, Counter) = CInt(LIndex)
                                IndexMatrix(6, Counter) = CInt(DeltaIndex)

                                ' Rows 1 to 6 get this combination's parameter values. Row 7 keeps
                                ' a copy of the row 4 input, because row 4 is overwritten with
                                ' beta after the computation.
                                ResultMatrix(1, Counter) = n1Array(DxIndex)
                                ResultMatrix(2, Counter) = SampSizeArray(CInt(DyIndex))
                                ResultMatrix(3, Counter) = Sig2Array(CInt(DzIndex))
                                ResultMatrix(4, Counter) = SampSizeArrayRD(CInt(DIndex))
                                ResultMatrix(5, Counter) = RDelta(CInt(LIndex))
                                ResultMatrix(6, Counter) = BoundList(CInt(DeltaIndex))

                                ResultMatrix(ExtraRow, Counter) = SampSizeArrayRD(CInt(DIndex))

                                ' Mode 4 evaluates the design once. Mode 5 evaluates it repeatedly
                                ' while adjusting TrialN, and ActualPower1 after the last
                                ' evaluation is what gets reported.
                                Select Case ProcessPlotInfo.SolveFor
                                    Case 4
                                        ' InitializeStage gets this column and the settings.
                                        ' ConfigureDesign then gets mode flag 0 and the shared
                                        ' locals, and the code reads ActualPower1 afterwards as
                                        ' the achieved power. Both calls report failure only
                                        ' through ErrMes.
                                        InitializeStage(StageCode, StageCount, Counter, LowerValue, UpperValue, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, RVal, TrialN, R, ResultMatrix, TargetPower, ProcessPlotInfo)
                                        ConfigureDesign(0, TargetPower, DeltaAdjust, Counter, CrVAmtLow, CrVAmtHigh, PrevpPw1One, CritN, LookTypeCode, GSAlpha, LastN1Value, LookTimes, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, TrialN, R, FinalPowerA, FinalPowerB, PowerA, PowerB, ActualPower1, Crit, MinBndZ, TestType, Weight1, Weight2, ChartCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLookGS, SeedValue, RandomSeedFlag, Ind, StageSizes, ErrMes, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, MainUnitRef, DynamicArray, SectionCount, NumCombinations, SectionList, SingleSideFlag, BoundaryType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, FractionFormat, TestAlpha, TestBeta, AStr, GSSubjects, GSDesignInfo, GSMean, DesignRulers, MainFormRef, Report)
                                        If ErrMes > "" Then GoTo ErrorFound

                                        ' Beta is 1 minus the achieved power, and it replaces the
                                        ' row 4 input in this column. Row 7 still holds the
                                        ' original input.
                                        BetaErr = 1 - ActualPower1
                                        ActualBeta = BetaErr
                                        ResultMatrix(4, Counter) = BetaErr

                                    Case 5
                                        ' The search starts each combination at N = 64 with
                                        ' DeltaAdjust and LowPower cleared, so no state from the
                                        ' previous combination's search carries over into these
                                        ' flags.
                                        NTry = 0
                                        TrialN = 64
                                        DeltaAdjust = 0
                                        LowPower = 0

                                        ' Phase 1 doubles N until power reaches the target. For
                                        ' example, if 64 and 128 fall short and 256 reaches it on
                                        ' try 3, the step becomes 256 / 4 = 64 and N moves back to
                                        ' 192. If 64 already reaches it on try 1, the step is 32
                                        ' and N becomes 32. LowPower 2 ends the search when N
                                        ' passes NumStrata while power is still too low.
                                        Do
                                            NTry += 1
                                            ' Row 5 is written before each evaluation, so after
                                            ' the search it holds the last N that was actually
                                            ' evaluated. TrialN itself may already have moved on.
                                            ResultMatrix(5, Counter) = TrialN
                                            InitializeStage(StageCode, StageCount, Counter, LowerValue, UpperValue, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, RVal, TrialN, R, ResultMatrix, TargetPower, ProcessPlotInfo)
                                            ConfigureDesign(1, TargetPower, DeltaAdjust, Counter, CrVAmtLow, CrVAmtHigh, PrevpPw1One, CritN, LookTypeCode, GSAlpha, LastN1Value, LookTimes, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, TrialN, R, FinalPowerA, FinalPowerB, PowerA, PowerB, ActualPower1, Crit, MinBndZ, TestType, Weight1, Weight2, ChartCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLookGS, SeedValue, RandomSeedFlag, Ind, StageSizes, ErrMes, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, MainUnitRef, DynamicArray, SectionCount, NumCombinations, SectionList, SingleSideFlag, BoundaryType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, FractionFormat, TestAlpha, TestBeta, AStr, GSSubjects, GSDesignInfo, GSMean, DesignRulers, MainFormRef, Report)
                                            If ErrMes > "" Then GoTo ErrorFound

                                            ' Power exactly equal to the target counts as reaching
                                            ' it here. In the later phases it must be strictly
                                            ' greater.
                                            If ActualPower1 < TargetPower Then
                                                If TrialN > NumStrata Then LowPower = 2
                                                TrialN += TrialN
                                            Else
                                                If NTry = 1 Then
                                                    PowerDecrease = CInt(TrialN / 2)
                                                Else
                                                    PowerDecrease = CInt(TrialN / 4)
                                                End If
                                                TrialN -= PowerDecrease
                                                LowPower = 1
                                            End If
                                        Loop While LowPower <= 0

                                        ' Phase 2 halves the step after each evaluation and moves
                                        ' N down when power is above target, or up otherwise. CInt
                                        ' rounds halves to even: 3 / 2 = 1.5 becomes 2, 5 / 2 =
                                        ' 2.5 becomes 2, and 1 / 2 = 0.5 becomes 0. So a step of
                                        ' 32 goes 16, 8, 4, 2, 1, and the iteration that starts
                                        ' with a step of 1 sets DeltaAdjust and is the last.
                                        If LowPower = 1 Then
                                            Do
                                                NTry += 1
                                                ' DeltaAdjust is also passed into ConfigureDesign,
                                                ' so the final bisection evaluation and all phase 3
                                                ' evaluations run with it set to 1.
                                                If PowerDecrease = 1 Then DeltaAdjust = 1

                                                ResultMatrix(5, Counter) = TrialN

                                                InitializeStage(StageCode, StageCount, Counter, LowerValue, UpperValue, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, RVal, TrialN, R, ResultMatrix, TargetPower, ProcessPlotInfo)
                                                ConfigureDesign(1, TargetPower, DeltaAdjust, Counter, CrVAmtLow, CrVAmtHigh, PrevpPw1One, CritN, LookTypeCode, GSAlpha, LastN1Value, LookTimes, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, TrialN, R, FinalPowerA, FinalPowerB, PowerA, PowerB, ActualPower1, Crit, MinBndZ, TestType, Weight1, Weight2, ChartCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLookGS, SeedValue, RandomSeedFlag, Ind, StageSizes, ErrMes, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, MainUnitRef, DynamicArray, SectionCount, NumCombinations, SectionList, SingleSideFlag, BoundaryType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, FractionFormat, TestAlpha, TestBeta, AStr, GSSubjects, GSDesignInfo, GSMean, DesignRulers, MainFormRef, Report)
                                                If ErrMes > "" Then GoTo ErrorFound

                                                PowerDecrease = CInt(PowerDecrease / 2)
                                                ' A tie with the target goes to the else branch,
                                                ' which moves N up.
                                                If ActualPower1 > TargetPower Then
                                                    LastHighN = TrialN
                                                    TrialN -= PowerDecrease
                                                Else
                                                    LastLowN = TrialN
                                                    TrialN += PowerDecrease
                                                End If
                                            Loop While DeltaAdjust <= 0
                                        End If

                                        ' Phase 3 runs only after the bisection finishes, not when
                                        ' phase 1 stopped at NumStrata. If the last N still falls
                                        ' short, N rises one at a time until power strictly
                                        ' exceeds the target. For example, if N = 57 gives 0.79
                                        ' against a target of 0.80, then 58 and 59 are tried in
                                        ' turn until one exceeds 0.80.
                                        If DeltaAdjust = 1 Then
                                            If ActualPower1 < TargetPower Then
                                                Do
                                                    NTry += 1
                                                    TrialN += 1
                                                    ResultMatrix(5, Counter) = TrialN

                                                    InitializeStage(StageCode, StageCount, Counter, LowerValue, UpperValue, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, RVal, TrialN, R, ResultMatrix, TargetPower, ProcessPlotInfo)
                                                    ConfigureDesign(1, TargetPower, DeltaAdjust, Counter, CrVAmtLow, CrVAmtHigh, PrevpPw1One, CritN, LookTypeCode, GSAlpha, LastN1Value, LookTimes, SigVar1, SigVar2, Delta, DeltaPerc, Mu20Perc, Mu20, TrialN, R, FinalPowerA, FinalPowerB, PowerA, PowerB, ActualPower1, Crit, MinBndZ, TestType, Weight1, Weight2, ChartCount, Mean1, Looks, NSt, FirstPanel, Ja, PanNoOBF, NumLookGS, SeedValue, RandomSeedFlag, Ind, StageSizes, ErrMes, TestDirs, TestThreeZn, ExtraBoundaries, ErParms, ShowDenominators, ExtraDesign, MainUnitRef, DynamicArray, SectionCount, NumCombinations, SectionList, SingleSideFlag, BoundaryType, NFormat, AlphaFormat, BetaFormat, MeanFormat, SdFormat, DeltaFormat, ZFormat, PowerFormat, InfoFormat, TimeFormat, FractionFormat, TestAlpha, TestBeta, AStr, GSSubjects, GSDesignInfo, GSMean, DesignRulers, MainFormRef, Report)
                                                    If ErrMes > "" Then GoTo ErrorFound
                                                Loop Until ActualPower1 > TargetPower
                                            End If
                                        End If
                                        ' In mode 5, beta comes from the last evaluation, which
                                        ' matches the N stored in row 5.
                                        BetaErr = 1 - ActualPower1
                                End Select

                                ' The row 3 value and the critical value are captured here, after
                                ' the mode branch, so they reflect the final evaluation of this
                                ' combination.
                                Param3Value = ResultMatrix(3, Counter)
                                CritCopy = Crit
                                ResultMatrix(4, Counter) = BetaErr
                                ' A fresh 17-slot array is made for each combination. Slots that
                                ' are never assigned stay Nothing and are copied into ReportCells
                                ' as Nothing.
                                DynamicArray = New Object(16) {}
                                ' The power cell is filled only when beta is not negative.
                                If ResultMatrix(4, Counter) >= 0 Then
                                    DynamicArray(1) = NumberFormatter.FormatValue(1 - ResultMatrix(4, Counter), ProcessPlotInfo.dYPowerValue)
                                End If

                                ' Column 14 exists only in mode 5. It formats 1 minus the original
                                ' row 4 input saved in row 7, and it becomes the extra first
                                ' report column.
                                If ProcessPlotInfo.SolveFor > 4 Then
                                    DynamicArray(14) = NumberFormatter.FormatValue(1 - ResultMatrix(ExtraRow, Counter), ProcessPlotInfo.iDsValue)
                                End If

                                ' N is formatted with 0 decimals. The other cells use the decimal
                                ' counts read from the panel: power and beta with dYPowerValue,
                                ' critical value and row 3 with dZAlphaValue, and rows 1, 2 and 6
                                ' with dLPowerValue.
                                DynamicArray(2) = NumberFormatter.FormatValue(ResultMatrix(5, Counter), 0)
                                DynamicArray(5) = NumberFormatter.FormatValue(CritCopy, ProcessPlotInfo.dZAlphaValue)
                                DynamicArray(15) = NumberFormatter.FormatValue(Param3Value, ProcessPlotInfo.dZAlphaValue)
                                DynamicArray(10) = NumberFormatter.FormatValue(ResultMatrix(4, Counter), ProcessPlotInfo.dYPowerValue)
                                DynamicArray(6) = NumberFormatter.FormatValue(ResultMatrix(1, Counter), ProcessPlotInfo.dLPowerValue)
                                DynamicArray(7) = NumberFormatter.FormatValue(ResultMatrix(2, Counter), ProcessPlotInfo.dLPowerValue)
                                DynamicArray(16) = NumberFormatter.FormatValue(ResultMatrix(6, Counter), ProcessPlotInfo.dLPowerValue)

                                For SSIterCount2 = 1 To 16
                                    ReportCells(Counter, SSIterCount2) = DynamicArray(SSIterCount2)
                                Next

                                ' A one-line text summary is built only for the first
                                ' ArraySizeValue combinations. Each AppendText call receives the
                                ' string built so far, a label, a value and a separator, and its
                                ' return replaces that string.
                                If Counter <= ProcessPlotInfo.ArraySizeValue Then

                                    StrArray(Counter) = StringTable.GetResourceString(1945348)
                                    StrArray(Counter) = StrArray(Counter) & StringTable.GetResourceString(1945642)
                                    StrArray(Counter) = StrArray(Counter) & StringTable.GetResourceString(1934812)
                                    StrArray(Counter) = StrArray(Counter) & StringTable.GetResourceString(1945707)

                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(250582), DynamicArray(2), StringTable.GetResourceString(249219))
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(250591), DynamicArray(3), StringTable.GetResourceString(249219))

                                    ' -1.7E+308 marks a missing value and gives a blank cell.
                                    ' Otherwise power is shown as a percentage with two fewer
                                    ' decimals: beta 0.1234 with dYPowerValue 4 gives 87.66 with 2
                                    ' decimals.
                                    If ResultMatrix(6, Counter) <> -1.7E+308 Then
                                        CellText = NumberFormatter.FormatValue((1 - ResultMatrix(4, Counter)) * 100, ProcessPlotInfo.dYPowerValue - 2)
                                    Else
                                        CellText = ""
                                    End If

                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(250618), CellText, StringTable.GetResourceString(249219))
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(250625), DynamicArray(15), StringTable.GetResourceString(249219))
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(1935123), DynamicArray(6), StringTable.GetResourceString(249219))
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(1935132), DynamicArray(7), StringTable.GetResourceString(249219))
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(1322131), DynamicArray(16), StringTable.GetResourceString(249219))

                                    ' The difference is written only when neither row 1 nor row 2
                                    ' holds the missing-value marker. Rows holding 5 and 3 give 2.
                                    If Not (ResultMatrix(1, Counter) = -1.7E+308) And Not (ResultMatrix(2, Counter) = -1.7E+308) Then
                                        CellText = NumberFormatter.FormatValue(ResultMatrix(1, Counter) - ResultMatrix(2, Counter), ProcessPlotInfo.dLPowerValue)
                                    Else
                                        CellText = ""
                                    End If

                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(265128), CellText, StringTable.GetResourceString(249219))

                                    ' Looks(0) holds the design from the last ConfigureDesign
                                    ' call, so these labels describe the final evaluation of this
                                    ' combination.
                                    If Looks(0).AlternativeHypo = 0 Then
                                        CellText = StringTable.GetResourceString(250650)
                                    Else
                                        CellText = StringTable.GetResourceString(250657)
                                    End If

                                    StrArray(Counter) = NumberFormatter.BuildIndexedLabel(0, StrArray(Counter), StringTable.GetResourceString(265336), CellText)

                                    CellText = Looks(0).NumStages.ToString()
                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(260119), CellText, StringTable.GetResourceString(249219))

                                    If SingleSideFlag = 0 Then
                                        CellText = StringTable.GetResourceString(1935141)
                                    Else
                                        CellText = StringTable.GetResourceString(1935210)
                                    End If

                                    StrArray(Counter) = NumberFormatter.AppendText(StrArray(Counter), StringTable.GetResourceString(1935263), CellText, StringTable.GetResourceString(249219))

                                End If

                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When this global flag is on, only the power of the first combination (1 minus row 4,
        ' column 1) is exported. No report, text rows or charts are produced.
        If Globals.Flags.IsEnabled Then

            Globals.Flags.ExportPlot(ProcCode, 1 - ResultMatrix(4, 1))

        Else
            'Print out report
            If ProcessPlotInfo.ShowReport = 1 Then
                ' CriticalLine acts as a header-written flag. The headings are emitted once,
                ' before the first row, and the flag is set to 1. WriteRulerSection later receives
                ' it, and it is still 0 when the report is off.
                CriticalLine = 0
                For ReportIndex = 1 To CInt(NumCombinations)
                    If CriticalLine = 0 Then
                        ' The precision text is set on the page title before the title and panel
                        ' values are written.
                        Report.PageTitle.Line1a = PrecisionStr
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, Report)
                        ArgumentBridge.WritePanelValue(MainUnitRef, Report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, Looks(0).NumStages.ToString(), 0, Report, 3)
                        ' The design code decides which skipped-look notes appear. Each note is
                        ' added only when that boundary has skipped looks, and its text comes from
                        ' panel entries 1058 to 1061. The header uses Looks(0) from the last
                        ' combination computed.
                        Select Case Looks(0).GSDesign
                            Case 1
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                            Case 2
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                            Case 3
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, MainUnitRef(1059).Values2(0), 0, Report, 3)
                                End If
                            Case 4
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                            Case 5
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                            Case 6
                                If Looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, MainUnitRef(1058).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, MainUnitRef(1059).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, MainUnitRef(1061).Values2(0), 0, Report, 3)
                                End If
                            Case 7
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                            Case 8
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                            Case 9
                                If Looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, MainUnitRef(1060).Values2(0), 0, Report, 3)
                                End If
                                If Looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, MainUnitRef(1061).Values2(0), 0, Report, 3)
                                End If
                        End Select
                        ' The alternative-hypothesis text and the boundary names below also come
                        ' from the last combination's Looks(0).
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, Looks(0).AltHypoStr, 0, Report, 3)
                        ' A zero SingleSideFlag lists the boundary names for the design code. Any
                        ' other value writes a single fixed line instead.
                        If SingleSideFlag = 0 Then
                            Select Case Looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Report, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Report, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Report, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Report, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, Looks(0).BE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Report, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, Looks(0).BE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, Looks(0).BH.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Report, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Report, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, Looks(0).BFE.Name, 0, Report, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, Looks(0).BFE.Name, 0, Report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, Looks(0).BFH.Name, 0, Report, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, Report, 3)
                        End If
                        ' The look count is written with 0 decimals, and the seed line is
                        ' formatted by RandomSource from the value and the flag checked at the
                        ' start.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(NumLookGS, 0), 0, Report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.FormatSeed(SeedValue, RandomSeedFlag, StringTable.GetResourceString(102516)), 2, Report, 3)
                        ' Each mode writes two heading rows whose column count must match the row
                        ' call below it: 8 columns in mode 5 (led by column 14) and 7 in mode 4. A
                        ' heading added or removed here must also be added to or removed from
                        ' AppendNumberedValues.
                        If ProcessPlotInfo.SolveFor > 4 Then
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Report)
                        Else
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, Report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1051048), 0, StringTable.GetResourceString(1936291), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, Report)
                        End If
                        ' The highlighted column depends on the mode: one heading in mode 4 and
                        ' another in mode 5, each named by a string-table entry.
                        Select Case ProcessPlotInfo.SolveFor
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), Report)
                        End Select
                        CriticalLine = 1
                    End If
                    ' Data rows follow the heading order: ReportCells columns 14 (mode 5 only),
                    ' then 1, 2, 6, 7, 16, 15 and 5.
                    If ProcessPlotInfo.SolveFor > 4 Then
                        ArgumentBridge.AppendNumberedValues(ReportCells(ReportIndex, 14), 2, ReportCells(ReportIndex, 1), 2, ReportCells(ReportIndex, 2), 2, ReportCells(ReportIndex, 6), 2, ReportCells(ReportIndex, 7), 2, ReportCells(ReportIndex, 16), 2, ReportCells(ReportIndex, 15), 2, ReportCells(ReportIndex, 5), 2, Report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(ReportCells(ReportIndex, 1), 2, ReportCells(ReportIndex, 2), 2, ReportCells(ReportIndex, 6), 2, ReportCells(ReportIndex, 7), 2, ReportCells(ReportIndex, 16), 2, ReportCells(ReportIndex, 15), 2, ReportCells(ReportIndex, 5), 2, Report, "", 0)
                    End If
                Next ReportIndex

                ' DefinitionArray slots 5 and 8 are never filled. Slots 1 and 10 are set only for
                ' BoundaryType 0 or 1 and stay Nothing for any other value. Mode 5 emits 9 notes,
                ' with slot 9 second. Mode 4 emits 8 notes and leaves slots 9 and 11 to 14 out.
                If ProcessPlotInfo.ShowDefinitions <> 0 Then
                    ReDim DefinitionArray(15)
                    DefinitionArray(0) = StringTable.GetResourceString(154765)
                    If BoundaryType = 0 Then
                        DefinitionArray(1) = StringTable.GetResourceString(1936296)
                    ElseIf BoundaryType = 1 Then
                        DefinitionArray(1) = StringTable.GetResourceString(1936696)
                    End If
                    DefinitionArray(2) = StringTable.GetResourceString(1937218)
                    DefinitionArray(3) = StringTable.GetResourceString(1937372)
                    DefinitionArray(4) = StringTable.GetResourceString(1945969)
                    DefinitionArray(6) = StringTable.GetResourceString(1937782)
                    DefinitionArray(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    DefinitionArray(9) = StringTable.GetResourceString(1938016)
                    If BoundaryType = 0 Then
                        DefinitionArray(10) = StringTable.GetResourceString(1938166)
                    ElseIf BoundaryType = 1 Then
                        DefinitionArray(10) = StringTable.GetResourceString(1938576)
                    End If
                    DefinitionArray(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    DefinitionArray(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    DefinitionArray(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    DefinitionArray(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    DefinitionArray(15) = StringTable.GetResourceString(1946241)
                    If ProcessPlotInfo.SolveFor > 4 Then
                        NoteCount = 8
                        ReDim NoteArray(NoteCount)
                        NoteArray(0) = DefinitionArray(0)
                        NoteArray(1) = DefinitionArray(9)
                        NoteArray(2) = DefinitionArray(1)
                        NoteArray(3) = DefinitionArray(2)
                        NoteArray(4) = DefinitionArray(3)
                        NoteArray(5) = DefinitionArray(4)
                        NoteArray(6) = DefinitionArray(15)
                        NoteArray(7) = DefinitionArray(6)
                        NoteArray(8) = DefinitionArray(10)
                    Else
                        NoteCount = 7
                        ReDim NoteArray(NoteCount)
                        NoteArray(0) = DefinitionArray(0)
                        NoteArray(1) = DefinitionArray(1)
                        NoteArray(2) = DefinitionArray(2)
                        NoteArray(3) = DefinitionArray(3)
                        NoteArray(4) = DefinitionArray(4)
                        NoteArray(5) = DefinitionArray(15)
                        NoteArray(6) = DefinitionArray(6)
                        NoteArray(7) = DefinitionArray(10)
                    End If
                    ArgumentBridge.AddDefinitionLines(NoteCount, NoteArray, Report)
                End If
                ' Page and table settings are applied after all report lines have been added, and
                ' only when the report is shown.
                ArgumentBridge.ApplyReportSettings(Report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The text-row section is written whether or not the numeric report is on. It receives
            ' StrArray with its row count and the CriticalLine flag.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, StrArray, ProcessPlotInfo.ArraySizeValue, CriticalLine, RulerList(1), PrecisionStr, Report)

            ' The references are always four fixed string-table lines. NoteCount 3 is the last
            ' index, not the count.
            If ProcessPlotInfo.ShowReferences <> 0 Then
                NoteCount = 3
                ReDim NoteArray(NoteCount)
                NoteArray(0) = StringTable.GetResourceString(87650)
                NoteArray(1) = StringTable.GetResourceString(1939108)
                NoteArray(2) = StringTable.GetResourceString(1939378)
                NoteArray(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NoteCount, NoteArray, Report, False)
            End If

            ' All three chart passes share one PlotData. Results are loaded once, then each pass
            ' sets its subtype, axes, interaction and show mode before ApplyPlotOption. The
            ' scatter pass reads panels 17 and 23 to 25. The line and bar passes share axis panels
            ' 62 to 64 but differ in panels 52 to 55 and 71 to 72.
            If ProcessPlotInfo.PlotData.ShowPlots = 1 Or ProcessPlotInfo.PlotData.Show3VarPlots = 1 Or ProcessPlotInfo.PlotData.Show4VarPlots = 1 Then

                PassChartTitles.TestName = VarN(0)
                ProcessPlotInfo.PlotData.ProcIDNum = CType(ProcCode, Pass2023.Enums.ProcId)
                ProcessPlotInfo.PlotData.PowerDisplay = ChartBuilder.PowerDisplayModes.SinglePower
                ProcessPlotInfo.PlotData.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' Row 5 of ResultMatrix is the sample-size row the charts use, and parameter 6 is
                ' the one marked as the second size or ratio.
                ProcessPlotInfo.PlotData.SampleSize1Index = 5
                ProcessPlotInfo.PlotData.iN2_R_Perc = 6
                ProcessPlotInfo.PlotData.SampleSizeType = CType(ProcessPlotInfo.SampleSizeCode, Pass2023.Enums._SampleSizeType)
                ProcessPlotInfo.PlotData.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MainUnitRef(101).Values2(0)}, Nothing, Nothing, Nothing))

                ProcessPlotInfo.PlotData.TotalNTitle = CStr(MainUnitRef(336).Values2(0))
                ProcessPlotInfo.PlotData.UseR = CType(ProcessPlotInfo.UseRCode, Pass2023.Enums._UseRType)

                ' The charts work from the same matrices the report used, including IndexMatrix
                ' and FudgeBF, so rows must keep the meanings assigned in the loop.
                ProcessPlotInfo.PlotData.LoadResults(NumCombinations, NValueCounts, FudgeBF, IndexMatrix, ResultMatrix, VarN, PassChartTitles, SampSizeArrayRD, True)

                ProcessPlotInfo.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved parameter: row 4 (beta) in mode 4, or row 5 (the
                ' searched N) in mode 5.
                ProcessPlotInfo.PlotData.iYAxisParm = ProcessPlotInfo.SolveFor

                ' The same lookup-character scheme as the earlier axis choice is used here. A
                ' selection of 0 or less sets the axis to 0 instead of leaving it unchanged.
                If MainUnitRef(23).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(23).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iXAxisParm = 0
                End If
                If MainUnitRef(24).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(24).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iLegendParm = 0
                End If
                ProcessPlotInfo.PlotData.Interactive = CInt(MainUnitRef(25).Values2(0))
                ProcessPlotInfo.PlotData.ShowWhen = CType(CInt(MainUnitRef(70).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(MainUnitRef(17).Values2(0), ProcessPlotInfo.PlotData, MainFormRef)

                ' PlotData is reused, so the line pass resets every axis and option field it
                ' needs, including iZAxisParm, which the scatter pass never sets.
                ProcessPlotInfo.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                ProcessPlotInfo.PlotData.iYAxisParm = ProcessPlotInfo.SolveFor
                If MainUnitRef(62).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(62).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iXAxisParm = 0
                End If
                If MainUnitRef(63).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(63).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iZAxisParm = 0
                End If
                If MainUnitRef(64).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(64).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iLegendParm = 0
                End If
                ProcessPlotInfo.PlotData.Interactive = CInt(MainUnitRef(53).Values2(0))
                ProcessPlotInfo.PlotData.ShowWhen = CType(CInt(MainUnitRef(71).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(MainUnitRef(52).Values2(0), ProcessPlotInfo.PlotData, MainFormRef)

                ' The bar pass repeats the line pass's axis logic with the same panel entries and
                ' differs only in its interaction, show-mode and plot-option entries.
                ProcessPlotInfo.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                ProcessPlotInfo.PlotData.iYAxisParm = ProcessPlotInfo.SolveFor
                If MainUnitRef(62).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(62).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iXAxisParm = 0
                End If
                If MainUnitRef(63).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(63).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iZAxisParm = 0
                End If
                If MainUnitRef(64).Values2(0) > 0 Then
                    ProcessPlotInfo.PlotData.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(MainUnitRef(64).Values2(0)), 1)))
                Else
                    ProcessPlotInfo.PlotData.iLegendParm = 0
                End If
                ProcessPlotInfo.PlotData.Interactive = CInt(MainUnitRef(55).Values2(0))
                ProcessPlotInfo.PlotData.ShowWhen = CType(CInt(MainUnitRef(72).Values2(0)), ChartBuilder.ShowWhenMode)

                ChartBuilder.ApplyPlotOption(MainUnitRef(54).Values2(0), ProcessPlotInfo.PlotData, MainFormRef)
            End If

            ' Chart paragraphs are laid out in the report only when at least one chart type is on.
            ' A blank line separates them from the numeric report when that report was written.
            If ProcessPlotInfo.PlotData.ShowPlots = 1 Or ProcessPlotInfo.PlotData.Show3VarPlots = 1 Or ProcessPlotInfo.PlotData.Show4VarPlots = 1 Then

                RtfFormatting.AppendText(MainFormRef.RichTextBox_Notes, AStr(6))

                Report.PictureSizeFlag = 1
                Report.FirstSectionTitle = 1

                If ProcessPlotInfo.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(Report)
                End If

                ArgumentBridge.LayoutRulers(ProcessPlotInfo.PlotData, RulerList, Report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(TitleCount, AStr(4), 4, 4, 1, GSAlphaPerLook, SectionCount, AStr, RulerList, SectionList, Report)
            End If

            ' Section lists are read back after the report and charts have been built.
            ArgumentBridge.ReadSectionLists(0, SectionCount, SectionList, AStr)

            ' The finished report goes to the main form, with one panel value passed along.
            MainFormRef.ShowPanelNotes(CInt(MainUnitRef(90).Values2(0)), Report)
        End If

' Both the normal path and ErrorHandler end here, turning editing back on and restoring the
' cursor.
Finish:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default

        Exit Sub
' Runtime errors show a generic load error, and Resume Finish clears the error state before
' cleanup.
ErrorHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume Finish
' Input errors found by the checks above arrive here with ErrMes already set, and its text is
' shown in a message box.
ErrorFound:

        Cursor.Current = Cursors.Default
        MsgBox(ErrMes)
    End Sub
End Module
