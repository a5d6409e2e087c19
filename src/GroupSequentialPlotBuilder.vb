' Builds a group-sequential power or sample-size report from the values entered on a panel.
' BuildPassReport reads the panel into a local settings record and parses up to seven parameter
' lists. It walks every combination of their entries as one design row. For each row it either
' takes the power from InitializeStageInputs and BuildDesignReport, or searches for the smallest
' group-1 or group-2 size whose power exceeds the target. The rows, held in designValues,
' lookupIndex, pageValues and notes, then feed either a one-value export or the written report,
' definitions, references and plots.
Partial Module GroupSequentialPlotBuilder

  ''' <summary>
  ''' Every parameter is ByRef, and panelObj is read by fixed index throughout. The per-row work is
  ''' delegated to InitializeStageInputs and BuildDesignReport, which share dozens of locals by
  ''' reference. Looks, designKind, boundaryKind, startValue and the other outputs left by the last
  ''' call are read when the report headings are written. A failure found during parsing or the
  ''' search sets errorText and jumps to ShowError. A runtime error after the On Error line goes to
  ''' ErrHandler instead.
  ''' </summary>
  Public Sub BuildPassReport(ByRef procedureId As Integer, ByRef panelObj() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
    Dim optionIndex As Integer
    Dim meanDiff, resultValue1, totalN As Double
    Dim parmList3() As Double
    Dim sdValue, resultValue2, betaValue As Double
    Dim parmList4() As Double
    Dim reportFlags() As Integer
    Dim designKind As Integer
    Dim chartTitles As PanelObjects.PassChartTitlesType
    Dim statValue1, statValue3 As Double
    Dim label1, label8, label4, label2, label5, label9, label11, label10, label7, label6, label3 As String
    Dim statValue2, statValue4 As Double
    Dim numLooks, converged As Integer
    Dim errorText As String
    Dim reportIndexes() As Integer
    Dim gsDesign As DesignModel.GroupSequentialType
    Dim gsMean As DesignModel.GSMeanType
    Dim gsSubjects() As DesignModel.GSSubjectType
    Dim stepSize As Integer
    Dim report As PanelObjects.HeType
    Dim workValue As Double
    Dim i2, i3, i4, i5, i6, i7 As Object
    Dim lookIndex, lookInt3, lookInt4, lookInt2, lookInt1 As Integer
    Dim looks() As DesignModel.LookType
    Dim boundaryKind As Integer
    Dim parmList1(), parmList2() As Double
    Dim boundValue1, boundValue2, reportDouble1, n1 As Double
    Dim parmList5() As Double
    Dim n2 As Double
    Dim parmList6() As Double
    Dim boundValue3 As Double
    Dim parmList7() As Double
    Dim rulerInt, startValue As Integer
    Dim rowValues As Object
    Dim timeValue1, timeValue2 As Double
    Dim tableInt1 As Integer
    Dim reportDouble2, targetPower, achievedPower, reportDouble3 As Double
    Dim designRulers() As PanelObjects.RulerType
    Dim boundValue4, boundValue5 As Double
    Dim sectionCount As Integer
    Dim levelFlag As Boolean
    Dim tableInt5, tableInt6, tableInt4, tableInt3, tableInt2 As Integer
    Dim notes() As String
    Dim stageTimes() As Double
    Dim settings As PanelObjects.SettingsSetQ
    Dim designInt As Integer
    Dim extraParm As Double
    Dim numPoints As Integer
    Dim minParm, alphaValue, totalNValue As Double
    Dim designValues(,) As Double
    Dim pageMode As Integer
    Dim rangeWidth As Double
    Dim idx, i1 As Integer
    Dim decimalPlaces() As Integer
    Dim lookupIndex(,) As Integer
    Dim defaultCol As Integer
    Dim equalInterval As Pass2023.Enums._YesNo
    Dim iterations, rowIndex As Integer
    Dim rValue, rho, lowerN As Double
    Dim maxN As Integer
    Dim baseN, addN, totalTwoN As Double
    Dim lastIndex As Integer
    Dim deltas() As Integer
    Dim totalDPs As Double
    Dim pageValues(,) As Object
    Dim lastBeta As Double
    Dim flagValues() As Integer
    Dim parmNames() As String
    Dim minValues(), maxValues() As Double
    Dim minEnroll, levelValue As Double
    Dim noteText As String
    Dim headings(), definitions() As String
    Dim reportTitle As String
    Dim sectionTitles() As String
    Dim rulers() As PanelObjects.RulerType
    Dim sectionList() As PanelObjects.SectionListType = New PanelObjects.SectionListType(1) {}
    Dim numGroups, lastRow As Integer
    Dim maxParm, upperN As Double
    Dim searchState As Integer
    Dim plotTitles() As String = New String(1) {}
    Dim ratio As Double
    Dim col, row As Integer

    ' The default of No chooses the shorter table layout; only the option cases that set BCensor
    ' to 1 or 2 switch it to Yes, which adds the two extra group-allocation columns to each report
    ' row.
    equalInterval = Pass2023.Enums._YesNo.No2

    ' Seven lists are parsed, and every per-parameter array below is sized from this count so that
    ' indexes 1 to 7 line up with the designValues columns of the same number.
    settings.PassPlot.NumParameters = 7
    ReDim deltas(settings.PassPlot.NumParameters)
    ReDim decimalPlaces(settings.PassPlot.NumParameters)

    Globals.ProgressCount = 0

    ' The wait cursor stays on through the whole row loop; Bot, ErrHandler and ShowError each put
    ' the default cursor back.
    Cursor.Current = Cursors.WaitCursor

    Globals.ProgressCount = 0

    With panelForm
      ' This note goes to the panel's notes box before the error handler is armed, so a failure
      ' here is not routed to ErrHandler.
      RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
    End With

    ' From here on, a runtime error jumps to ErrHandler, which reports a load error and resumes at
    ' Bot. Input problems the code detects itself use the separate ShowError label instead.
    On Error GoTo ErrHandler

    ' Only slots 1, 4 and 6 are filled: slot 1 becomes the page title, slot 4 heads the ruler
    ' paragraphs, and slot 6 is echoed to the notes box before plotting.
    ReDim sectionTitles(6)
    sectionTitles(1) = StringTable.GetResourceString(1966335)
    sectionTitles(4) = StringTable.GetResourceString(87639)
    sectionTitles(6) = StringTable.GetResourceString(245105)

    ' parmNames gets one slot more than the others because slot 8 holds the label that later
    ' replaces the slot-4 label when column 4 is turned into power.
    ReDim maxValues(settings.PassPlot.NumParameters), minValues(settings.PassPlot.NumParameters), parmNames(settings.PassPlot.NumParameters + 1), flagValues(settings.PassPlot.NumParameters)

    levelValue = MathHelper.ToNumber(panelObj(40).Values2(0))
    ' ValidateLevel may change levelFlag and fills errorText when the level is rejected; any
    ' non-empty text stops the run before any other setting is read.
    RandomSource.ValidateLevel(levelValue, levelFlag, errorText)
    If errorText <> "" Then GoTo ShowError

    '
    'General page entries
    '
    settings.ShowReferences = Math.Abs(panelObj(196).Values2(0))
    ' These five strings, like AVar_Str and BVar_Str later, are trimmed and upper-cased before
    ' they reach the list parsers, so the parsers see one uniform spelling.
    settings.TestString = UCase(Trim(panelObj(2).Values2(0)))
    settings.PowerString = UCase(Trim(panelObj(3).Values2(0)))
    settings.RString = UCase(Trim(panelObj(1381).Values2(0)))
    settings.AlphaString = UCase(Trim(panelObj(8).Values2(0)))
    settings.NString = UCase(Trim(panelObj(9).Values2(0)))

    ' The panel value is a 1-based position into a resource string of digits: Mid takes the one
    ' character at that position and Val turns it into a number. A value of 0 or less skips the
    ' lookup and leaves the field at its default.
    If panelObj(23).Values2(0) > 0 Then settings.BRF = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(23).Values2(0), 1)))
    If panelObj(24).Values2(0) > 0 Then settings.Variability = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(24).Values2(0), 1)))

    ' rValue and rho are not part of the parsed lists; they are passed unchanged to every
    ' BuildDesignReport call.
    rValue = MathHelper.NumVal(panelObj(1010).Values2(0))
    rho = MathHelper.NumVal(panelObj(1118).Values2(0))

    minParm = MathHelper.NumVal(panelObj(1004).Values2(0))
    ' A zero minimum is rejected at once with its own message, before any list is parsed.
    If minParm = 0 Then
      errorText = StringTable.GetResourceString(1934228)
      GoTo ShowError
    End If

    maxParm = MathHelper.NumVal(panelObj(1112).Values2(0))

    numPoints = panelObj(1330).Values2(0)

    minEnroll = MathHelper.NumVal(panelObj(1105).Values2(0))

    extraParm = Val(panelObj(1331).Values2(0))

    rangeWidth = maxParm - minParm

    ' maxN only caps the doubling phase of the sample-size searches. Once a doubled size has
    ' passed it while power is still short, the search stops without refining.
    maxN = CInt(MathHelper.NumVal(panelObj(1045).Values2(0)))

    settings.ShowReport = Math.Abs(panelObj(180).Values2(0))
    settings.ShowDefinitions = Math.Abs(panelObj(20).Values2(0))

    settings.PassPlot.ShowPlots = Math.Abs(panelObj(12).Values2(0))
    settings.PassPlot.Show3VarPlots = Math.Abs(panelObj(56).Values2(0))
    settings.PassPlot.Show4VarPlots = Math.Abs(panelObj(57).Values2(0))

    ' The same panel field sets both the general and the probability decimal places.
    settings.DecimalPlaces = panelObj(46).Values2(0)
    settings.Prob_DecPlaces = panelObj(46).Values2(0)

    settings.TotalN_DecPlaces = panelObj(308).Values2(0)
    settings.Rho_DecPlaces = panelObj(166).Values2(0)

    settings.CA_DecPlaces = panelObj(145).Values2(0)

    settings.Power_DecPlaces = panelObj(331).Values2(0)
    settings.BP_DecPlaces = panelObj(342).Values2(0)

    settings.NumSPF_DecPlaces = panelObj(47).Values2(0)

    settings.NumTimes_DecPlaces = panelObj(343).Values2(0)
    settings.MinDiff_DecPlaces = panelObj(311).Values2(0)

    settings.ClineInc = panelObj(339).Values2(0)
    settings.ClineExt = panelObj(340).Values2(0)

    ' A panel value equal to the resource string means 5000; anything else is converted with CInt
    ' and made non-negative. When the panel flag read next is zero, the count becomes 0 and no
    ' notes are built.
    If panelObj(179).Values2(0) = StringTable.GetResourceString(246387) Then
      settings.NumSim = 5000
    Else
      settings.NumSim = Math.Abs(CInt(panelObj(179).Values2(0)))
    End If

    If Math.Abs(panelObj(28).Values2(0)) = 0 Then settings.NumSim = 0

    settings.PassPlot.DecimalPltProbs = panelObj(47).Values2(0)

    reportTitle = Trim(panelObj(22).Values2(0))

    ' The panel value is zero-based, so 0 gives one group (ABType 4) and anything else goes
    ' through the two-group option switch.
    numGroups = panelObj(1).Values2(0) + 1

    Select Case numGroups

      Case 1
        settings.ABType = 4

      Case Else
        optionIndex = panelObj(323).Values2(0)
        ' Each option sets three things. S0Type decides how column 6 is read: 0 as a second count,
        ' 1 as a multiplier of group 1, 2 as a percentage. BCensor picks labels and decimal places
        ' for column 6, and ABType picks which group size is searched, 5 for group 1 and 6 for
        ' group 2.
        Select Case optionIndex

          Case 0
            settings.ABType = 5
            settings.S0Type = 1
            chartTitles.ARatio = 6
            settings.AVar_Str = StringTable.GetResourceString(2681)
            settings.BVar_Str = StringTable.GetResourceString(21503)
            settings.BCensor = 0

          Case 1
            settings.ABType = 6
            settings.S0Type = 0
            settings.AVar_Str = UCase(Trim(panelObj(320).Values2(0)))
            settings.BVar_Str = StringTable.GetResourceString(2681)
            settings.BCensor = 0

          Case 2
            settings.ABType = 5
            settings.S0Type = 0
            settings.AVar_Str = StringTable.GetResourceString(2681)
            settings.BVar_Str = UCase(Trim(panelObj(321).Values2(0)))
            settings.BCensor = 0

          Case 3
            settings.ABType = 5
            settings.S0Type = 1
            settings.AVar_Str = StringTable.GetResourceString(2681)
            settings.BVar_Str = UCase(Trim(panelObj(322).Values2(0)))
            equalInterval = Pass2023.Enums._YesNo.Yes
            settings.BCensor = 1

          Case 4
            settings.ABType = 5
            settings.S0Type = 2
            settings.AVar_Str = StringTable.GetResourceString(2681)
            settings.BVar_Str = UCase(Trim(panelObj(328).Values2(0)))
            equalInterval = Pass2023.Enums._YesNo.Yes
            settings.BCensor = 2

        End Select

    End Select

    ' Only the one-group path reaches here, since every two-group option sets ABType to 5 or 6.
    ' The same S0Type and BCensor meanings apply, with the strings read from a different set of
    ' panel fields.
    If settings.ABType < 5 Then

      optionIndex = panelObj(313).Values2(0)
      Select Case optionIndex

        Case 0
          settings.S0Type = 1
          chartTitles.ARatio = 6
          settings.AVar_Str = UCase(Trim(panelObj(6).Values2(0)))
          settings.BVar_Str = StringTable.GetResourceString(21503)
          settings.BCensor = 0

        Case 1
          settings.S0Type = 0
          settings.AVar_Str = UCase(Trim(panelObj(317).Values2(0)))
          settings.BVar_Str = UCase(Trim(panelObj(117).Values2(0)))
          settings.BCensor = 0

        Case 2
          settings.S0Type = 1
          settings.AVar_Str = UCase(Trim(panelObj(317).Values2(0)))
          settings.BVar_Str = UCase(Trim(panelObj(118).Values2(0)))
          equalInterval = Pass2023.Enums._YesNo.Yes
          settings.BCensor = 1

        Case Else
          settings.S0Type = 2
          settings.AVar_Str = UCase(Trim(panelObj(329).Values2(0)))
          settings.BVar_Str = UCase(Trim(panelObj(330).Values2(0)))
          equalInterval = Pass2023.Enums._YesNo.Yes
          settings.BCensor = 2

      End Select

    End If

    ' This is called after ABType and S0Type are fixed and before any list is parsed.
    PlotHelpers.SetChartDisplayFlags(2, settings.LookUp_Type, settings.PassPlot, panelObj)

    pageMode = 2

    ReDim rulers(4)

    ' Labels 0 to 4 come from consecutive panel fields; labels 5 and 6 depend on BCensor so they
    ' match how column 6 is read.
    For idx = 0 To 4
      parmNames(idx) = panelObj(150 + idx).Values2(0)
    Next

    Select Case settings.BCensor

      Case 0
        parmNames(5) = panelObj(157).Values2(0)
        parmNames(6) = panelObj(158).Values2(0)

      Case 1
        parmNames(5) = panelObj(157).Values2(0)
        parmNames(6) = panelObj(337).Values2(0)

      Case 2
        parmNames(5) = panelObj(336).Values2(0)
        parmNames(6) = panelObj(338).Values2(0)

    End Select

    parmNames(7) = panelObj(1382).Values2(0)

    parmNames(8) = panelObj(159).Values2(0)

    ' Index n here is the decimal-place count used for designValues column n on the plots; index 6
    ' follows BCensor, just as the label does.
    decimalPlaces(1) = settings.MinDiff_DecPlaces
    decimalPlaces(2) = settings.MinDiff_DecPlaces
    decimalPlaces(3) = settings.NumTimes_DecPlaces
    decimalPlaces(4) = settings.NumSPF_DecPlaces
    decimalPlaces(5) = 0

    Select Case settings.BCensor

      Case 0
        decimalPlaces(6) = 0

      Case 1
        decimalPlaces(6) = settings.ClineInc

      Case 2
        decimalPlaces(6) = settings.ClineExt

    End Select

    decimalPlaces(7) = settings.MinDiff_DecPlaces

    settings.PassPlot.PowerId = 4

    ' Column 4 is later replaced by beta, and power is shown as 1 - beta, so the slot-4 label is
    ' overwritten with the label held in slot 8.
    parmNames(settings.PassPlot.PowerId) = parmNames(settings.PassPlot.NumParameters + 1)

    ' The report record and the layout options are cleared before anything is written, so nothing
    ' carries over from an earlier run on the same form.
    ArgumentBridge.ResetDocument(report)
    Globals.Options2.LayoutPrimary = -1
    Globals.Options2.LayoutSecondary = 0
    Globals.Options2.LayoutTertiary = 0

    ArgumentBridge.ResetPageTitle(report.PageTitle)

    report.PageTitle.Title = sectionTitles(1)

    plotTitles = New String(1) {}

    ' Each parse fills a 1-based list and returns how many entries it holds; that count becomes
    ' deltas(n) and sets the loop range for that parameter. Apart from the input string and slot
    ' number, each call differs only in the two numeric arguments, which for alpha are 1 and 0.
    deltas(1) = FormLauncher.ParseSequence(settings.TestString, 1.0E+200, 0, parmList1, 1, settings.ABType, errorText, "", True, 0)
    If errorText > "" Then GoTo ShowError

    deltas(2) = FormLauncher.ParseSequence(settings.PowerString, 1.0E+200, 0, parmList2, 2, settings.ABType, errorText, "", True, 0)
    If errorText > "" Then GoTo ShowError

    deltas(3) = FormLauncher.ParseSequence(settings.AlphaString, 1, 0, parmList3, 3, settings.ABType, errorText, "", True, 0)
    If errorText > "" Then GoTo ShowError

    ' The fourth list goes through ParseRangeValues rather than ParseSequence and takes no
    ' trailing flag arguments. Its entries land in designValues column 4 and in the defaultCol
    ' copy.
    deltas(4) = FormLauncher.ParseRangeValues(settings.NString, 1, 0, parmList4, 4, settings.ABType, errorText, "")
    If errorText > "" Then GoTo ShowError

    ' An empty group-1 string is replaced with a resource default before parsing. In ABType 5 the
    ' search writes its own n1 into column 5 for every row, so this list mainly sets how many
    ' times each combination repeats.
    If settings.ABType = 5 Then
      If settings.AVar_Str = "" Then
        settings.AVar_Str = StringTable.GetResourceString(2696)
      End If
    End If

    deltas(5) = FormLauncher.ParseSequence(settings.AVar_Str, 1.0E+200, 1, parmList5, 5, settings.ABType, errorText, "", True, 0)
    If errorText > "" Then GoTo ShowError

    ' A zero first entry is replaced by 50 so the first row does not start from a zero group size.
    If parmList5(1) = 0 Then parmList5(1) = 50

    ' Column 6 is parsed under different numeric arguments for each S0Type. A zero first entry
    ' becomes 50 when it is a count and 1 when it is a multiplier or percentage.
    Select Case settings.S0Type

      Case 0

        If settings.ABType = 6 Then
          If settings.BVar_Str = "" Then
            settings.BVar_Str = StringTable.GetResourceString(2696)
          End If
        End If

        deltas(6) = FormLauncher.ParseSequence(settings.BVar_Str, 1.0E+200, 1, parmList6, 6, settings.ABType, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        If parmList6(1) = 0 Then parmList6(1) = 50

      Case 1

        deltas(6) = FormLauncher.ParseSequence(settings.BVar_Str, 1.0E+200, 1.0E-200, parmList6, 6, settings.ABType, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        If parmList6(1) = 0 Then parmList6(1) = 1

      Case Else

        deltas(6) = FormLauncher.ParseSequence(settings.BVar_Str, 99.9999999999999, 1.0E-200, parmList6, 6, settings.ABType, errorText, "", True, 0)
        If errorText > "" Then GoTo ShowError

        If parmList6(1) = 0 Then parmList6(1) = 1

    End Select

    ' The correlation-type list is the only one that accepts negative entries, using symmetric
    ' arguments of plus and minus 1E100.
    deltas(7) = FormLauncher.ParseSequence(settings.RString, 1.0E+100, -1.0E+100, parmList7, 7, settings.ABType, errorText, "", True, 0)
    If errorText > "" Then GoTo ShowError

    ' CDbl on the first factor makes the whole product a Double, so large list sizes cannot
    ' overflow Integer arithmetic. For example, counts 2, 3, 1, 1, 4, 1, 1 give 24 rows; more than
    ' 5000 rows is refused.
    totalDPs = CDbl(deltas(1)) * deltas(2) * deltas(3) * deltas(4) * deltas(5) * deltas(6) * deltas(7)

    If totalDPs > 5000 Then
      errorText = Globals.InfoMessages(600)
      GoTo ShowError
    End If

    ' All three tables are indexed from row 1 to totalDPs, and row 0 is never filled. designValues
    ' runs to column 8 so the original column-4 input survives at defaultCol after column 4
    ' becomes beta.
    ReDim designValues(settings.PassPlot.NumParameters + 1, CInt(totalDPs))
    defaultCol = 8
    ReDim lookupIndex(settings.PassPlot.NumParameters, CInt(totalDPs))
    ReDim pageValues(CInt(totalDPs), 16)

    ' The list counts and the plot parameter choices are handed over before rows are built; the
    ' call receives only the counts, not the parsed values.
    PlotHelpers.AssignTopIndices(settings.PassPlot.NumParameters, deltas, settings.ABType, settings.BRF, settings.Variability, 0)

    ' Notes are kept only for the first NumSim rows. For example, NumSim 5000 with 12 design rows
    ' is cut to 12, so notes has exactly one slot per row.
    If settings.NumSim <> 0 Then
      If settings.NumSim > totalDPs Then settings.NumSim = CInt(totalDPs)
      ReDim notes(settings.NumSim)
    End If

    rowIndex = 0
    lastRow = 0

    ' The seven loops form every combination, with i7 changing fastest. With counts 2,1,1,1,1,1,3,
    ' rows 1 to 3 use i1 = 1 and i7 = 1..3, and rows 4 to 6 use i1 = 2. rowIndex therefore runs
    ' from 1 to totalDPs.
    For i1 = 1 To deltas(1)

      For i2 = 1 To deltas(2)

        For i3 = 1 To deltas(3)

          For i4 = 1 To deltas(4)

            For i5 = 1 To deltas(5)

              For i6 = 1 To deltas(6)

                For i7 = 1 To deltas(7)

                  rowIndex = rowIndex + 1

                  With panelForm
                    ' A progress line with the row number is appended to the notes box for every
                    ' design row.
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1881014) & rowIndex)
                  End With

                  ' lookupIndex records which list entry each parameter used for this row;
                  ' LoadPlotArrays later receives it together with designValues.
                  lookupIndex(1, rowIndex) = i1
                  lookupIndex(2, rowIndex) = i2
                  lookupIndex(3, rowIndex) = i3
                  lookupIndex(4, rowIndex) = i4
                  lookupIndex(5, rowIndex) = i5
                  lookupIndex(6, rowIndex) = i6
                  lookupIndex(7, rowIndex) = i7

                  designValues(1, rowIndex) = parmList1(i1)
                  designValues(2, rowIndex) = parmList2(i2)
                  designValues(3, rowIndex) = parmList3(i3)
                  designValues(4, rowIndex) = parmList4(i4)
                  designValues(5, rowIndex) = parmList5(i5)
                  designValues(6, rowIndex) = parmList6(i6)
                  designValues(7, rowIndex) = parmList7(i7)

                  ' Column 4 is overwritten with beta further down, so the original fourth-list
                  ' value is copied to defaultCol first. It is the source for the column-14 cell
                  ' when ABType is 5 or 6.
                  designValues(defaultCol, rowIndex) = parmList4(i4)

                  Select Case settings.ABType

                    Case 4

                      ' For the one-group design, the stage inputs are set up once and a single
                      ' BuildDesignReport call in mode 0 gives achievedPower. No search is made,
                      ' and column 4 is replaced by beta = 1 - power.
                      InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                      BuildDesignReport(0, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                      If errorText > "" Then GoTo ShowError

                      betaValue = 1 - achievedPower
                      lastBeta = betaValue
                      designValues(4, rowIndex) = betaValue

                    Case 5

                      'Search for the group 1 sample size
                      iterations = 0
                      ' Phase one brackets the answer: starting at 64, n1 doubles while power
                      ' stays below target. At the first size that reaches it, n1 steps back by
                      ' half (first try) or a quarter. For example, 64 short and 128 enough gives
                      ' a step of 32 and a new n1 of 96, halfway back.
                      n1 = 64
                      converged = 0
                      searchState = 0

                      Do
                        iterations = iterations + 1
                        ' Column 5 must hold the trial size before InitializeStageInputs runs,
                        ' because that call reads its inputs from designValues for this row.
                        designValues(5, rowIndex) = n1
                        InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                        BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                        If errorText > "" Then GoTo ShowError

                        If achievedPower < targetPower Then
                          ' When a short result comes from a size already above maxN, searchState
                          ' 2 ends the loop and phases two and three are skipped. n1 is still
                          ' doubled, but column 5 keeps the last evaluated size and achievedPower
                          ' belongs to it.
                          If n1 > maxN Then searchState = 2
                          n1 += n1
                        Else
                          If iterations = 1 Then
                            stepSize = CInt(n1 / 2)
                          Else
                            stepSize = CInt(n1 / 4)
                          End If
                          n1 -= stepSize
                          searchState = 1
                        End If
                      Loop While searchState <= 0

                      If searchState = 1 Then
                        ' Phase two halves the step each pass, moving n1 down when power exceeds
                        ' the target and up otherwise. From a step of 32 the steps run 16, 8, 4,
                        ' 2, 1. CInt rounds halves to even, so a step of 3 becomes 2 and then 1.
                        Do
                          iterations = iterations + 1
                          ' Seeing a step of 1 marks this as the last evaluation. After it, the
                          ' halved step is CInt(0.5) = 0, so n1 stays at the size just evaluated.
                          If stepSize = 1 Then converged = 1
                          designValues(5, rowIndex) = n1
                          InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                          BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                          If errorText > "" Then GoTo ShowError

                          ' The step is halved after evaluating and before choosing a direction,
                          ' so each move is half the distance used to reach the current size.
                          ' upperN and lowerN record the last size above and at-or-below target.
                          stepSize = CInt(stepSize / 2)
                          If achievedPower > targetPower Then
                            upperN = n1
                            n1 -= stepSize
                          Else
                            lowerN = n1
                            n1 += stepSize
                          End If
                        Loop While converged <= 0
                      End If

                      ' If bisection ended on a size that is still short, n1 rises one at a time
                      ' until power strictly exceeds the target. That leaves the smallest size
                      ' above target next to the bisection result, and the final achievedPower
                      ' belongs to it.
                      If converged = 1 Then
                        If achievedPower < targetPower Then
                          Do
                            iterations = iterations + 1
                            n1 += 1
                            designValues(5, rowIndex) = n1
                            InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                            BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                            If errorText > "" Then GoTo ShowError
                          Loop Until achievedPower > targetPower
                        End If
                      End If

                      ' beta comes from the last size evaluated, which is the searched answer when
                      ' the search converged and the capped size otherwise.
                      betaValue = 1 - achievedPower

                    Case 6

                      'Search for the group 2 sample size
                      iterations = 0
                      ' The same three-phase search as for group 1, but over n2, written to column
                      ' 6. With S0Type 1 or 2 that column is later read as a multiplier or
                      ' percentage, not a count.
                      n2 = 64
                      converged = 0
                      searchState = 0

                      Do
                        iterations = iterations + 1
                        designValues(6, rowIndex) = n2
                        InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                        BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                        If errorText > "" Then GoTo ShowError

                        If achievedPower < targetPower Then
                          If n2 > maxN Then searchState = 2
                          n2 += n2
                        Else
                          If iterations = 1 Then
                            stepSize = CInt(n2 / 2)
                          Else
                            stepSize = CInt(n2 / 4)
                          End If
                          n2 -= stepSize
                          searchState = 1
                        End If
                      Loop While searchState <= 0

                      If searchState = 1 Then
                        Do
                          iterations = iterations + 1
                          If stepSize = 1 Then converged = 1
                          designValues(6, rowIndex) = n2
                          InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                          BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                          If errorText > "" Then GoTo ShowError

                          stepSize = CInt(stepSize / 2)
                          If achievedPower > targetPower Then
                            upperN = n2
                            n2 -= stepSize
                          Else
                            lowerN = n2
                            n2 += stepSize
                          End If
                        Loop While converged <= 0
                      End If

                      If converged = 1 Then
                        If achievedPower < targetPower Then
                          Do
                            iterations = iterations + 1
                            n2 += 1
                            designValues(6, rowIndex) = n2
                            InitializeStageInputs(numLooks, lookIndex, rowIndex, timeValue1, timeValue2, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, sdValue, n1, n2, designValues, targetPower, settings)
                            BuildDesignReport(1, targetPower, converged, rowIndex, rValue, rho, minParm, maxParm, numPoints, minEnroll, extraParm, stageTimes, boundValue1, boundValue2, boundValue3, boundValue4, boundValue5, meanDiff, n1, n2, statValue1, statValue2, statValue3, statValue4, achievedPower, totalN, reportDouble1, designInt, reportDouble2, reportDouble3, pageMode, workValue, looks, lookInt1, lookInt2, lookInt3, lookInt4, startValue, levelValue, levelFlag, reportIndexes, reportFlags, errorText, tableInt1, tableInt2, tableInt3, tableInt4, tableInt5, tableInt6, panelObj, rowValues, sectionCount, totalDPs, sectionList, designKind, boundaryKind, label1, label2, label3, label4, label5, label6, label7, label8, label9, label10, label11, resultValue1, resultValue2, sectionTitles, gsSubjects, gsDesign, gsMean, designRulers, panelForm, report)
                            If errorText > "" Then GoTo ShowError
                          Loop Until achievedPower > targetPower
                        End If
                      End If

                      betaValue = 1 - achievedPower

                  End Select

                  ' alpha and the total size are captured now, before row formatting, because the
                  ' rowValues slots read these locals.
                  alphaValue = designValues(3, rowIndex)
                  totalNValue = totalN
                  designValues(4, rowIndex) = betaValue

                  ' Slots 1 to 16 are filled for this row and slot 0 is unused. Slot 1 holds
                  ' power, 2 and 3 the group sizes, 5 total N, 6, 7 and 16 the first, second and
                  ' seventh inputs, 10 beta, 11 the combined size, 12 and 13 the allocation
                  ' values, 14 the complement of defaultCol, and 15 alpha.
                  rowValues = New Object(16) {}

                  ' Power is formatted only when beta is non-negative; otherwise slot 1 stays
                  ' empty in the table and in the notes.
                  If designValues(4, rowIndex) >= 0 Then
                    rowValues(1) = NumberFormatter.FormatValue(1 - designValues(4, rowIndex), settings.Prob_DecPlaces)
                  End If

                  If settings.ABType > 4 Then
                    rowValues(14) = NumberFormatter.FormatValue(1 - designValues(defaultCol, rowIndex), settings.BP_DecPlaces)
                  End If

                  Select Case settings.S0Type

                    ' Both columns are counts here: for example 50 and 100 give a ratio of 2 and a
                    ' combined 150. The -1.7E+308 ratio is used when either count is not positive.
                    ' Slot 11 holds the raw sum, not a formatted string.
                    Case 0
                      rowValues(2) = NumberFormatter.FormatValue(designValues(5, rowIndex), 0)
                      If designValues(5, rowIndex) > 0 And designValues(6, rowIndex) > 0 Then
                        ratio = designValues(6, rowIndex) / designValues(5, rowIndex)
                      Else
                        ratio = -1.7E+308
                      End If
                      rowValues(3) = NumberFormatter.FormatValue(designValues(6, rowIndex), 0)
                      rowValues(11) = designValues(5, rowIndex) + designValues(6, rowIndex)

                    ' Column 6 is a multiplier here. The group-2 size is n1 times it, passed
                    ' through MathHelper.AbsValue and Math.Abs: for example 40 and 1.5 give 60, a
                    ' combined 100 and a slot-13 ratio of 1.5. Slot 3 is skipped when column 6
                    ' holds -1.7E+308.
                    Case 1
                      rowValues(2) = NumberFormatter.FormatValue(designValues(5, rowIndex), 0)
                      If designValues(6, rowIndex) <> -1.7E+308 Then
                        ratio = designValues(6, rowIndex)
                        rowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex) * designValues(6, rowIndex))), 0)
                      End If
                      rowValues(11) = designValues(5, rowIndex) + Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex) * designValues(6, rowIndex)))
                      rowValues(12) = NumberFormatter.FormatValue(designValues(6, rowIndex), settings.CA_DecPlaces)
                      rowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex) * designValues(6, rowIndex))) / designValues(5, rowIndex), settings.CA_DecPlaces)

                    Case 2
                      ' With ABType 5, column 5 is group 1 and column 6 is its percentage of the
                      ' total. For example 30 and 30 give group 2 = 30 × 70 / 30 = 70, a total of
                      ' 100, and slot 13 = 100 × 30 / 100 = 30.
                      If settings.ABType = 5 Then
                        ratio = designValues(6, rowIndex)
                        baseN = designValues(5, rowIndex)
                        addN = Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex) * (100 - designValues(6, rowIndex)) / designValues(6, rowIndex)))
                        totalTwoN = baseN + addN
                        rowValues(2) = NumberFormatter.FormatValue(baseN, 0)
                        rowValues(3) = NumberFormatter.FormatValue(addN, 0)
                        rowValues(11) = NumberFormatter.FormatValue(totalTwoN, 0)
                        rowValues(12) = NumberFormatter.FormatValue(designValues(6, rowIndex), settings.Power_DecPlaces)
                        rowValues(13) = NumberFormatter.FormatValue(100 * baseN / totalTwoN, settings.Power_DecPlaces)
                      Else
                        ' Otherwise column 5 is the total and column 6 the group-1 percentage. For
                        ' example 200 and 40 give group 1 = 80 and group 2 = 120. Slot 2 and slot
                        ' 11 stay numeric here, so slot 3 is computed from the value stored in
                        ' slot 2.
                        ratio = designValues(6, rowIndex)
                        rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(designValues(5, rowIndex)) * designValues(6, rowIndex) / 100))
                        rowValues(3) = Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex)) - rowValues(2))
                        rowValues(11) = Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex)))
                        rowValues(12) = NumberFormatter.FormatValue(designValues(6, rowIndex), settings.Power_DecPlaces)
                        rowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(designValues(5, rowIndex)) * designValues(6, rowIndex) / 100)) / Math.Abs(MathHelper.AbsValue(designValues(5, rowIndex))), settings.Power_DecPlaces)
                      End If

                  End Select

                  rowValues(5) = NumberFormatter.FormatValue(totalNValue, settings.TotalN_DecPlaces)
                  rowValues(15) = NumberFormatter.FormatValue(alphaValue, settings.TotalN_DecPlaces)
                  rowValues(10) = NumberFormatter.FormatValue(designValues(4, rowIndex), settings.Prob_DecPlaces)
                  rowValues(6) = NumberFormatter.FormatValue(designValues(1, rowIndex), settings.Rho_DecPlaces)
                  rowValues(7) = NumberFormatter.FormatValue(designValues(2, rowIndex), settings.Rho_DecPlaces)
                  rowValues(16) = NumberFormatter.FormatValue(designValues(7, rowIndex), settings.Rho_DecPlaces)

                  ' The row's 16 cells are copied into pageValues so the report pass can write
                  ' them after every row has been computed.
                  For col = 1 To 16
                    pageValues(rowIndex, col) = rowValues(col)
                  Next

                  If rowIndex <= settings.NumSim Then

                    ' Each note is assembled from fixed resource text, then label, value and
                    ' suffix pieces taken from the formatted row cells. Notes therefore show the
                    ' same rounding as the table.
                    notes(rowIndex) = StringTable.GetResourceString(1966490)
                    notes(rowIndex) &= StringTable.GetResourceString(1945642)
                    notes(rowIndex) &= StringTable.GetResourceString(1963633)
                    notes(rowIndex) &= StringTable.GetResourceString(1934901)

                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))

                    ' Power is shown as a percentage with two fewer decimal places than the
                    ' probability columns, and left empty when column 6 holds -1.7E+308.
                    If designValues(6, rowIndex) <> -1.7E+308 Then
                      noteText = NumberFormatter.FormatValue((1 - designValues(4, rowIndex)) * 100, settings.Prob_DecPlaces - 2)
                    Else
                      noteText = ""
                    End If
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(250618), noteText, StringTable.GetResourceString(249219))

                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(1935123), rowValues(6), StringTable.GetResourceString(249219))
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(1935132), rowValues(7), StringTable.GetResourceString(249219))
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))

                    ' The difference of the first two inputs is added only when neither holds
                    ' -1.7E+308; otherwise the label is written with an empty value.
                    If Not (designValues(1, rowIndex) = -1.7E+308) And Not (designValues(2, rowIndex) = -1.7E+308) Then
                      noteText = NumberFormatter.FormatValue(designValues(1, rowIndex) - designValues(2, rowIndex), settings.Rho_DecPlaces)
                    Else
                      noteText = ""
                    End If
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(265128), noteText, StringTable.GetResourceString(249219))

                    ' looks(0) here comes from the latest BuildDesignReport call for this row, so
                    ' the hypothesis and stage-count text reflect this row's design.
                    If looks(0).AlternativeHypo = 0 Then
                      noteText = StringTable.GetResourceString(250650)
                    Else
                      noteText = StringTable.GetResourceString(250657)
                    End If
                    notes(rowIndex) = NumberFormatter.BuildIndexedLabel(0, notes(rowIndex), StringTable.GetResourceString(265336), noteText)

                    noteText = looks(0).NumStages.ToString()
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(260119), noteText, StringTable.GetResourceString(249219))

                    If designKind = 0 Then
                      noteText = StringTable.GetResourceString(1935141)
                    Else
                      noteText = StringTable.GetResourceString(1935210)
                    End If
                    notes(rowIndex) = NumberFormatter.AppendText(notes(rowIndex), StringTable.GetResourceString(1935263), noteText, StringTable.GetResourceString(249219))

                  End If

                Next

              Next

            Next

          Next

        Next

      Next

    Next

    ' When export is enabled, only the power of row 1 is passed on, and the report, notes section,
    ' references and plots are all skipped.
    If Globals.Flags.IsEnabled Then

      Globals.Flags.ExportPlot(procedureId, 1 - designValues(4, 1))

    Else

      If settings.ShowReport = 1 Then

        lastRow = 0

        ' Rows are written in rowIndex order. lastRow, reset to 0 just above, makes the title
        ' block and column headers appear once, before the first row.
        For row = 1 To CInt(totalDPs)

          If lastRow = 0 Then

            report.PageTitle.Line1a = reportTitle
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
            ' The panel's input values are written under the title before the design-specific
            ' subheadings.
            ArgumentBridge.WritePanelValue(panelObj, report, True, "")

            ' Headings use looks(0) as left by the last BuildDesignReport call, so they describe
            ' the final row's design.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, report, 3)

            ' Each design code adds a subheading only for the boundary records it uses, and only
            ' when that record reports skipped looks. The shown value is read directly from the
            ' matching panel field.
            Select Case looks(0).GSDesign

              Case 1
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If

              Case 2
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If

              Case 3
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObj(1059).Values2(0), 0, report, 3)
                End If

              Case 4
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If

              Case 5
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If

              Case 6
                If looks(0).BE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObj(1058).Values2(0), 0, report, 3)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObj(1059).Values2(0), 0, report, 3)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObj(1061).Values2(0), 0, report, 3)
                End If

              Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If

              Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If

              Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObj(1060).Values2(0), 0, report, 3)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObj(1061).Values2(0), 0, report, 3)
                End If

            End Select

            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)

            ' When designKind is 0 the boundary names for the design code are listed. Any other
            ' kind writes one fixed label and value pair. Design codes outside 1 to 9 add nothing.
            If designKind = 0 Then

              Select Case looks(0).GSDesign

                Case 1
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)

                Case 2
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)

                Case 3
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)

                Case 4
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)

                Case 5
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)

                Case 6
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)

                Case 7
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)

                Case 8
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)

                Case 9
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                  ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)

                Case Else

              End Select

            Else
              ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, 3)
            End If

            ' startValue is the value BuildDesignReport left for the final row, written with no
            ' decimals.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(startValue, 0), 0, report, 3)

            ArgumentBridge.AddFirstSubheading(RandomSource.DescribeLevel(levelValue, levelFlag, StringTable.GetResourceString(102516)), 2, report, 3)

            ' Two header rows are written: a group-label row over a column-name row. ABType 5 or 6
            ' adds one leading column for the slot-14 cell. BCensor 1 and 2 add two allocation
            ' columns whose names depend on BCensor.
            Select Case settings.BCensor

              Case 0

                If settings.ABType > 4 Then
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                Else
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                End If

              Case 1

                If settings.ABType > 4 Then
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                Else
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                End If

              Case 2

                If settings.ABType > 4 Then
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                Else
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                  ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(922808), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                End If

            End Select

            ' Highlighting marks the searched or solved columns. For two groups, optionIndex is
            ' the last value read from the two-group switch: 1 and 2 each highlight one size
            ' column, and any other value highlights both.
            Select Case settings.ABType

              Case 4
                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)

              Case Else
                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)

                Select Case optionIndex

                  Case 1
                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)

                  Case 2
                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)

                  Case Else
                    ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, report)

                End Select

            End Select

            lastRow = 1

          End If

          ' Cell order must match the header row written above. With equalInterval Yes and ABType
          ' 5 or 6, twelve cells are written: 14, 1, 2, 3, 11, 12, 13, 6, 7, 16, 15, 5. Without
          ' the allocation columns, 12 and 13 are dropped.
          If equalInterval = Pass2023.Enums._YesNo.Yes Then
            If settings.ABType > 4 Then
              ArgumentBridge.InvokeLateBound(pageValues(row, 14), 2, pageValues(row, 1), 2, pageValues(row, 2), 2, pageValues(row, 3), 2, pageValues(row, 11), 2, pageValues(row, 12), 2, pageValues(row, 13), 2, pageValues(row, 6), 2, pageValues(row, 7), 2, pageValues(row, 16), 2, pageValues(row, 15), 2, pageValues(row, 5), 2, report, "", 0)
            Else
              ArgumentBridge.InvokeLateBound(pageValues(row, 1), 2, pageValues(row, 2), 2, pageValues(row, 3), 2, pageValues(row, 11), 2, pageValues(row, 12), 2, pageValues(row, 13), 2, pageValues(row, 6), 2, pageValues(row, 7), 2, pageValues(row, 16), 2, pageValues(row, 15), 2, pageValues(row, 5), 2, report, "", 0)
            End If
          ElseIf settings.ABType > 4 Then
            ArgumentBridge.InvokeLateBound(pageValues(row, 14), 2, pageValues(row, 1), 2, pageValues(row, 2), 2, pageValues(row, 3), 2, pageValues(row, 11), 2, pageValues(row, 6), 2, pageValues(row, 7), 2, pageValues(row, 16), 2, pageValues(row, 15), 2, pageValues(row, 5), 2, report, "", 0)
          Else
            ArgumentBridge.AppendNumberedValues(pageValues(row, 1), 2, pageValues(row, 2), 2, pageValues(row, 3), 2, pageValues(row, 11), 2, pageValues(row, 6), 2, pageValues(row, 7), 2, pageValues(row, 16), 2, pageValues(row, 15), 2, pageValues(row, 5), 2, report, "", 0)
          End If

        Next

        If settings.ShowDefinitions <> 0 Then

          ' All sixteen texts are gathered first, and then a subset is copied into headings in
          ' table order. Slots 1 and 10 depend on boundaryKind and stay empty for any value other
          ' than 0 or 1.
          definitions = New String(15) {}
          definitions(0) = StringTable.GetResourceString(154765)
          If boundaryKind = 0 Then
            definitions(1) = StringTable.GetResourceString(1936296)
          ElseIf boundaryKind = 1 Then
            definitions(1) = StringTable.GetResourceString(1936696)
          End If
          definitions(2) = StringTable.GetResourceString(1963744)
          definitions(3) = StringTable.GetResourceString(1963930)
          definitions(4) = StringTable.GetResourceString(1966780)
          definitions(6) = StringTable.GetResourceString(1937782)
          definitions(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
          definitions(8) = StringTable.GetResourceString(1964428)
          definitions(9) = StringTable.GetResourceString(1938016)
          If boundaryKind = 0 Then
            definitions(10) = StringTable.GetResourceString(1938166)
          ElseIf boundaryKind = 1 Then
            definitions(10) = StringTable.GetResourceString(1938576)
          End If
          definitions(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
          definitions(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
          definitions(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
          definitions(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
          definitions(15) = StringTable.GetResourceString(1946241)

          ' The heading order mirrors the table columns. The ABType 5 and 6 cases add definition 9
          ' for the leading column, and allocation layouts insert two extra definitions: 11 and 12
          ' for multipliers, 13 and 14 otherwise. S0Type 1 with optionIndex 0 uses the count
          ' layout.
          Select Case settings.S0Type

            Case 0
              If settings.ABType > 4 Then
                lastIndex = 9
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(9)
                headings(2) = definitions(1)
                headings(3) = definitions(2)
                headings(4) = definitions(8)
                headings(5) = definitions(3)
                headings(6) = definitions(4)
                headings(7) = definitions(15)
                headings(8) = definitions(6)
                headings(9) = definitions(10)
              Else
                lastIndex = 8
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(1)
                headings(2) = definitions(2)
                headings(3) = definitions(8)
                headings(4) = definitions(3)
                headings(5) = definitions(4)
                headings(6) = definitions(15)
                headings(7) = definitions(6)
                headings(8) = definitions(10)
              End If

            Case 1
              If optionIndex = 0 Then
                If settings.ABType > 4 Then
                  lastIndex = 9
                  ReDim headings(lastIndex)
                  headings(0) = definitions(0)
                  headings(1) = definitions(9)
                  headings(2) = definitions(1)
                  headings(3) = definitions(2)
                  headings(4) = definitions(8)
                  headings(5) = definitions(3)
                  headings(6) = definitions(4)
                  headings(7) = definitions(15)
                  headings(8) = definitions(6)
                  headings(9) = definitions(10)
                Else
                  lastIndex = 8
                  ReDim headings(lastIndex)
                  headings(0) = definitions(0)
                  headings(1) = definitions(1)
                  headings(2) = definitions(2)
                  headings(3) = definitions(8)
                  headings(4) = definitions(3)
                  headings(5) = definitions(4)
                  headings(6) = definitions(15)
                  headings(7) = definitions(6)
                  headings(8) = definitions(10)
                End If
              ElseIf settings.ABType > 4 Then
                lastIndex = 11
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(9)
                headings(2) = definitions(1)
                headings(3) = definitions(2)
                headings(4) = definitions(8)
                headings(5) = definitions(11)
                headings(6) = definitions(12)
                headings(7) = definitions(3)
                headings(8) = definitions(4)
                headings(9) = definitions(15)
                headings(10) = definitions(6)
                headings(11) = definitions(10)
              Else
                lastIndex = 10
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(1)
                headings(2) = definitions(2)
                headings(3) = definitions(8)
                headings(4) = definitions(11)
                headings(5) = definitions(12)
                headings(6) = definitions(3)
                headings(7) = definitions(4)
                headings(8) = definitions(15)
                headings(9) = definitions(6)
                headings(10) = definitions(10)
              End If

            Case Else
              If settings.ABType > 4 Then
                lastIndex = 11
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(9)
                headings(2) = definitions(1)
                headings(3) = definitions(2)
                headings(4) = definitions(8)
                headings(5) = definitions(13)
                headings(6) = definitions(14)
                headings(7) = definitions(3)
                headings(8) = definitions(4)
                headings(9) = definitions(15)
                headings(10) = definitions(6)
                headings(11) = definitions(10)
              Else
                lastIndex = 10
                ReDim headings(lastIndex)
                headings(0) = definitions(0)
                headings(1) = definitions(1)
                headings(2) = definitions(2)
                headings(3) = definitions(8)
                headings(4) = definitions(13)
                headings(5) = definitions(14)
                headings(6) = definitions(3)
                headings(7) = definitions(4)
                headings(8) = definitions(15)
                headings(9) = definitions(6)
                headings(10) = definitions(10)
              End If

          End Select

          ' lastIndex is the highest headings index just filled, so the count handed over matches
          ' the array.
          ArgumentBridge.AddDefinitionLines(lastIndex, headings, report)

        End If

        ' Page layout, precision and margin settings are applied once, after every row and
        ' definition is in the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

      End If

      ' The notes section is written even when the table is switched off. It receives the notes
      ' array, the capped NumSim count and the current lastRow value.
      DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, notes, settings.NumSim, lastRow, rulers(1), reportTitle, report)

      ' References are a fixed block of four resource strings, written only when the panel flag is
      ' non-zero.
      If settings.ShowReferences <> 0 Then
        lastIndex = 3
        ReDim headings(lastIndex)
        headings(0) = StringTable.GetResourceString(87650)
        headings(1) = StringTable.GetResourceString(1939108)
        headings(2) = StringTable.GetResourceString(1939378)
        headings(3) = StringTable.GetResourceString(1939618)
        DropoutTables.WriteGroupHeader(lastIndex, headings, report, False)
      End If

      If settings.PassPlot.ShowPlots = 1 Or settings.PassPlot.Show3VarPlots = 1 Or settings.PassPlot.Show4VarPlots = 1 Then

        ' Plot settings are filled once and then shared by all three plot kinds. Column 5 is the
        ' group-1 size, column 6 the second value, and the sample-size and R types come from
        ' BCensor and S0Type.
        chartTitles.TestName = parmNames(0)
        settings.PassPlot.ProcIDNum = CType(procedureId, Pass2023.Enums.ProcId)
        settings.PassPlot.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
        settings.PassPlot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
        settings.PassPlot.SampleSize1Index = 5
        settings.PassPlot.iN2_R_Perc = 6
        settings.PassPlot.SampleSizeType = CType(settings.BCensor, Pass2023.Enums._SampleSizeType)
        settings.PassPlot.DisplayTotalN = Math.Abs(panelObj(101).Values2(0))
        settings.PassPlot.TotalNTitle = panelObj(336).Values2(0)
        settings.PassPlot.UseR = CType(settings.S0Type, Pass2023.Enums._UseRType)
        ' LoadPlotArrays receives the full design table, the per-row list indexes, labels and
        ' decimal places. It must run before any ApplyPlotOption call, since each plot reads from
        ' PassPlot.
        settings.PassPlot.LoadPlotArrays(totalDPs, deltas, decimalPlaces, lookupIndex, designValues, parmNames, chartTitles, parmList4, True)

        'Scatter plot
        settings.PassPlot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
        ' Each plot kind sets its own axes and then calls ApplyPlotOption. The y axis is the
        ' ABType column, and x and legend use the same digit-string lookup as BRF and Variability,
        ' with 0 when the panel field is not positive.
        settings.PassPlot.iYAxisParm = settings.ABType
        If panelObj(23).Values2(0) > 0 Then
          settings.PassPlot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(23).Values2(0), 1)))
        Else
          settings.PassPlot.iXAxisParm = 0
        End If
        If panelObj(24).Values2(0) > 0 Then
          settings.PassPlot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(24).Values2(0), 1)))
        Else
          settings.PassPlot.iLegendParm = 0
        End If
        settings.PassPlot.Interactive = panelObj(25).Values2(0)
        settings.PassPlot.ShowWhen = CType(panelObj(70).Values2(0), ChartBuilder.ShowWhenMode)
        ChartBuilder.ApplyPlotOption(panelObj(17).Values2(0), settings.PassPlot, panelForm)

        'Line plot
        settings.PassPlot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
        ' The line plot also sets a z axis. It and the bar plot read the same three panel fields
        ' for their axes, and differ only in subtype, interactive flag, show-when mode and option
        ' field.
        settings.PassPlot.iYAxisParm = settings.ABType
        If panelObj(62).Values2(0) > 0 Then
          settings.PassPlot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(62).Values2(0), 1)))
        Else
          settings.PassPlot.iXAxisParm = 0
        End If
        If panelObj(63).Values2(0) > 0 Then
          settings.PassPlot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(63).Values2(0), 1)))
        Else
          settings.PassPlot.iZAxisParm = 0
        End If
        If panelObj(64).Values2(0) > 0 Then
          settings.PassPlot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(64).Values2(0), 1)))
        Else
          settings.PassPlot.iLegendParm = 0
        End If
        settings.PassPlot.Interactive = panelObj(53).Values2(0)
        settings.PassPlot.ShowWhen = CType(panelObj(71).Values2(0), ChartBuilder.ShowWhenMode)
        ChartBuilder.ApplyPlotOption(panelObj(52).Values2(0), settings.PassPlot, panelForm)

        'Bar plot
        settings.PassPlot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
        settings.PassPlot.iYAxisParm = settings.ABType
        If panelObj(62).Values2(0) > 0 Then
          settings.PassPlot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(62).Values2(0), 1)))
        Else
          settings.PassPlot.iXAxisParm = 0
        End If
        If panelObj(63).Values2(0) > 0 Then
          settings.PassPlot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(63).Values2(0), 1)))
        Else
          settings.PassPlot.iZAxisParm = 0
        End If
        If panelObj(64).Values2(0) > 0 Then
          settings.PassPlot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1966475), panelObj(64).Values2(0), 1)))
        Else
          settings.PassPlot.iLegendParm = 0
        End If
        settings.PassPlot.Interactive = panelObj(55).Values2(0)
        settings.PassPlot.ShowWhen = CType(panelObj(72).Values2(0), ChartBuilder.ShowWhenMode)
        ChartBuilder.ApplyPlotOption(panelObj(54).Values2(0), settings.PassPlot, panelForm)

      End If

      ' The same three flags are tested again to decide whether the plot section is laid out in
      ' the report.
      If settings.PassPlot.ShowPlots = 1 Or settings.PassPlot.Show3VarPlots = 1 Or settings.PassPlot.Show4VarPlots = 1 Then

        With panelForm
          RtfFormatting.AppendText(.RichTextBox_Notes, sectionTitles(6))
        End With

        report.PictureSizeFlag = 1
        report.FirstSectionTitle = 1

        ' An empty line is added only when a table was written, to separate it from the plots.
        If settings.ShowReport = 1 Then
          ArgumentBridge.WriteEmptyLine(report)
        End If

        ArgumentBridge.LayoutRulers(settings.PassPlot, rulers, report, StringTable.GetResourceString(87639))

        ' rulerInt is passed without having been set in this routine, and the ruler, section list
        ' and section count state is shared with the ReadSectionLists call below.
        ArgumentBridge.WriteRulerParagraphs(rulerInt, sectionTitles(4), 4, 4, 1, plotTitles, sectionCount, sectionTitles, rulers, sectionList, report)

      End If

      ' The section lists are read back after all sections are written, and only then is the
      ' report shown in the panel notes.
      ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, sectionTitles)
      panelForm.ShowPanelNotes(panelObj(90).Values2(0), report)

    End If

' Normal completion and ErrHandler both end here, turning editing back on and restoring the
' cursor.
Bot:
    ArgumentBridge.EnableEditing(True)

    Cursor.Current = Cursors.Default

    Exit Sub

' Any runtime error after arming shows a general load error; Resume clears the error state and
' continues at Bot.
ErrHandler:
    Cursor.Current = Cursors.Default
    SeriesSpecParser.ShowLoadError()

    Resume Bot

' Input errors detected by the code land here. The message is shown and the sub ends without
' passing through Bot, so EnableEditing is not called on this path.
ShowError:
    Cursor.Current = Cursors.Default
    MsgBox(errorText)

  End Sub

End Module
