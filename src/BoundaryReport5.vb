' Runs one two-group study over a grid of parameter values and builds the report from the results
' in two passes. BuildReport reads every setting from Panel by fixed index, parses up to nine
' value lists, and walks their Cartesian product. Each grid point goes through ComputeStageValues
' and RunDesign, either once or repeatedly while a doubling-then-bisection search adjusts one
' sample-size row. Three stores share one point numbering: Z for numbers, IndexArray for list
' positions and reportRows for formatted cells. Once the grid is complete, reportRows feeds the
' table, while Z and IndexArray feed the plots.
Partial Module BoundaryReport5
    ''' <summary>
    ''' Builds the binary-endpoint group-sequential report. It reads the settings from Panel and
    ''' expands up to nine parameter lists into a grid of at most 5000 points. For each point it
    ''' either computes power (SolveFor 6) or searches for the sample size that reaches the target
    ''' power (SolveFor 7 or 8). It stores each point as a row of report cells, then writes the
    ''' iteration table, summary, notes and plots into report. Validation failures set ErrorString and
    ''' jump to Errhand2. Runtime errors after the On Error line jump to Errhand.
    ''' </summary>
    Public Sub BuildReport(ByRef Index As Integer, ByRef Panel() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        ' itemp2 keeps the sample-size layout chosen from the panel after setup ends. It later
        ' picks the highlighted columns and the definition list.
        Dim itemp2 As Integer
        Dim Treatment_R, BE1, ControlMinute As Double
        Dim CovA() As Double
        Dim BaseRate, BE2, r1 As Double
        Dim CovB() As Double
        Dim Idx2() As Integer
        Dim critBenefit As Integer
        Dim ChartTitles As PanelObjects.PassChartTitlesType
        Dim Sample1Mean, Sample1SD As Double
        Dim TestTitleStr, SubTitleStr, TxtStr, DesignTitle, IDNotes, TempDT, Lo2, Lo3, Lo4, AltString As String
        Dim Sample2Mean, Sample2SD As Double
        Dim StageIndex, Converged As Integer
        Dim ErrorString As String
        Dim Idx1() As Integer
        Dim GroupSeq As DesignModel.GroupSequentialType
        Dim GSMean As DesignModel.GSMeanType
        Dim Subject() As DesignModel.GSSubjectType
        Dim StepSize As Integer
        Dim report As PanelObjects.HeType
        Dim GSBound_crit As Double
        ' These are the loop counters for parameters 2 to 9. They are declared As Object, so they
        ' are late-bound, but they still hold the integers 1 to each list's count and index the
        ' lists normally.
        Dim ID1, ID2, ID3, ID4, ID5, ID6, ID7, ID8 As Object
        Dim NumLooks, NumRow, Num, NumColumns, NumRows As Integer
        Dim PlotArray() As DesignModel.LookType
        Dim critDirection As Integer
        Dim List1(), List2() As Double
        Dim NP1MinusNPStar1, NP2R1MinusNP_R_Star1, TestStat, Param7Value As Double
        Dim List7() As Double
        Dim Param8Value As Double
        Dim List8() As Double
        Dim NP1MinusNPStar2 As Double
        Dim List9() As Double
        Dim NumPlots, NumIterations As Integer
        Dim RowValues As Object
        Dim ControlRate, NullReturnRate As Double
        Dim CurrentRow As Integer
        Dim DesPower, GSBound_Prob As Double
        Dim Rulers() As PanelObjects.RulerType
        Dim NP2R1MinusNP_R_Star2 As Double
        Dim List3() As Double
        Dim ControlRatio As Double
        Dim List4() As Double
        Dim row_num As Integer
        Dim ObjectiveFlag As Boolean
        Dim RowTitle, ColCount, LenRow2, LenRow1, Denom As Integer
        Dim PowerScreenResults() As String
        Dim DesignSettings As PanelObjects.SettingsSetQ
        Dim X1_Min, X2_Min As Double
        Dim Z(,) As Double
        Dim iSampSzType, i1, Row As Integer
        Dim iWhichSS() As Integer
        Dim IndexArray(,) As Integer
        Dim RRIndex As Integer
        Dim UseRatio As Pass2023.Enums._YesNo
        Dim TotN, NumDispPts As Integer
        Dim LowerN As Double
        Dim ScreenLimit As Integer
        Dim ControlIncidence, k2, k3 As Double
        Dim NumCol As Integer
        Dim iNumSS() As Integer
        Dim NumComputed As Double
        Dim reportRows(,) As Object
        Dim LastBeta As Double
        Dim StartList() As Integer
        Dim InputList() As String
        Dim AltReturnRate(), NullRR() As Double
        Dim StudyObjective As Double
        Dim TempStr As String
        Dim ColumnHead(), FN2() As String
        Dim tstr As String
        Dim Subtitle() As String
        Dim RulerList() As PanelObjects.RulerType
        Dim section_list(1) As PanelObjects.SectionListType
        Dim SolveIndex, ctot As Integer
        Dim UpperN As Double
        Dim SearchState As Integer
        Dim HeaderNote(1) As String
        ' UseRatio stays No2 unless a layout with a ratio or percentage is chosen below. It is set
        ' to Yes exactly when SampleSizeType becomes 1 or 2, so the header rows (chosen by
        ' SampleSizeType) and the data rows (chosen by UseRatio) keep the same columns.
        UseRatio = Pass2023.Enums._YesNo.No2
        ' Nine parameters map one-to-one to Z rows 1 to 9 and to List1 to List9, with CovA and
        ' CovB acting as lists 5 and 6.
        DesignSettings.PlotInfo.NumParameters = 9

        ' iNumSS holds each parameter's list length and iWhichSS a per-parameter display setting
        ' for the plots. Both are filled from index 1.
        ReDim iNumSS(DesignSettings.PlotInfo.NumParameters)
        ReDim iWhichSS(DesignSettings.PlotInfo.NumParameters)
        Globals.ProgressCount = 0
        ' The wait cursor is restored on the normal exit and in both error handlers.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        Dim groupRatio As Double
        Dim CurrentIteration As Integer
        With panelForm
            ' A status message goes into the notes box before any work starts. The grid loop later
            ' adds one progress line per point to the same box.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        ' From here on, any runtime error jumps to Errhand, which shows a generic load error.
        ' Validation failures are sent to Errhand2 by hand, so the user sees the specific
        ' ErrorString instead.
        On Error GoTo Errhand
        ' Only slots 1, 4 and 6 are filled. Slot 1 becomes the page title, slot 4 the heading for
        ' the plot paragraphs, and slot 6 the note added before plotting. The whole array is also
        ' passed to RunDesign, WriteRulerParagraphs and ReadSectionLists.
        ReDim Subtitle(6)
        Subtitle(1) = "Treatment Groups Defined by Delta-Change"
        Subtitle(4) = "Binary Endpoint"
        Subtitle(6) = "Treatment Difference"
        ' InputList has one slot more than the parameter count. Slot NumParameters + 1, which is
        ' 10, holds the power label; it is copied into slot 6 once row 6 becomes the result row.
        ReDim NullRR(DesignSettings.PlotInfo.NumParameters), AltReturnRate(DesignSettings.PlotInfo.NumParameters), InputList(DesignSettings.PlotInfo.NumParameters + 1), StartList(DesignSettings.PlotInfo.NumParameters)
        ' The objective is parsed and checked before any other setting is read. A non-empty
        ' ErrorString from the check ends the build with that message.
        StudyObjective = MathHelper.ParseObjective(Panel(40).Values2(0))
        RandomSource.CheckObjective(StudyObjective, ObjectiveFlag, ErrorString)
        If ErrorString <> "" Then GoTo Errhand2
        ' Math.Abs turns a stored -1 into 1. Later tests against 1 or non-zero then behave the
        ' same whichever sign the panel uses for an on state. The same pattern is used for the
        ' other on/off settings below.
        DesignSettings.ShowNotes = Math.Abs(Panel(196).Values2(0))
        ' The nine parameter texts are trimmed and upper-cased before parsing. The panel order is
        ' not the parameter order: parameter 9 comes from Panel(1324), parameters 5 and 6 from
        ' Panel(8) and Panel(9), and parameters 3 and 4 from Panel(10) and Panel(11).
        DesignSettings.Param1Str = UCase(Trim(CStr(Panel(2).Values2(0))))
        DesignSettings.Param2Str = UCase(Trim(CStr(Panel(3).Values2(0))))
        DesignSettings.Param9Str = UCase(Trim(CStr(Panel(1324).Values2(0))))
        DesignSettings.Param5Str = UCase(Trim(CStr(Panel(8).Values2(0))))
        DesignSettings.Param6Str = UCase(Trim(CStr(Panel(9).Values2(0))))
        DesignSettings.Param3Str = UCase(Trim(CStr(Panel(10).Values2(0))))
        DesignSettings.Param4Str = UCase(Trim(CStr(Panel(11).Values2(0))))
        ' When the fourth parameter's text contains A/R1 or K*R1, it is not parsed as a list.
        ' UseAR1 = 1 then gives parameter 4 a single zero-valued entry through the UseAR1 branch
        ' further down.
        If InStr(DesignSettings.Param4Str, "A/R1") > 0 Or InStr(DesignSettings.Param4Str, "K*R1") > 0 Then
            DesignSettings.UseAR1 = 1 'A/R1
        Else
            DesignSettings.UseAR1 = 0
        End If
        ' Mid takes the digit at the chosen position of 1234567, so a selection of 3 gives 3. A
        ' selection above 7 makes Mid return an empty string, and Val of that is 0. A selection of
        ' 0 or less leaves XAxisIndex unchanged.
        If Panel(23).Values2(0) > 0 Then DesignSettings.XAxisIndex = Val(Mid("1234567", CInt(Panel(23).Values2(0)), 1))
        If Panel(24).Values2(0) > 0 Then DesignSettings.LegendIndex = Val(Mid("1234567", CInt(Panel(24).Values2(0)), 1))
        ' ScreenLimit bounds the doubling phase of both sample-size searches. Once a tried size
        ' above it still falls short of the target power, the search stops at that size.
        ScreenLimit = CInt(MathHelper.ToNumber(Panel(1045).Values2(0)))
        DesignSettings.ShowIterationTable = CInt(Math.Abs(Panel(180).Values2(0))) 'Iteration Table
        DesignSettings.ShowDefinitions = CInt(Math.Abs(Panel(20).Values2(0)))
        With DesignSettings.PlotInfo
            .ShowPlots = CInt(Math.Abs(Panel(12).Values2(0)))
            .Show3VarPlots = CInt(Math.Abs(Panel(56).Values2(0)))
            .Show4VarPlots = CInt(Math.Abs(Panel(57).Values2(0)))
        End With
        ' DecimalPlaces and DecimalProbs both come from Panel(46). DecimalPltProbs below shares
        ' Panel(47) with DecimalTotalN.
        DesignSettings.DecimalPlaces = CInt(Panel(46).Values2(0))
        DesignSettings.DecimalProbs = CInt(Panel(46).Values2(0))
        DesignSettings.DecimalCrit = CInt(Panel(308).Values2(0)) 'crit
        DesignSettings.DecimalDelta = CInt(Panel(166).Values2(0))
        DesignSettings.DecimalNcStr = CInt(Panel(309).Values2(0)) 'ncstr
        DesignSettings.DecimalAR1 = CInt(Panel(145).Values2(0)) 'a/r1 dec places
        DesignSettings.DecimalAR1Pct = CInt(Panel(331).Values2(0))
        DesignSettings.DecimalAR1R = CInt(Panel(342).Values2(0))
        DesignSettings.DecimalTotalN = CInt(Panel(47).Values2(0)) '# of Decimal places for total n
        DesignSettings.AltFlag = CInt(Panel(343).Values2(0)) 'alt_flg
        DesignSettings.DecimalNP2 = CInt(Panel(311).Values2(0)) 'np2 val for delta-change
        DesignSettings.DecimalNP2R = CInt(Panel(312).Values2(0)) 'np2 ar_1_r val for delta-change
        DesignSettings.DecimalR2 = CInt(Panel(339).Values2(0)) 'R2 val for ratio1
        DesignSettings.DecimalRatioR2 = CInt(Panel(340).Values2(0)) 'ratio1_r2_val
        ' The sentinel text sets NumSkip to 5000, the largest grid allowed, which is later clipped
        ' to the real point count. Any other value uses its absolute value. NumSkip is the number
        ' of leading grid points that get a summary string.
        If Panel(179).Values2(0) = "THIS IS AN ERROR VALUE" Then
            DesignSettings.NumSkip = 5000
        Else
            DesignSettings.NumSkip = Math.Abs(CInt(Panel(179).Values2(0))) 'skip value
        End If

        ' A zero in Panel(28) turns the summary strings off completely, whatever Panel(179) holds.
        If Math.Abs(Panel(28).Values2(0)) = 0 Then
            DesignSettings.NumSkip = 0
        End If

        DesignSettings.PlotInfo.DecimalPltProbs = CInt(Panel(47).Values2(0))
        ' tstr is used twice later: as Line1a of the page title when the iteration table starts,
        ' and as the title argument of the summary section.
        tstr = Trim(CStr(Panel(22).Values2(0)))
        'Create the initial sample size list information and select the
        'power and alpha-error for the iteration table if it exists
        SolveIndex = Panel(1).Values2(0) + 1
        ' SolveFor 7 searches the value in Z row 7 and SolveFor 8 the value in Z row 8. Each case
        ' gives the searched text a placeholder, TBD or N/A, and reads the other from its panel.
        ' UseR fixes how rows 7 and 8 become group sizes in the row code: 0 means two counts, 1 a
        ' count and a multiplier, and 2 a count or total plus a percentage.
        Select Case SolveIndex
            Case 1
                DesignSettings.SolveFor = 6
            Case Else
                ' The value read here stays in itemp2 and is read again when columns are
                ' highlighted and definition lines are chosen.
                itemp2 = CInt(Panel(323).Values2(0))
                Select Case itemp2
                    Case 0 ' Control SS
                        DesignSettings.SolveFor = 7
                        DesignSettings.UseR = 1
                        ChartTitles.ARatio = 8
                        DesignSettings.Param7Str = "N/A"
                        DesignSettings.Param8Str = "TBD"
                        DesignSettings.SampleSizeType = 0

                    Case 1 '1. Treatment SS fixed
                        ' This is the only layout that searches row 8, and it always uses UseR 0.
                        ' So the SolveFor 8 branch of the grid loop always treats rows 7 and 8 as
                        ' two plain counts.
                        DesignSettings.SolveFor = 8
                        DesignSettings.UseR = 0
                        DesignSettings.Param7Str = UCase(Trim(CStr(Panel(320).Values2(0))))
                        DesignSettings.Param8Str = "N/A"
                        DesignSettings.SampleSizeType = 0

                    Case 2 '2. Control SS fixed
                        DesignSettings.SolveFor = 7
                        DesignSettings.UseR = 0
                        DesignSettings.Param7Str = "N/A"
                        DesignSettings.Param8Str = UCase(Trim(CStr(Panel(321).Values2(0))))
                        DesignSettings.SampleSizeType = 0

                    Case 3 '3. Control & Treatment SS fixed
                        DesignSettings.SolveFor = 7
                        DesignSettings.UseR = 1
                        DesignSettings.Param7Str = "N/A"
                        DesignSettings.Param8Str = UCase(Trim(CStr(Panel(322).Values2(0))))
                        ' SampleSizeType 1 and 2 each pick different InputList labels, plot
                        ' decimals and header names for the ratio columns. UseRatio Yes adds cells
                        ' 12 and 13 to every table row.
                        UseRatio = Pass2023.Enums._YesNo.Yes
                        DesignSettings.SampleSizeType = 1

                    Case 4 '4. Power, Control, Ratio SS fixed
                        DesignSettings.SolveFor = 7
                        DesignSettings.UseR = 2
                        DesignSettings.Param7Str = "N/A"
                        DesignSettings.Param8Str = UCase(Trim(CStr(Panel(328).Values2(0))))
                        UseRatio = Pass2023.Enums._YesNo.Yes
                        DesignSettings.SampleSizeType = 2
                End Select
        End Select

        ' In power mode, the layout comes from Panel(313) instead. Row 7 is always a user list
        ' here, and row 8 is too except in case 0.
        If DesignSettings.SolveFor < 7 Then
            itemp2 = CInt(Panel(313).Values2(0))
            Select Case itemp2
                Case 0 'Control SS
                    DesignSettings.UseR = 1
                    ChartTitles.ARatio = 8
                    DesignSettings.Param7Str = UCase(Trim(CStr(Panel(6).Values2(0)))) 'ControlInc
                    DesignSettings.Param8Str = "TBD"
                    DesignSettings.SampleSizeType = 0

                Case 1 '1. Treatment SS fixed
                    DesignSettings.UseR = 0
                    DesignSettings.Param7Str = UCase(Trim(CStr(Panel(317).Values2(0))))
                    DesignSettings.Param8Str = UCase(Trim(CStr(Panel(117).Values2(0))))
                    DesignSettings.SampleSizeType = 0

                Case 2 '2. Control & Treatment SS fixed
                    DesignSettings.UseR = 1
                    DesignSettings.Param7Str = UCase(Trim(CStr(Panel(317).Values2(0))))
                    DesignSettings.Param8Str = UCase(Trim(CStr(Panel(118).Values2(0))))
                    UseRatio = Pass2023.Enums._YesNo.Yes
                    DesignSettings.SampleSizeType = 1

                Case Else ' 3. Ratio plus any combination of 2 of the 3 sample sizes fixed
                    ' Any value of Panel(313) other than 0, 1 or 2 lands here, not only 3.
                    DesignSettings.UseR = 2
                    DesignSettings.Param7Str = UCase(Trim(CStr(Panel(329).Values2(0))))
                    DesignSettings.Param8Str = UCase(Trim(CStr(Panel(330).Values2(0))))
                    UseRatio = Pass2023.Enums._YesNo.Yes
                    DesignSettings.SampleSizeType = 2

            End Select
        End If

        PlotHelpers.SetChartDisplayFlags(2, DesignSettings.ChartInfo, DesignSettings.PlotInfo, Panel)
        'Import the initial sample size data into its respective variable
        iSampSzType = 2
        ' Only RulerList(1) is used directly, as the ruler of the summary section. The whole list
        ' goes to the plot ruler helpers.
        ReDim RulerList(4)
        ' Slots 0 to 6 take label texts from Panel(150) to Panel(156). Slot 0 later becomes the
        ' chart test name, and slot 6 is overwritten with the power label.
        For i1 = 0 To 6
            InputList(i1) = Panel(150 + i1).Values2(0)
        Next
        ' Slots 7 and 8 label the two sample-size rows, so their source panels follow the
        ' sample-size type. Types 1 and 2 switch slot 8 to a ratio label, and type 2 also switches
        ' slot 7 to a total-N label.
        Select Case DesignSettings.SampleSizeType
            Case 0
                InputList(7) = Panel(157).Values2(0) 'SampleSzRSCase
                InputList(8) = Panel(158).Values2(0) 'PowerPrecisionCase
            Case 1
                InputList(7) = Panel(157).Values2(0) 'SampleSzRSCase
                InputList(8) = Panel(337).Values2(0) 'SSRatioCase
            Case 2
                InputList(7) = Panel(336).Values2(0) ' TotalN SSSSSRSCase
                InputList(8) = Panel(338).Values2(0) ' SSRatioSSSSSRSCase
        End Select
        ' Slot 9 labels parameter 9 and slot 10 keeps the power label for the copy below.
        InputList(9) = Panel(1325).Values2(0)
        InputList(10) = Panel(159).Values2(0) 'Power
        ' Per-parameter display settings for the plots, mostly decimal places. Row 7 always uses
        ' 0, and row 8 follows the sample-size type so a ratio or percentage shows its own
        ' decimals.
        iWhichSS(1) = DesignSettings.DecimalNP2
        iWhichSS(2) = DesignSettings.DecimalNP2
        iWhichSS(3) = DesignSettings.DecimalNP2R
        iWhichSS(4) = DesignSettings.DecimalNP2R
        iWhichSS(5) = DesignSettings.AltFlag
        iWhichSS(6) = DesignSettings.DecimalTotalN
        iWhichSS(7) = 0
        Select Case DesignSettings.SampleSizeType
            Case 0
                iWhichSS(8) = 0         'R2
            Case 1
                iWhichSS(8) = DesignSettings.DecimalR2 'R2
            Case 2
                iWhichSS(8) = DesignSettings.DecimalRatioR2
        End Select
        iWhichSS(9) = DesignSettings.DecimalNP2
        ' PowerId 6 marks Z row 6 as the result row. The grid loop replaces each point's
        ' parameter-6 value there with its result, so the label in InputList(6) must be the power
        ' label, not parameter 6's text.
        DesignSettings.PlotInfo.PowerId = 6
        InputList(DesignSettings.PlotInfo.PowerId) = InputList(DesignSettings.PlotInfo.NumParameters + 1)
        ' The report and the layout options are reset before anything is written. The page title
        ' is then taken from Subtitle(1).
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = Subtitle(1)

        ReDim HeaderNote(1)
        ' ParseSequence returns how many values it produced, and the grid loop reads each list
        ' from index 1 up to that count. Parameters 1, 2 and 9 get the limits ±1E+100. Parameters
        ' 3, 4 and 7 get only lower limits of 0 or 1, and parameters 5 and 6 get the range 0 to 1.
        iNumSS(1) = FormLauncher.ParseSequence(DesignSettings.Param1Str, 1.0E+100, -1.0E+100, List1, 1, DesignSettings.SolveFor, ErrorString, "", True, 0)
        ' Any non-empty string is greater than the empty string, so this test is the same as
        ' checking for a message.
        If ErrorString > "" Then GoTo Errhand2
        iNumSS(2) = FormLauncher.ParseSequence(DesignSettings.Param2Str, 1.0E+100, -1.0E+100, List2, 2, DesignSettings.SolveFor, ErrorString, "", True, 0)
        If ErrorString > "" Then GoTo Errhand2
        iNumSS(3) = FormLauncher.ParseSequence(DesignSettings.Param3Str, 1.0E+200, 0, List3, 3, DesignSettings.SolveFor, ErrorString, "", True, 0)
        If ErrorString > "" Then GoTo Errhand2

        ' With UseAR1, list 4 is a zero-filled array sized to parameter 3's count. Because
        ' iNumSS(4) = 1, only its first entry is used, and every point gets 0 in Z row 4.
        If DesignSettings.UseAR1 = 1 Then
            iNumSS(4) = 1
            ReDim List4(iNumSS(3))
        Else
            iNumSS(4) = FormLauncher.ParseSequence(DesignSettings.Param4Str, 1.0E+200, 0, List4, 4, DesignSettings.SolveFor, ErrorString, "", True, 0)
            If ErrorString > "" Then GoTo Errhand2
        End If

        iNumSS(5) = FormLauncher.ParseSequence(DesignSettings.Param5Str, 1, 0, CovA, 5, DesignSettings.SolveFor, ErrorString, "", True, 0)
        If ErrorString > "" Then GoTo Errhand2

        ' Parameter 6 is parsed by ParseRangeValues rather than ParseSequence, with the same 0 to
        ' 1 limits as parameter 5.
        iNumSS(6) = FormLauncher.ParseRangeValues(DesignSettings.Param6Str, 1, 0, CovB, 6, DesignSettings.SolveFor, ErrorString, "")
        If ErrorString > "" Then GoTo Errhand2

        If DesignSettings.SolveFor = 7 Then
            If DesignSettings.Param7Str = "" Then DesignSettings.Param7Str = "ControlInc"
        End If
        ' Parameter 7 has a lower limit of 1. If its first entry comes back as 0, it is replaced
        ' by 50. In SolveFor 7 the row is overwritten by the search anyway.
        iNumSS(7) = FormLauncher.ParseSequence(DesignSettings.Param7Str, 1.0E+200, 1, List7, 7, DesignSettings.SolveFor, ErrorString, "", True, 0)
        If ErrorString > "" Then GoTo Errhand2

        If List7(1) = 0 Then List7(1) = 50

        ' Limits for parameter 8 follow UseR. Counts (0) are at least 1, multipliers (1) only need
        ' to be positive, and percentages (2) must stay just under 100. That keeps the (100 − row
        ' 8) / row 8 step in the row code finite and non-negative. A zero first entry becomes 50
        ' for counts and 1 otherwise.
        Select Case DesignSettings.UseR
            Case 0
                If DesignSettings.SolveFor = 8 Then
                    If DesignSettings.Param8Str = "" Then DesignSettings.Param8Str = "ControlInc"
                End If
                iNumSS(8) = FormLauncher.ParseSequence(DesignSettings.Param8Str, 1.0E+200, 1, List8, 8, DesignSettings.SolveFor, ErrorString, "", True, 0)
                If ErrorString > "" Then GoTo Errhand2
                If List8(1) = 0 Then List8(1) = 50

            Case 1
                iNumSS(8) = FormLauncher.ParseSequence(DesignSettings.Param8Str, 1.0E+200, 1.0E-200, List8, 8, DesignSettings.SolveFor, ErrorString, "", True, 0)
                If ErrorString > "" Then GoTo Errhand2
                If List8(1) = 0 Then List8(1) = 1

            Case Else
                iNumSS(8) = FormLauncher.ParseSequence(DesignSettings.Param8Str, 99.9999999999999, 1.0E-200, List8, 8, DesignSettings.SolveFor, ErrorString, "", True, 0)
                If ErrorString > "" Then GoTo Errhand2
                If List8(1) = 0 Then List8(1) = 1
        End Select

        iNumSS(9) = FormLauncher.ParseSequence(DesignSettings.Param9Str, 1.0E+100, -1.0E+100, List9, 9, DesignSettings.SolveFor, ErrorString, "", True, 0)
        If ErrorString > "" Then GoTo Errhand2

        ' The first factor is a Double, so the whole product is computed in Double and cannot
        ' overflow Integer. Nine lists of 20 values give 20^9 ≈ 5.1E+11 and are rejected here with
        ' the message. Lists of 10, 10 and 5 values plus six single values give 500 points and
        ' pass.
        NumComputed = CDbl(iNumSS(1)) * iNumSS(2) * iNumSS(3) * iNumSS(4) * iNumSS(5) * iNumSS(6) * iNumSS(7) * iNumSS(8) * iNumSS(9)
        If NumComputed > 5000 Then
            ErrorString = Globals.InfoMessages(600)
            GoTo Errhand2
        End If
        ' Z rows 1 to 9 hold each point's parameter values, and row 10 holds the saved parameter 6
        ' value. Columns run from 1 to NumComputed. IndexArray keeps each point's list positions
        ' for the plots, and reportRows keeps its 16 report cells.
        ReDim Z(DesignSettings.PlotInfo.NumParameters + 1, CInt(NumComputed))
        ' Cell 14 of every search-mode row is computed from this extra row, not from row 6.
        RRIndex = 10
        ReDim IndexArray(DesignSettings.PlotInfo.NumParameters, CInt(NumComputed))
        ' Rows and cells are both numbered from 1, so row 0 and column 0 of reportRows stay empty.
        ReDim reportRows(CInt(NumComputed), 16)

        PlotHelpers.AssignTopIndices(DesignSettings.PlotInfo.NumParameters, iNumSS, DesignSettings.SolveFor, DesignSettings.XAxisIndex, DesignSettings.LegendIndex, 0)
        ' The cap keeps PowerScreenResults no larger than the grid. When NumSkip is 0 the array is
        ' not allocated, and the summary block in the loop never runs because NumDispPts starts at
        ' 1.
        If DesignSettings.NumSkip <> 0 Then
            If DesignSettings.NumSkip > NumComputed Then DesignSettings.NumSkip = CInt(NumComputed)
            ReDim PowerScreenResults(DesignSettings.NumSkip)
        End If
        ' ctot stays 0 until the table header has been written.
        NumDispPts = 0
        ctot = 0
        ' The innermost loop (parameter 9) varies fastest. NumDispPts numbers the points 1 to
        ' NumComputed in this order, and the columns of Z and IndexArray and the rows of
        ' reportRows all follow it.
        For Row = 1 To iNumSS(1)
            For ID1 = 1 To iNumSS(2)
                For ID2 = 1 To iNumSS(3)
                    For ID3 = 1 To iNumSS(4)
                        For ID4 = 1 To iNumSS(5)
                            For ID5 = 1 To iNumSS(6)
                                For ID6 = 1 To iNumSS(7)
                                    For ID7 = 1 To iNumSS(8)
                                        For ID8 = 1 To iNumSS(9)
                                            NumDispPts = NumDispPts + 1
                                            With panelForm
                                                ' One line per point is written, so a 5000-point
                                                ' grid writes 5000 progress lines.
                                                RtfFormatting.AppendText(.RichTextBox_Notes, "Computing Iteration " & CStr(NumDispPts))
                                            End With
                                            ' IndexArray stores each parameter's list position
                                            ' rather than its value. StorePlotData later receives
                                            ' it alongside Z.
                                            IndexArray(1, NumDispPts) = Row
                                            IndexArray(2, NumDispPts) = ID1
                                            IndexArray(3, NumDispPts) = ID2
                                            IndexArray(4, NumDispPts) = ID3
                                            IndexArray(5, NumDispPts) = ID4
                                            IndexArray(6, NumDispPts) = ID5
                                            IndexArray(7, NumDispPts) = ID6
                                            IndexArray(8, NumDispPts) = ID7
                                            IndexArray(9, NumDispPts) = ID8
                                            Z(1, NumDispPts) = List1(Row)
                                            Z(2, NumDispPts) = List2(ID1)
                                            Z(3, NumDispPts) = List3(ID2)
                                            Z(4, NumDispPts) = List4(ID3)
                                            Z(5, NumDispPts) = CovA(ID4)
                                            Z(6, NumDispPts) = CovB(ID5)
                                            Z(7, NumDispPts) = List7(ID6)
                                            Z(8, NumDispPts) = List8(ID7)
                                            Z(9, NumDispPts) = List9(ID8)
                                            ' Row 6 is replaced by 1 − power once the point is
                                            ' computed, so this copy is the only place the point's
                                            ' parameter-6 value survives.
                                            Z(RRIndex, NumDispPts) = CovB(ID5)
                                            ' Every evaluation calls ComputeStageValues with the
                                            ' current Z column before RunDesign. In the searches,
                                            ' Z row 7 or 8 is set first, so each evaluation sees
                                            ' the size being tried.
                                            Select Case DesignSettings.SolveFor
                                                Case 6 'computed power screen
                                                    ' In power mode each point is evaluated once. The
                                                    ' first RunDesign argument is 0 here and 1 in the
                                                    ' searches. GSBound_Prob is stored as its complement
                                                    ' r1 in row 6, and cell 1 later reverses that, so
                                                    ' cell 1 shows GSBound_Prob itself.
                                                    ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                    RunDesign(0, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report)
                                                    If ErrorString > "" Then GoTo Errhand2
                                                    r1 = 1 - GSBound_Prob
                                                    LastBeta = r1
                                                    Z(6, NumDispPts) = r1
                                                Case 7 '1: power
                                                    ' The search on row 7 starts at 64. The first phase
                                                    ' doubles the size while power stays below DesPower:
                                                    ' 64, 128, 256 and so on. It ends once the target is
                                                    ' met (SearchState 1) or a tried size above
                                                    ' ScreenLimit still falls short (SearchState 2).
                                                    TotN = 0 : Param7Value = 64 : Converged = 0 : SearchState = 0
                                                    Do
                                                        TotN = TotN + 1
                                                        Z(7, NumDispPts) = Param7Value
                                                        ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                        RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report)
                                                        If ErrorString > "" Then GoTo Errhand2
                                                        ' When the limit is hit, Param7Value is still
                                                        ' doubled before the loop ends. Z row 7 keeps the
                                                        ' last size actually evaluated, and that size is
                                                        ' what the row reports; bisection and stepping are
                                                        ' both skipped.
                                                        If GSBound_Prob < DesPower Then
                                                            If Param7Value > ScreenLimit Then
                                                                SearchState = 2
                                                            End If
                                                            Param7Value = Param7Value + Param7Value
                                                        Else
                                                            ' The first step back depends on when the target was
                                                            ' met. Met at the first try of 64: StepSize 32, so
                                                            ' the next try is 32. Met at 256 on the third try:
                                                            ' StepSize 64, so the next try is 192, between 128
                                                            ' and 256.
                                                            If TotN = 1 Then
                                                                StepSize = CInt(Param7Value / 2)
                                                            Else
                                                                StepSize = CInt(Param7Value / 4)
                                                            End If
                                                            Param7Value = Param7Value - StepSize
                                                            SearchState = 1
                                                        End If
                                                    Loop While SearchState <= 0
                                                    ' In the bisection phase, StepSize is halved after
                                                    ' each evaluation. The size moves down while power
                                                    ' is above the target and up otherwise. From 64 the
                                                    ' steps run 32, 16, 8, 4, 2, 1. A pass that starts
                                                    ' with StepSize 1 sets Converged, halves the step to
                                                    ' CInt(0.5) = 0 and ends the loop after that
                                                    ' evaluation.
                                                    If SearchState = 1 Then
                                                        Do
                                                            TotN = TotN + 1
                                                            If StepSize = 1 Then Converged = 1
                                                            Z(7, NumDispPts) = Param7Value
                                                            ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                            RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report)
                                                            If ErrorString > "" Then GoTo Errhand2
                                                            ' CInt rounds halves to even, so a step of 3 becomes
                                                            ' 2 and then 1, and a step of 5 becomes 2. Every
                                                            ' step of 2 or more therefore reaches 1 and ends the
                                                            ' loop.
                                                            StepSize = CInt(StepSize / 2)
                                                            If GSBound_Prob > DesPower Then
                                                                UpperN = Param7Value
                                                                Param7Value = Param7Value - StepSize
                                                            Else
                                                                LowerN = Param7Value
                                                                Param7Value = Param7Value + StepSize
                                                            End If
                                                        Loop While Converged <= 0
                                                    End If

                                                    ' Bisection can stop at a size just short of the
                                                    ' target. This phase then adds 1 at a time until
                                                    ' power is strictly above DesPower, so a size whose
                                                    ' power equals the target is stepped past. If 150
                                                    ' falls just short and 151 exceeds the target, 151
                                                    ' is reported.
                                                    If Converged = 1 Then 'increment total n
                                                        If GSBound_Prob < DesPower Then
                                                            Do
                                                                TotN = TotN + 1
                                                                Param7Value = Param7Value + 1
                                                                Z(7, NumDispPts) = Param7Value
                                                                ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                                RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report) 'Get power for next larger sample size
                                                                If ErrorString > "" Then GoTo Errhand2
                                                            Loop Until GSBound_Prob > DesPower
                                                        End If
                                                    End If
                                                    ' In every path, r1 comes from the last evaluation,
                                                    ' matching the size left in Z row 7.
                                                    r1 = 1 - GSBound_Prob

                                                ' This is the same three-phase search applied to row
                                                ' 8. It is reached only with UseR 0, so row 8 is a
                                                ' plain count here.
                                                Case 8 '2. precision
                                                    TotN = 0 : Param8Value = 64 : Converged = 0 : SearchState = 0
                                                    Do
                                                        TotN = TotN + 1
                                                        Z(8, NumDispPts) = Param8Value
                                                        ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                        RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report)
                                                        If ErrorString > "" Then GoTo Errhand2
                                                        If GSBound_Prob < DesPower Then
                                                            If Param8Value > ScreenLimit Then
                                                                SearchState = 2
                                                            End If
                                                            ' As for row 7, a stop at ScreenLimit reports the
                                                            ' last evaluated size, kept in Z row 8.
                                                            Param8Value = Param8Value + Param8Value
                                                        Else
                                                            If TotN = 1 Then
                                                                StepSize = CInt(Param8Value / 2)
                                                            Else
                                                                StepSize = CInt(Param8Value / 4)
                                                            End If
                                                            Param8Value = Param8Value - StepSize
                                                            SearchState = 1
                                                        End If
                                                    Loop While SearchState <= 0
                                                    If SearchState = 1 Then
                                                        Do
                                                            TotN = TotN + 1
                                                            If StepSize = 1 Then Converged = 1
                                                            Z(8, NumDispPts) = Param8Value
                                                            ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                            RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report)
                                                            If ErrorString > "" Then GoTo Errhand2
                                                            StepSize = CInt(StepSize / 2)
                                                            If GSBound_Prob > DesPower Then
                                                                UpperN = Param8Value
                                                                Param8Value = Param8Value - StepSize
                                                            Else
                                                                LowerN = Param8Value
                                                                Param8Value = Param8Value + StepSize
                                                            End If
                                                        Loop While Converged <= 0
                                                    End If

                                                    ' As for row 7, the final phase steps up by 1 until
                                                    ' power is strictly above the target.
                                                    If Converged = 1 Then 'increment total n
                                                        If GSBound_Prob < DesPower Then
                                                            Do
                                                                TotN = TotN + 1
                                                                Param8Value = Param8Value + 1
                                                                Z(8, NumDispPts) = Param8Value
                                                                ComputeStageValues(StageIndex, NumLooks, NumDispPts, ControlRate, NullReturnRate, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, BaseRate, Param7Value, Param8Value, Z, DesPower, DesignSettings)
                                                                RunDesign(1, DesPower, Converged, NumDispPts, NP1MinusNPStar1, NP2R1MinusNP_R_Star1, NP1MinusNPStar2, NP2R1MinusNP_R_Star2, ControlRatio, Treatment_R, Param7Value, Param8Value, Sample1Mean, Sample2Mean, Sample1SD, Sample2SD, GSBound_Prob, ControlMinute, TestStat, iSampSzType, GSBound_crit, PlotArray, NumRows, NumColumns, NumRow, Num, NumIterations, StudyObjective, ObjectiveFlag, Idx1, Idx2, ErrorString, CurrentRow, Denom, LenRow1, LenRow2, RowTitle, ColCount, Panel, RowValues, row_num, NumComputed, section_list, critBenefit, critDirection, TestTitleStr, DesignTitle, AltString, TxtStr, IDNotes, Lo3, SubTitleStr, TempDT, Lo4, Lo2, BE1, BE2, Subtitle, Subject, GroupSeq, GSMean, Rulers, panelForm, report) 'Get power for next larger sample size
                                                                If ErrorString > "" Then GoTo Errhand2
                                                            Loop Until GSBound_Prob > DesPower
                                                        End If
                                                    End If
                                                    ' r1 again comes from the last evaluation, matching
                                                    ' the size in Z row 8.
                                                    r1 = 1 - GSBound_Prob

                                            End Select

                                            ' X1_Min is the point's parameter-5 value, and X2_Min
                                            ' is the ControlMinute value left by the last
                                            ' RunDesign call. They fill cells 15 and 5 using the
                                            ' critical-value decimals.
                                            X1_Min = Z(5, NumDispPts)
                                            X2_Min = ControlMinute
                                            ' In power mode this repeats the earlier assignment.
                                            ' For the searches, this is where row 6 receives the
                                            ' result.
                                            Z(6, NumDispPts) = r1
                                            ' A fresh array is created for each point. Slot 0 is
                                            ' unused, and slots 1 to 16 match the reportRows
                                            ' columns.
                                            RowValues = New Object(16) {}
                                            ' Cell 1 is 1 − row 6, which is GSBound_Prob. A
                                            ' negative row-6 value leaves the cell empty.
                                            If Z(6, NumDispPts) >= 0 Then
                                                RowValues(1) = NumberFormatter.FormatValue(1 - Z(6, NumDispPts), DesignSettings.DecimalProbs)
                                            End If
                                            ' Only the searches fill cell 14, as 1 minus the saved
                                            ' parameter-6 value. Only the SolveFor > 6 table
                                            ' layouts print it.
                                            If DesignSettings.SolveFor > 6 Then
                                                RowValues(14) = NumberFormatter.FormatValue(1 - Z(RRIndex, NumDispPts), DesignSettings.DecimalAR1R)
                                            End If

                                            ' Cells 2, 3 and 11 are the two group sizes and their
                                            ' total, and cells 12 and 13 form the ratio pair. How
                                            ' they come from rows 7 and 8 depends on UseR.
                                            Select Case DesignSettings.UseR
                                                ' UseR 0 treats rows 7 and 8 as the two counts. For
                                                ' example, 40 and 60 give cells of 40 and 60 and a
                                                ' total of 100. Cell 11 is stored as a raw sum, not
                                                ' a formatted string.
                                                Case 0
                                                    RowValues(2) = NumberFormatter.FormatValue(Z(7, NumDispPts), 0)
                                                    If Z(7, NumDispPts) > 0 And Z(8, NumDispPts) > 0 Then
                                                        groupRatio = Z(8, NumDispPts) / Z(7, NumDispPts)
                                                    Else
                                                        groupRatio = -1.7E+308
                                                    End If
                                                    RowValues(3) = NumberFormatter.FormatValue(Z(8, NumDispPts), 0)
                                                    RowValues(11) = Z(7, NumDispPts) + Z(8, NumDispPts)
                                                ' UseR 1 makes row 8 a multiplier of row 7. With row
                                                ' 7 = 50 and row 8 = 1.5, the second size is |50 ×
                                                ' 1.5| = 75, the total is 125, cell 12 is 1.5 and
                                                ' cell 13 is 75 / 50 = 1.5. Cell 3 stays empty if
                                                ' row 8 holds -1.7E+308, but cell 11 is still
                                                ' computed.
                                                Case 1
                                                    RowValues(2) = NumberFormatter.FormatValue(Z(7, NumDispPts), 0)
                                                    If Z(8, NumDispPts) <> -1.7E+308 Then
                                                        groupRatio = Z(8, NumDispPts)
                                                        RowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts) * Z(8, NumDispPts))), 0)
                                                    End If
                                                    RowValues(11) = Z(7, NumDispPts) + Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts) * Z(8, NumDispPts)))
                                                    RowValues(12) = NumberFormatter.FormatValue(Z(8, NumDispPts), DesignSettings.DecimalAR1)
                                                    RowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts) * Z(8, NumDispPts))) / Z(7, NumDispPts), DesignSettings.DecimalAR1)
                                                Case 2
                                                    ' When searching row 7, it is the first group's size
                                                    ' and row 8 is that group's share of the total, in
                                                    ' percent. With row 7 = 30 and row 8 = 40, k2 is 30
                                                    ' × 60 / 40 = 45 and k3 is 75. Cell 13 is then 100 ×
                                                    ' 30 / 75 = 40, which gives back the input
                                                    ' percentage.
                                                    If DesignSettings.SolveFor = 7 Then
                                                        groupRatio = Z(8, NumDispPts)
                                                        ControlIncidence = Z(7, NumDispPts)
                                                        k2 = Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts) * (100 - Z(8, NumDispPts)) / Z(8, NumDispPts)))
                                                        k3 = ControlIncidence + k2
                                                        RowValues(2) = NumberFormatter.FormatValue(ControlIncidence, 0)
                                                        RowValues(3) = NumberFormatter.FormatValue(k2, 0)
                                                        RowValues(11) = NumberFormatter.FormatValue(k3, 0)
                                                        RowValues(12) = NumberFormatter.FormatValue(Z(8, NumDispPts), DesignSettings.DecimalAR1Pct)
                                                        RowValues(13) = NumberFormatter.FormatValue(100 * ControlIncidence / k3, DesignSettings.DecimalAR1Pct)
                                                    Else
                                                        groupRatio = Z(8, NumDispPts)
                                                        RowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Z(7, NumDispPts)) * Z(8, NumDispPts) / 100))
                                                        RowValues(3) = Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts)) - RowValues(2))
                                                        RowValues(11) = Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts)))
                                                        RowValues(12) = NumberFormatter.FormatValue(Z(8, NumDispPts), DesignSettings.DecimalAR1Pct)
                                                        RowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Z(7, NumDispPts)) * Z(8, NumDispPts) / 100)) / Math.Abs(MathHelper.AbsValue(Z(7, NumDispPts))), DesignSettings.DecimalAR1Pct) 'Percent of Treatment Difference
                                                    End If
                                            End Select

                                            ' The remaining cells map straight to Z. Cells 6, 7
                                            ' and 16 come from rows 1, 2 and 9 with the delta
                                            ' decimals. Cells 8 and 9 come from rows 3 and 4, and
                                            ' cell 10 is the stored row-6 complement.
                                            RowValues(5) = NumberFormatter.FormatValue(X2_Min, DesignSettings.DecimalCrit)
                                            RowValues(15) = NumberFormatter.FormatValue(X1_Min, DesignSettings.DecimalCrit)
                                            RowValues(10) = NumberFormatter.FormatValue(Z(6, NumDispPts), DesignSettings.DecimalProbs)
                                            RowValues(6) = NumberFormatter.FormatValue(Z(1, NumDispPts), DesignSettings.DecimalDelta)
                                            RowValues(7) = NumberFormatter.FormatValue(Z(2, NumDispPts), DesignSettings.DecimalDelta)
                                            RowValues(8) = NumberFormatter.FormatValue(Z(3, NumDispPts), DesignSettings.DecimalNcStr)
                                            RowValues(9) = NumberFormatter.FormatValue(Z(4, NumDispPts), DesignSettings.DecimalNcStr)
                                            RowValues(16) = NumberFormatter.FormatValue(Z(9, NumDispPts), DesignSettings.DecimalDelta)
                                            ' The report pass reads only reportRows, so every
                                            ' cell needed later must be copied here.
                                            For i As Integer = 1 To 16
                                                reportRows(NumDispPts, i) = RowValues(i)
                                            Next

                                            ' Summary strings are built only for the first NumSkip
                                            ' points. Each starts from fixed label text. Every
                                            ' AppendText or BuildIndexedLabel call then takes the
                                            ' current string and returns it with one more labelled
                                            ' value.
                                            If NumDispPts <= DesignSettings.NumSkip Then
                                                PowerScreenResults(NumDispPts) = "Level = "
                                                PowerScreenResults(NumDispPts) = PowerScreenResults(NumDispPts) & "    n = "
                                                PowerScreenResults(NumDispPts) = PowerScreenResults(NumDispPts) & "    N = "
                                                PowerScreenResults(NumDispPts) = PowerScreenResults(NumDispPts) & "   Power = "
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "CTRL LEVEL", RowValues(2), StringTable.GetResourceString(249219))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "TX LEVEL", RowValues(3), StringTable.GetResourceString(249219))

                                                ' The -1.7E+308 sentinel gives an empty text rather
                                                ' than a huge formatted number. The value is
                                                ' multiplied by 100, so two fewer decimals keep the
                                                ' same precision: 0.8123 at 4 decimals becomes 81.23
                                                ' at 2.
                                                If Z(6, NumDispPts) <> -1.7E+308 Then
                                                    TempStr = NumberFormatter.FormatValue((1 - Z(6, NumDispPts)) * 100, DesignSettings.DecimalProbs - 2)
                                                Else
                                                    TempStr = ""
                                                End If
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "Total N#", TempStr, StringTable.GetResourceString(249219))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "Power", RowValues(15), StringTable.GetResourceString(249219))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), StringTable.GetResourceString(265242), RowValues(6), StringTable.GetResourceString(249219))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), StringTable.GetResourceString(265251), RowValues(7), StringTable.GetResourceString(249219))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), StringTable.GetResourceString(1322131), RowValues(16), StringTable.GetResourceString(249219))
                                                ' The difference between rows 1 and 2 is formatted
                                                ' only when neither holds the sentinel. Otherwise
                                                ' the entry is blank.
                                                If Not (Z(1, NumDispPts) = -1.7E+308) And Not (Z(2, NumDispPts) = -1.7E+308) Then
                                                    TempStr = NumberFormatter.FormatValue(Z(1, NumDispPts) - Z(2, NumDispPts), DesignSettings.DecimalDelta)
                                                Else
                                                    TempStr = ""
                                                End If
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "P-Value = ", TempStr, StringTable.GetResourceString(249219))

                                                PowerScreenResults(NumDispPts) = NumberFormatter.BuildIndexedLabel(0, PowerScreenResults(NumDispPts), "Total Patients = ", RowValues(8))
                                                PowerScreenResults(NumDispPts) = NumberFormatter.BuildIndexedLabel(0, PowerScreenResults(NumDispPts), "Sample Size per Group = ", RowValues(9))

                                                ' PlotArray and critBenefit are set only through the
                                                ' RunDesign calls, so these entries describe the
                                                ' most recent evaluation of this point. The
                                                ' alternative reads NE only when AlternativeHypo is
                                                ' 0, and GE for any other value.
                                                If PlotArray(0).AlternativeHypo = 0 Then
                                                    TempStr = "NE"
                                                Else
                                                    TempStr = "GE"
                                                End If
                                                PowerScreenResults(NumDispPts) = NumberFormatter.BuildIndexedLabel(0, PowerScreenResults(NumDispPts), "HA:  Test Stat ", TempStr) 'Test Stat is either NE or GE H1

                                                TempStr = PlotArray(0).NumStages.ToString
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "Number of Stages in Design = ", TempStr, StringTable.GetResourceString(249219))

                                                If critBenefit = 0 Then
                                                    TempStr = "Safe"
                                                Else
                                                    TempStr = "Beneficial"
                                                End If
                                                PowerScreenResults(NumDispPts) = NumberFormatter.AppendText(PowerScreenResults(NumDispPts), "Most Extreme Outcome is ", TempStr, StringTable.GetResourceString(249219))

                                            End If

                                        Next 'ID8
                                    Next 'ID7
                                Next 'ID6
                            Next 'ID5
                        Next 'ID4
                    Next  'ID3
                Next 'ID2
            Next 'ID1
        Next 'Row
        ' With the export flag on, no report is built. Only the first point's 1 − Z(6, 1), which
        ' is its GSBound_Prob, goes to ExportPlot, and control falls through to errExit.
        If Globals.Flags.IsEnabled = True Then
            Globals.Flags.ExportPlot(Index, 1 - Z(6, 1))
        Else
            ' The table is written in a second pass over reportRows in point order. The grid is
            ' already complete, so nothing here recomputes.
            If DesignSettings.ShowIterationTable = 1 Then                                    'report
                ctot = 0
                For CurrentIteration = 1 To CInt(NumComputed)

                    ' ctot = 0 means the header is still missing. It is written once, before the
                    ' first row, and ctot = 1 is later passed to the summary section.
                    If ctot = 0 Then
                        report.PageTitle.Line1a = tstr
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        Call ArgumentBridge.WritePanelValue(Panel, report, True, "")
                        ' PlotArray(0) still holds the result of the last grid point's final
                        ' evaluation, so the stage count and boundary entries in this header
                        ' describe that point.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, PlotArray(0).NumStages.ToString, 0, report, 3)

                        ' For each design code, a note with the matching Panel value (1058 to
                        ' 1061) is added only for boundaries whose NumSkipped is above zero. Codes
                        ' outside 1 to 9 add none.
                        Select Case PlotArray(0).GSDesign
                            Case 1
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, report, 3)  'N2 Treatment
                            Case 2
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, report, 3)  'N2 Treatment
                            Case 3
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, Panel(1058).Values2(0), 0, report, 3)
                                If PlotArray(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, Panel(1059).Values2(0), 0, report, 3)
                            Case 4
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, report, 3)  'N2 Treatment
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, report, 3)   'N2 for BFE Boundary
                            Case 5
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, report, 3)
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, report, 3)
                            Case 6
                                If PlotArray(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, Panel(1058).Values2(0), 0, report, 3)
                                If PlotArray(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, Panel(1059).Values2(0), 0, report, 3)    'N2 for BH Boundary
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, Panel(1060).Values2(0), 0, report, 3)   'N2 for BFE Boundary
                                If PlotArray(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, Panel(1061).Values2(0), 0, report, 3)
                            Case 7
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, report, 3)   'N2 for BFE Boundary Computation
                            Case 8
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, report, 3)   'N2 for BFE Boundary Computation
                            Case 9
                                If PlotArray(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, Panel(1060).Values2(0), 0, report, 3)    'N2 for BFE Boundary Computation
                                If PlotArray(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, Panel(1061).Values2(0), 0, report, 3)    'N2 for BFH Boundary Computation

                        End Select

                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, PlotArray(0).AltHypoStr, 0, report, 3)
                        ' With critBenefit 0, the names of the boundaries used by the design code
                        ' are listed. Any other value replaces them all with one fixed subheading.
                        If critBenefit = 0 Then
                            Select Case PlotArray(0).GSDesign
                                Case 1
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, PlotArray(0).BE.Name, 0, report, 3)
                                Case 2
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, PlotArray(0).BE.Name, 0, report, 3)
                                Case 3
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, PlotArray(0).BE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, PlotArray(0).BH.Name, 0, report, 3)
                                Case 4
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, PlotArray(0).BE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                Case 5
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, PlotArray(0).BE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                Case 6
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, PlotArray(0).BE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, PlotArray(0).BH.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, PlotArray(0).BFH.Name, 0, report, 3)
                                Case 7
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                Case 8
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                Case 9
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, PlotArray(0).BFE.Name, 0, report, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, PlotArray(0).BFH.Name, 0, report, 3)

                            End Select
                        Else
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, "Marwood", 0, report, 3)
                        End If
                        ' NumIterations also comes from the last RunDesign call.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(NumIterations, 0), 0, report, 3)
                        Call ArgumentBridge.AddFirstSubheading(RandomSource.FormatObjective(StudyObjective, ObjectiveFlag, StringTable.GetResourceString(102516)), 2, report, 3)

                        ' Two header rows are written, each text followed by a 0. The second row
                        ' has one name per cell of the row layouts below: 11 for power rows, 12
                        ' when a search adds cell 14 in front, and 2 more for cells 12 and 13 when
                        ' SampleSizeType is 1 or 2.
                        Select Case DesignSettings.SampleSizeType
                            Case 0
                                If DesignSettings.SolveFor > 6 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 1
                                If DesignSettings.SolveFor > 6 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 2
                                If DesignSettings.SolveFor > 6 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                        End Select

                        ' Highlighting matches header text, so each name here must be one written
                        ' in the second header row. Power mode marks the cell-1 column. Searches
                        ' mark the total column (cell 11), plus, by itemp2, the column of cell 3
                        ' for 1, cell 2 for 2, or both for any other value.
                        Select Case DesignSettings.SolveFor
                            Case 6
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                Select Case itemp2
                                    Case 1
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                    Case 2
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)
                                    Case Else
                                        Dim HighlightCols(1) As String
                                        HighlightCols(0) = StringTable.GetResourceString(247324)
                                        HighlightCols(1) = StringTable.GetResourceString(247329)
                                        Call ArgumentBridge.AddHighlightedColumns(HighlightCols, report)
                                End Select
                        End Select
                        ctot = 1
                    End If

                    ' Rows follow the same cell order as the header names, and each value is
                    ' followed by 2. Search layouts put cell 14 first, and the ratio layouts
                    ' insert cells 12 and 13 right after the total.
                    If UseRatio = Pass2023.Enums._YesNo.Yes Then
                        If DesignSettings.SolveFor > 6 Then
                            Call ArgumentBridge.InvokeLateBound(reportRows(CurrentIteration, 14), 2, reportRows(CurrentIteration, 1), 2, reportRows(CurrentIteration, 2), 2, reportRows(CurrentIteration, 3), 2, reportRows(CurrentIteration, 11), 2, reportRows(CurrentIteration, 12), 2, reportRows(CurrentIteration, 13), 2, reportRows(CurrentIteration, 6), 2, reportRows(CurrentIteration, 7), 2, reportRows(CurrentIteration, 16), 2, reportRows(CurrentIteration, 8), 2, reportRows(CurrentIteration, 9), 2, reportRows(CurrentIteration, 15), 2, reportRows(CurrentIteration, 5), 2, report, "", 0)
                        Else
                            Call ArgumentBridge.InvokeLateBound(reportRows(CurrentIteration, 1), 2, reportRows(CurrentIteration, 2), 2, reportRows(CurrentIteration, 3), 2, reportRows(CurrentIteration, 11), 2, reportRows(CurrentIteration, 12), 2, reportRows(CurrentIteration, 13), 2, reportRows(CurrentIteration, 6), 2, reportRows(CurrentIteration, 7), 2, reportRows(CurrentIteration, 16), 2, reportRows(CurrentIteration, 8), 2, reportRows(CurrentIteration, 9), 2, reportRows(CurrentIteration, 15), 2, reportRows(CurrentIteration, 5), 2, report, "", 0)
                        End If
                    ElseIf DesignSettings.SolveFor > 6 Then
                        Call ArgumentBridge.InvokeLateBound(reportRows(CurrentIteration, 14), 2, reportRows(CurrentIteration, 1), 2, reportRows(CurrentIteration, 2), 2, reportRows(CurrentIteration, 3), 2, reportRows(CurrentIteration, 11), 2, reportRows(CurrentIteration, 6), 2, reportRows(CurrentIteration, 7), 2, reportRows(CurrentIteration, 16), 2, reportRows(CurrentIteration, 8), 2, reportRows(CurrentIteration, 9), 2, reportRows(CurrentIteration, 15), 2, reportRows(CurrentIteration, 5), 2, report, "", 0)
                    Else
                        Call ArgumentBridge.InvokeLateBound(reportRows(CurrentIteration, 1), 2, reportRows(CurrentIteration, 2), 2, reportRows(CurrentIteration, 3), 2, reportRows(CurrentIteration, 11), 2, reportRows(CurrentIteration, 6), 2, reportRows(CurrentIteration, 7), 2, reportRows(CurrentIteration, 16), 2, reportRows(CurrentIteration, 8), 2, reportRows(CurrentIteration, 9), 2, reportRows(CurrentIteration, 15), 2, reportRows(CurrentIteration, 5), 2, report, "", 0)
                    End If

                Next  'CurrentIteration

                ' Definition lines are written once, after the table. FN2 holds every possible
                ' label, and each layout copies a subset into ColumnHead, whose last index is
                ' NumCol. NumCol 10 therefore means 11 lines.
                If DesignSettings.ShowDefinitions <> 0 Then
                    ReDim FN2(15)
                    FN2(0) = "R1="
                    ' A critDirection other than 0 or 1 leaves FN2(1) and FN2(10) unset.
                    If critDirection = 0 Then
                        FN2(1) = "Most Extreme (Safe) Outcome Rate=P1-P2"
                    Else
                        If critDirection = 1 Then
                            FN2(1) = "Most Extreme (Beneficial) Outcome Rate=P1-P2"
                        End If
                    End If
                    FN2(2) = "P1="
                    FN2(3) = "P1R1="
                    FN2(4) = "P()R1="
                    FN2(5) = "P2="
                    FN2(6) = "P2R2="
                    FN2(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    FN2(8) = StringTable.GetResourceString(1964428)
                    FN2(9) = "P="
                    If critDirection = 0 Then
                        FN2(10) = "Failure Rate="
                    Else
                        If critDirection = 1 Then
                            FN2(10) = "Success Rate="
                        End If
                    End If
                    FN2(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    FN2(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    FN2(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    FN2(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    FN2(15) = StringTable.GetResourceString(1947861)
                    ' Searches insert FN2(9) as the second line. UseR 1 with itemp2 other than 0
                    ' adds FN2(11) and FN2(12) after FN2(8), and UseR 2 adds FN2(13) and FN2(14)
                    ' there. UseR 1 with itemp2 = 0 uses the same lines as UseR 0.
                    Select Case DesignSettings.UseR
                        Case 0 'maintain control
                            If DesignSettings.SolveFor > 6 Then
                                NumCol = 10
                                ReDim ColumnHead(NumCol)
                                ColumnHead(0) = FN2(0)
                                ColumnHead(1) = FN2(9)
                                ColumnHead(2) = FN2(1)
                                ColumnHead(3) = FN2(2)
                                ColumnHead(4) = FN2(8)
                                ColumnHead(5) = FN2(3)
                                ColumnHead(6) = FN2(4)
                                ColumnHead(7) = FN2(15)
                                ColumnHead(8) = FN2(5)
                                ColumnHead(9) = FN2(6)
                                ColumnHead(10) = FN2(10)
                            Else
                                NumCol = 9
                                ReDim ColumnHead(NumCol)
                                ColumnHead(0) = FN2(0)
                                ColumnHead(1) = FN2(1)
                                ColumnHead(2) = FN2(2)
                                ColumnHead(3) = FN2(8)
                                ColumnHead(4) = FN2(3)
                                ColumnHead(5) = FN2(4)
                                ColumnHead(6) = FN2(15)
                                ColumnHead(7) = FN2(5)
                                ColumnHead(8) = FN2(6)
                                ColumnHead(9) = FN2(10)
                            End If
                        Case 1   'maintain tx
                            If itemp2 = 0 Then
                                If DesignSettings.SolveFor > 6 Then
                                    NumCol = 10
                                    ReDim ColumnHead(NumCol)
                                    ColumnHead(0) = FN2(0)
                                    ColumnHead(1) = FN2(9)
                                    ColumnHead(2) = FN2(1)
                                    ColumnHead(3) = FN2(2)
                                    ColumnHead(4) = FN2(8)
                                    ColumnHead(5) = FN2(3)
                                    ColumnHead(6) = FN2(4)
                                    ColumnHead(7) = FN2(15)
                                    ColumnHead(8) = FN2(5)
                                    ColumnHead(9) = FN2(6)
                                    ColumnHead(10) = FN2(10)
                                Else
                                    NumCol = 9
                                    ReDim ColumnHead(NumCol)
                                    ColumnHead(0) = FN2(0)
                                    ColumnHead(1) = FN2(1)
                                    ColumnHead(2) = FN2(2)
                                    ColumnHead(3) = FN2(8)
                                    ColumnHead(4) = FN2(3)
                                    ColumnHead(5) = FN2(4)
                                    ColumnHead(6) = FN2(15)
                                    ColumnHead(7) = FN2(5)
                                    ColumnHead(8) = FN2(6)
                                    ColumnHead(9) = FN2(10)
                                End If
                            Else
                                If DesignSettings.SolveFor > 6 Then
                                    NumCol = 12
                                    ReDim ColumnHead(NumCol)
                                    ColumnHead(0) = FN2(0)
                                    ColumnHead(1) = FN2(9)
                                    ColumnHead(2) = FN2(1)
                                    ColumnHead(3) = FN2(2)
                                    ColumnHead(4) = FN2(8)
                                    ColumnHead(5) = FN2(11)
                                    ColumnHead(6) = FN2(12)
                                    ColumnHead(7) = FN2(3)
                                    ColumnHead(8) = FN2(4)
                                    ColumnHead(9) = FN2(15)
                                    ColumnHead(10) = FN2(5)
                                    ColumnHead(11) = FN2(6)
                                    ColumnHead(12) = FN2(10)
                                Else
                                    NumCol = 11
                                    ReDim ColumnHead(NumCol)
                                    ColumnHead(0) = FN2(0)
                                    ColumnHead(1) = FN2(1)
                                    ColumnHead(2) = FN2(2)
                                    ColumnHead(3) = FN2(8)
                                    ColumnHead(4) = FN2(11)
                                    ColumnHead(5) = FN2(12)
                                    ColumnHead(6) = FN2(3)
                                    ColumnHead(7) = FN2(4)
                                    ColumnHead(8) = FN2(15)
                                    ColumnHead(9) = FN2(5)
                                    ColumnHead(10) = FN2(6)
                                    ColumnHead(11) = FN2(10)
                                End If

                            End If
                        Case Else
                            If DesignSettings.SolveFor > 6 Then
                                NumCol = 12
                                ReDim ColumnHead(NumCol)
                                ColumnHead(0) = FN2(0)
                                ColumnHead(1) = FN2(9)
                                ColumnHead(2) = FN2(1)
                                ColumnHead(3) = FN2(2)
                                ColumnHead(4) = FN2(8)
                                ColumnHead(5) = FN2(13)
                                ColumnHead(6) = FN2(14)
                                ColumnHead(7) = FN2(3)
                                ColumnHead(8) = FN2(4)
                                ColumnHead(9) = FN2(15)
                                ColumnHead(10) = FN2(5)
                                ColumnHead(11) = FN2(6)
                                ColumnHead(12) = FN2(10)
                            Else
                                NumCol = 11
                                ReDim ColumnHead(NumCol)
                                ColumnHead(0) = FN2(0)
                                ColumnHead(1) = FN2(1)
                                ColumnHead(2) = FN2(2)
                                ColumnHead(3) = FN2(8)
                                ColumnHead(4) = FN2(13)
                                ColumnHead(5) = FN2(14)
                                ColumnHead(6) = FN2(3)
                                ColumnHead(7) = FN2(4)
                                ColumnHead(8) = FN2(15)
                                ColumnHead(9) = FN2(5)
                                ColumnHead(10) = FN2(6)
                                ColumnHead(11) = FN2(10)
                            End If
                    End Select
                    ' All ColumnHead entries up to NumCol are passed, so NumCol must be the last
                    ' filled index.
                    Call ArgumentBridge.AddDefinitionLines(NumCol, ColumnHead, report)
                End If

                ' Page and table formatting is applied only when the iteration table was written.
                Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            End If

            ' The summary section is written whether or not the table was, using the first NumSkip
            ' strings. ctot tells it whether a table comes first (1) or not (0).
            Call DropoutTables.WriteRulerSection(1, "SUMMARY OF CALCULATED VALUES" & Chr(13), 1, 6, PowerScreenResults, DesignSettings.NumSkip, ctot, RulerList(1), tstr, report)

            ' This writes a four-column notes header; NumCol 3 is the last index.
            If DesignSettings.ShowNotes <> 0 Then
                NumCol = 3
                ReDim ColumnHead(NumCol)
                ColumnHead(0) = StringTable.GetResourceString(87650)
                ColumnHead(1) = StringTable.GetResourceString(1939108)
                ColumnHead(2) = StringTable.GetResourceString(1939378)
                ColumnHead(3) = StringTable.GetResourceString(1939618)
                Call DropoutTables.WriteGroupHeader(NumCol, ColumnHead, report, False)
            End If

            ' Plot data is stored once and then shared by three passes: scatter, line and bar.
            ' Each pass changes the subtype and axis choices in PlotInfo and then calls
            ' ApplyPlotOption with its own panel option.
            If DesignSettings.PlotInfo.ShowPlots = 1 Or DesignSettings.PlotInfo.Show3VarPlots = 1 Or DesignSettings.PlotInfo.Show4VarPlots = 1 Then
                ChartTitles.TestName = InputList(0)
                DesignSettings.PlotInfo.ProcIDNum = Index
                DesignSettings.PlotInfo.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                DesignSettings.PlotInfo.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                DesignSettings.PlotInfo.SampleSize1Index = 7
                DesignSettings.PlotInfo.iN2_R_Perc = 8
                DesignSettings.PlotInfo.SampleSizeType = DesignSettings.SampleSizeType
                DesignSettings.PlotInfo.DisplayTotalN = CInt(Math.Abs(Panel(101).Values2(0)))
                DesignSettings.PlotInfo.TotalNTitle = CStr(Panel(336).Values2(0))
                DesignSettings.PlotInfo.UseR = DesignSettings.UseR
                ' StorePlotData receives Z rows 1 to 10, the list positions, the labels and the
                ' display settings. Row 6 of Z now holds 1 − power for every point, and CovB is
                ' passed separately.
                DesignSettings.PlotInfo.StorePlotData(NumComputed, iNumSS, iWhichSS, IndexArray, Z, InputList, ChartTitles, CovB, True)

                'Three variable Plots

                DesignSettings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the Z row given by SolveFor: 6 in power mode, or 7 or 8 for the
                ' searched size.
                DesignSettings.PlotInfo.iYAxisParm = DesignSettings.SolveFor
                ' This uses the same digit lookup as XAxisIndex: selections 1 to 7 give 1 to 7,
                ' larger ones give 0, and 0 or less is set to 0 explicitly.
                If Panel(23).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iXAxisParm = Val(Mid("1234567", CInt(Panel(23).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iXAxisParm = 0
                End If
                If Panel(24).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iLegendParm = Val(Mid("1234567", CInt(Panel(24).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iLegendParm = 0
                End If
                DesignSettings.PlotInfo.Interactive = CInt(Panel(25).Values2(0))
                DesignSettings.PlotInfo.ShowWhen = CInt(Panel(70).Values2(0))
                Call ChartBuilder.ApplyPlotOption(Panel(17).Values2(0), DesignSettings.PlotInfo, panelForm)

                'Four variable Plots

                DesignSettings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                ' The line and bar passes read the same X, Z and legend selections from Panel(62)
                ' to Panel(64). Each uses its own interactive, show-when and option settings.
                DesignSettings.PlotInfo.iYAxisParm = DesignSettings.SolveFor
                If Panel(62).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iXAxisParm = Val(Mid("1234567", CInt(Panel(62).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iXAxisParm = 0
                End If
                If Panel(63).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iZAxisParm = Val(Mid("1234567", CInt(Panel(63).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iZAxisParm = 0
                End If
                If Panel(64).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iLegendParm = Val(Mid("1234567", CInt(Panel(64).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iLegendParm = 0
                End If
                DesignSettings.PlotInfo.Interactive = CInt(Panel(53).Values2(0))
                DesignSettings.PlotInfo.ShowWhen = CInt(Panel(71).Values2(0))
                Call ChartBuilder.ApplyPlotOption(Panel(52).Values2(0), DesignSettings.PlotInfo, panelForm)

                'Many variable Plots

                DesignSettings.PlotInfo.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                DesignSettings.PlotInfo.iYAxisParm = DesignSettings.SolveFor
                If Panel(62).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iXAxisParm = Val(Mid("1234567", CInt(Panel(62).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iXAxisParm = 0
                End If
                If Panel(63).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iZAxisParm = Val(Mid("1234567", CInt(Panel(63).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iZAxisParm = 0
                End If
                If Panel(64).Values2(0) > 0 Then
                    DesignSettings.PlotInfo.iLegendParm = Val(Mid("1234567", CInt(Panel(64).Values2(0)), 1))
                Else
                    DesignSettings.PlotInfo.iLegendParm = 0
                End If
                DesignSettings.PlotInfo.Interactive = CInt(Panel(55).Values2(0))
                DesignSettings.PlotInfo.ShowWhen = CInt(Panel(72).Values2(0))
                Call ChartBuilder.ApplyPlotOption(Panel(54).Values2(0), DesignSettings.PlotInfo, panelForm)
            End If

            ' This is the same condition as above. The ruler and plot paragraphs are added after
            ' the data has gone through the plot options.
            If DesignSettings.PlotInfo.ShowPlots = 1 Or DesignSettings.PlotInfo.Show3VarPlots = 1 Or DesignSettings.PlotInfo.Show4VarPlots = 1 Then
                With panelForm
                    RtfFormatting.AppendText(.RichTextBox_Notes, Subtitle(6))
                End With

                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1

                ' A blank line separates the plots from the iteration table only when the table
                ' exists.
                If DesignSettings.ShowIterationTable = 1 Then Call ArgumentBridge.WriteEmptyLine(report)

                Call ArgumentBridge.LayoutRulers(DesignSettings.PlotInfo, RulerList, report, "Binary Endpoint")

                ' NumPlots is passed without being set anywhere in this Sub. row_num and
                ' section_list are updated through this call for the section read below.
                Call ArgumentBridge.WriteRulerParagraphs(NumPlots, Subtitle(4), 4, 4, 1, HeaderNote, row_num, Subtitle, RulerList, section_list, report)

            End If

            ' This runs in every report build, with or without plots. row_num and section_list
            ' arrive as left by WriteRulerParagraphs when plots were written, or by RunDesign
            ' otherwise.
            Call ArgumentBridge.ReadSectionLists(0, row_num, section_list, Subtitle)

            ' The finished report goes back to the form together with the setting from Panel(90).
            panelForm.ShowPanelNotes(CInt(Panel(90).Values2(0)), report)
        End If
' The normal end and the Errhand path both arrive here. Editing is re-enabled and the cursor
' restored.
errExit:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Any runtime error after the On Error statement lands here. Resume errExit clears the error state
' and finishes through the normal exit.
Errhand:
        Cursor.Current = Cursors.Default
        Call SeriesSpecParser.ShowLoadError()
        Resume errExit
' Validation failures arrive here with ErrorString set. After the message box the Sub ends
' directly, so errExit and its EnableEditing call are not run on this path.
Errhand2:
        Cursor.Current = Cursors.Default
        MsgBox(ErrorString)
    End Sub
End Module
