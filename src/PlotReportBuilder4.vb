' Builds a tabulated report and optional charts for a grid of parameter combinations, solving for
' one of five parameters in each combination. RunRatioLimitReport reads its settings from numbered
' panel objects in d and parses five value lists with FormLauncher.ParseSequence. It then walks
' every combination of their levels in nested loops. For each row it either computes column 1
' directly or searches for the value of column 2, 3, 4 or 5 by repeated calls to
' ConfidenceCalculator.ComputeRatioLimitFast and PowerSearchStep.UpdateBoundsAndLog. Results go
' into SimValues and SimIndex, into table rows of UserRec_, and into narrative sentences in
' TextArray for the first PaddingBottom rows. After the loops the data is either exported or
' written out as footers, notes, the text section and charts.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds one report routine; its working state lives in local variables, the Globals module and the
''' InfoType structure handed to the calculator.
''' </summary>
Module PlotReportBuilder4

    ''' <summary>
    ''' b identifies the procedure: it goes to RecordRouter.DispatchRecord, becomes the plot
    ''' procedure id and is passed to the export. d holds the panel settings, each read by fixed
    ''' index through Values2(0). e is the form whose notes box receives progress text and which
    ''' hosts the charts and panel notes.
    ''' </summary>
    Public Sub RunRatioLimitReport(ByRef b As Integer, ByRef d() As PanelObjects.PanelObjType, ByRef e As Pass2023.PanelFrm)

        ' Carries the run settings; it is passed whole to ComputeRatioLimitFast on every
        ' evaluation, so the fields filled below reach the calculator each time.
        Dim InfoType As ConfidenceCalculator.CalcOptions2
        Dim Response As String
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim OtherOutArray(1) As String
        With InfoType
            ' Five parameters: the arrays sized from this value run 0 to 5 and are used from index
            ' 1, matching the five columns of SimValues.
            .PlotType.NumParameters = 5
            ' nLevel holds how many values were parsed for each parameter, and PrintBits holds the
            ' decimals each column gets in the plot arrays.
            Dim nLevel(.PlotType.NumParameters) As Integer
            Dim PrintBits(.PlotType.NumParameters) As Integer
            Dim FixValue() As Double
            Dim SpecValue() As Double
            Dim ThetaValue() As Double
            Dim GammaValue() As Double
            Dim KappaValue() As Double
            ' SimValues keeps the value of each parameter per row and SimIndex its level number;
            ' both are sized once the row count is known.
            Dim SimValues(,) As Double
            Dim SimIndex(,) As Integer
            Dim TextArray() As String
            Dim NoteLines() As String
            Dim NumNotes As Integer
            Dim TestInfArray() As String
            Dim RulerList() As PanelObjects.RulerType
            Dim NumEtc As Integer
            Dim UserRec_ As PanelObjects.HeType
            Dim TitleInfo As PanelObjects.PassChartTitlesType
            Dim NumTails As Integer
            Dim Ho, ZbStr, NotesStr, ZStr, RunTitle, Temp As String
            Dim OutStr As Object
            Dim Value As Object
            ' These are Object, so under Option Strict Off the For loops and the array indexing
            ' convert them at run time.
            Dim i2, i3, i4, i5 As Object
            Dim i, iVar, nRulers As Integer
            Dim Counter, CurrentDataRow As Integer
            ' msinc is the iteration count each search raises by one per pass; comparing it with
            ' MaxIter decides whether a row's solved value is marked.
            Dim ErrorFound, msinc, s1, Counter1 As Integer
            Dim Phi, MuVal, HoDbl, H1Dbl, RhoDbl, ThetaDbl, GammaDbl, KappaDbl As Double
            ' s2 and s3 are the lower and upper ends of the current search interval; s1 is passed
            ' to UpdateBoundsAndLog as 2 for the continuous searches and 1 for the whole-number
            ' search.
            Dim dSQE, UserParam, s2, s3, S2Int, MaxIter, NumTotalRuns As Double

            Globals.ProgressCount = 0
            ' The wait cursor stays until PROC_EXIT, PROC_ERR or PROC_MSG restores the default.
            Cursor.Current = Cursors.WaitCursor
            Globals.ProgressCount = 0
            Call RtfFormatting.AppendText(e.RichTextBox_Notes, Globals.InfoMessages(53))
            ' Errors raised before this point are not trapped; from here on any run-time error
            ' jumps to PROC_ERR.
            On Error GoTo PROC_ERR

            ' Fills TestInfArray for procedure b; element 1 becomes the page title and element 6
            ' the closing note text.
            Call RecordRouter.DispatchRecord(b, TestInfArray)
            Dim Notes(.PlotType.NumParameters + 1) As String
            ' Phi is the stopping width for the continuous searches on columns 2, 4 and 5.
            Phi = Globals.Tolerance2
            ' Only decides, near the end, whether the group header notes are written.
            .MinHeight = Math.Abs(d(162).Values2(0))
            Ho = UCase(Trim(CStr(d(4).Values2(0))))
            .Scale = 0

            ' Tally is 1 minus the setting in d(306). A setting of 1 gives 0, which requires a
            ' numeric ratio from d(308); a setting of 0 gives 1 and takes the label from d(310).
            ' Tally = 0 later also selects the ratio footer, its own narrative phrase and the
            ' four-line group note block.
            .Tally = 1.0 - d(306).Values2(0)
            If .Tally = 0 Then
                .LabelText = UCase(Trim(CStr(d(6).Values2(0))))
                ZbStr = UCase(Trim(CStr(d(308).Values2(0))))
                ' Non-numeric text stops the run before any computation; the text joined with a
                ' resource message is shown by PROC_MSG.
                If IsNumeric(ZbStr) Then
                    .Ratio = MathHelper.ParseValue(ZbStr)
                Else
                    Response = ZbStr & StringTable.GetResourceString(1594821)
                    GoTo PROC_MSG
                End If
            Else
                .LabelText = UCase(Trim(CStr(d(310).Values2(0))))
            End If
            '
            .Offset = d(312).Values2(0)
            If .Offset = 0 Then
                .Description = UCase(Trim(CStr(d(2).Values2(0))))
            Else
                .Description = UCase(Trim(CStr(d(313).Values2(0))))
            End If
            .Reference = UCase(Trim(CStr(d(3).Values2(0))))
            .Locale = UCase(Trim(CStr(d(5).Values2(0))))
            .Summary = UCase(Trim(CStr(d(307).Values2(0))))

            .Width = 0
            ' MaxIter is handed to ClampSampleSize before use; afterwards it is the iteration
            ' count at or above which a solved value is replaced by -1.7E+308.
            Call FormLauncher.ClampSampleSize(MaxIter)
            ' Bottom is the 1-based column to solve for, the choice in d(1) plus 1, with 4 moved
            ' to 5. For example, d(1) = 0 gives 1 (compute column 1 directly), d(1) = 2 gives 3
            ' (whole-number search), and d(1) = 3 gives 5.
            .Bottom = d(1).Values2(0) + 1
            Select Case .Bottom
                Case 4
                    .Bottom = 5
            End Select
            ' d(23) and d(24) are read again later as the scatter chart's X-axis and legend
            ' parameters.
            .PaddingLeft = d(23).Values2(0)
            .PaddingTop = d(24).Values2(0)
            ' Set to 1 here, which switches on the table rows written for each combination.
            .SpacingX = 1
            ' A nonzero value enables the definition notes after the table and is also passed to
            ' Dropout.Configure.
            .SpacingY = Math.Abs(d(47).Values2(0))
            ' limit iterations if necessary
            If d(112).Values2(0) = StringTable.GetResourceString(246387) Then
                ' 5000 equals the largest NumTotalRuns accepted below, so this keeps text for
                ' every row; it is cut to the real row count once that is known.
                .PaddingBottom = 5000
            Else
                ' CInt rounds to the nearest whole number and Abs removes the sign, so -12.6
                ' becomes 13.
                .PaddingBottom = Math.Abs(CInt(d(112).Values2(0)))
            End If
            ' A zero in d(28) turns the narrative off whatever d(112) says. TextArray is then
            ' never allocated, and the per-row text block is skipped because Counter is at least
            ' 1.
            If Math.Abs(d(28).Values2(0)) = 0 Then .PaddingBottom = 0
            '   Get Plot option screen defaults
            .PlotType.ShowPlots = Math.Abs(d(12).Values2(0))
            .PlotType.Show3VarPlots = Math.Abs(d(50).Values2(0))
            .PlotType.Show4VarPlots = Math.Abs(d(51).Values2(0))
            ' MaxHeight and MaxWidth are decimal counts for formatting: MaxHeight for columns 1, 4
            ' and the parameter-1 input, MaxWidth for columns 2 and 5.
            .MaxWidth = d(20).Values2(0)
            .MaxHeight = d(22).Values2(0)
            .GridStep = d(46).Values2(0)
            .PlotType.DecimalPltProbs = d(21).Values2(0)
            NotesStr = Trim(CStr(d(13).Values2(0)))
            Call PlotHelpers.SetChartDisplayFlags(2, .ChartType, .PlotType, d)
            '   Set up rulers for plot
            nRulers = 2
            ' Index 0 is unused. Ruler 1 lays out the narrative text section; ruler 2 has eight
            ' tabs whose positions differ with Offset, and the whole list is handed to
            ' LayoutRulers after the charts.
            ReDim RulerList(2)
            Call ArgumentBridge.SetRulerTabs(RulerList(1), 5, 0.5, 2.5, 4.5, 6, 8.5, 0, 0, 0, 0, 0, 0, 0, 0, 0)
            Select Case .Offset
                Case 0
                    Call ArgumentBridge.SetRulerTabs7(RulerList(2), 8, 0.5, 2, 2.75, 3.5, 4.35, 5.3, 5.75, 6.2, 1, 1, 1, 1, 1, 1, 1, 1)
                Case Else
                    Call ArgumentBridge.SetRulerTabs7(RulerList(2), 8, 0.5, 2, 3, 4, 4.85, 5.9, 6.5, 6.55, 1, 1, 1, 1, 1, 1, 1, 1)
            End Select
            ' Notes 0 to 4 come from d(150) to d(154) and Notes 5 from d(309); the array goes to
            ' SetPlotArrays, and Notes(0) becomes the chart test name.
            For iVar = 0 To 4
                Notes(iVar) = CStr(d(150 + iVar).Values2(0))
            Next iVar
            Notes(5) = CStr(d(309).Values2(0))
            ' Column 3 gets 0 decimals, as in the table and the whole-number search; columns 1 and
            ' 4 use MaxHeight, and 2 and 5 use DecimalPltProbs.
            PrintBits(1) = .MaxHeight
            PrintBits(2) = .PlotType.DecimalPltProbs
            PrintBits(3) = 0
            PrintBits(4) = .MaxHeight
            PrintBits(5) = .PlotType.DecimalPltProbs

            ' Must run before the title, headings and rows below are added to UserRec_; the page
            ' title is then reset and set from TestInfArray(1).
            Call ArgumentBridge.ResetDocument(UserRec_)
            Globals.Options2.LayoutPrimary = -1
            Globals.Options2.LayoutSecondary = 0
            Globals.Options2.LayoutTertiary = 0
            Call ArgumentBridge.ResetPageTitle(UserRec_.PageTitle)
            UserRec_.PageTitle.Title = TestInfArray(1)
            ReDim OtherOutArray(1)
            ' Each text list is parsed into a 1-based value array, and its count goes into nLevel.
            ' Reference and Summary get 1 where the others get 1.0E+200, matching the [0, 1]
            ' interval their searches use. Locale alone gets 1 in the next position. A non-empty
            ' Response after any call stops the run at PROC_MSG before the later lists are parsed.
            nLevel(1) = FormLauncher.ParseSequence(.Description, 1.0E+200, 0, FixValue, 1, .Bottom, Response, "", True, 0)
            If Response > "" Then GoTo PROC_MSG
            nLevel(2) = FormLauncher.ParseSequence(.Reference, 1, 0, SpecValue, 2, .Bottom, Response, "", True, 0)
            If Response > "" Then GoTo PROC_MSG
            nLevel(3) = FormLauncher.ParseSequence(.Locale, 1.0E+200, 1, ThetaValue, 3, .Bottom, Response, "", True, 0)
            If Response > "" Then GoTo PROC_MSG
            nLevel(4) = FormLauncher.ParseSequence(.LabelText, 1.0E+200, 0, GammaValue, 4, .Bottom, Response, "", True, 0)
            If Response > "" Then GoTo PROC_MSG
            nLevel(5) = FormLauncher.ParseSequence(.Summary, 1, 0, KappaValue, 5, .Bottom, Response, "", True, 0)
            If Response > "" Then GoTo PROC_MSG

            ' Converting the first two counts to Double makes the whole product Double, so large
            ' counts cannot overflow Integer before the check. For example, 10 x 5 x 4 x 5 x 5 =
            ' 5000 runs is accepted, while 6 levels on the last list (6000) is rejected.
            NumTotalRuns = CDbl(nLevel(1)) * CDbl(nLevel(2)) * nLevel(3) * nLevel(4) * nLevel(5)
            If NumTotalRuns > 5000 Then
                Response = Globals.InfoMessages(600)
                GoTo PROC_MSG
            End If
            ' build arrays for plot/table
            ReDim SimValues(5, CInt(NumTotalRuns))
            ' Both arrays run 0..5 by 0..NumTotalRuns; only row Counter from 1 and columns 1 to 5
            ' are used.
            ReDim SimIndex(5, CInt(NumTotalRuns))
            If .PaddingBottom <> 0 Then
                ' PaddingBottom is cut to the row count so TextArray is no larger than needed;
                ' 5000 becomes 120 for a 120-run grid.
                If .PaddingBottom > NumTotalRuns Then .PaddingBottom = CInt(NumTotalRuns)
                ReDim TextArray(.PaddingBottom)
            End If
            ' Counter is the 1-based row number; CurrentDataRow stays 0 until the table headings
            ' have been written with the first row.
            Counter = 0
            CurrentDataRow = 0
            ' Must precede the RecordN call made for each row, and WriteResults comes after the
            ' loops; it receives the solved column and the row total.
            .Dropout.Configure(DropoutTables.ProcedureType.OneGroupNAlt, d(102).Values2(0), d(104).Values2(0), .Bottom, 3, .SpacingY, NumTotalRuns, StringTable.GetResourceString(74384))

            ' Every combination is visited with the last parameter varying fastest. With levels 2,
            ' 1, 1, 1, 3 the rows are (1,1,1,1,1), (1,1,1,1,2), (1,1,1,1,3), (2,1,1,1,1), and so
            ' on, so Counter runs 1 to 6 in that order.
            For i = 1 To nLevel(1)
                For i2 = 1 To nLevel(2)
                    For i3 = 1 To nLevel(3)
                        For i4 = 1 To nLevel(4)
                            For i5 = 1 To nLevel(5)
                                Counter = Counter + 1
                                ' Progress text goes to the notes box every 20 rows, e.g. at rows
                                ' 20, 40 and 60.
                                If Counter Mod 20 = 0 Then Call RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(Counter))
                                SimIndex(1, Counter) = i
                                SimIndex(2, Counter) = i2
                                SimIndex(3, Counter) = i3
                                SimIndex(4, Counter) = i4
                                SimIndex(5, Counter) = i5
                                SimValues(1, Counter) = FixValue(i)
                                SimValues(2, Counter) = SpecValue(i2)
                                SimValues(3, Counter) = ThetaValue(i3)
                                SimValues(4, Counter) = GammaValue(i4)
                                SimValues(5, Counter) = KappaValue(i5)
                                ' One column is computed per row. Case 1 evaluates column 1 once
                                ' from the other four; the other cases search for the value of
                                ' their own column while holding the rest of this row fixed.
                                Select Case .Bottom
                                    Case 1
                                        ' Called first in every case with the row number and
                                        ' SimValues, so each row's search starts from that row's
                                        ' parameters and a fresh msinc and ErrorFound.
                                        Call ConfidenceCalculator.LoadColumnValues(ErrorFound, msinc, Counter, HoDbl, H1Dbl, RhoDbl, MuVal, ThetaDbl, GammaDbl, KappaDbl, SimValues)
                                        Call ConfidenceCalculator.ComputeRatioLimitFast(dSQE, MuVal, ThetaDbl, GammaDbl, KappaDbl, InfoType)
                                        UserParam = dSQE
                                        SimValues(1, Counter) = dSQE
                                        ' -1.7E+308 marks a row whose iteration count reached
                                        ' MaxIter; the narrative leaves marked values of column 2
                                        ' and FixValue blank instead of printing them.
                                        If msinc >= MaxIter Then
                                            SimValues(1, Counter) = -1.7E+308
                                        End If

                                    Case 2
                                        Call ConfidenceCalculator.LoadColumnValues(ErrorFound, msinc, Counter, HoDbl, H1Dbl, RhoDbl, MuVal, ThetaDbl, GammaDbl, KappaDbl, SimValues)
                                        ' With s2 = 0 and s3 = 1, MuVal is searched over [0, 1] by
                                        ' probing the midpoint of the interval.
                                        s1 = 2
                                        s2 = 0
                                        s3 = 1
                                        Do
                                            msinc = msinc + 1
                                            ' When the interval is no wider than Phi, the lower
                                            ' end jumps to the upper, so the next probe is s3
                                            ' itself and a zero-width interval reaches the Until
                                            ' test. For example, Phi = 0.001 with s2 = 0.4995 and
                                            ' s3 = 0.5 probes 0.5 and then stops.
                                            If Math.Abs(s3 - s2) <= Phi Then s2 = s3
                                            MuVal = (s2 + s3) / 2
                                            UserParam = MuVal
                                            Call ConfidenceCalculator.ComputeRatioLimitFast(dSQE, MuVal, ThetaDbl, GammaDbl, KappaDbl, InfoType)
                                            ' Apart from the collapse step above, only this call
                                            ' can move s2 and s3 or set ErrorFound, so the loop
                                            ' ends through it.
                                            Call PowerSearchStep.UpdateBoundsAndLog(RhoDbl, dSQE, s1, s3, s2, UserParam, ErrorFound, H1Dbl, HoDbl, msinc, MaxIter, e)
                                        Loop Until Math.Abs(s2 - s3) < Phi Or ErrorFound
                                        ' The stored value is the last midpoint probed, and column
                                        ' 1 later receives the dSQE of that same probe.
                                        SimValues(2, Counter) = MuVal
                                        If msinc >= MaxIter Then
                                            SimValues(2, Counter) = -1.7E+308
                                        End If
                                    Case 3
                                        s1 = 1
                                        Call ConfidenceCalculator.LoadColumnValues(ErrorFound, msinc, Counter, HoDbl, H1Dbl, RhoDbl, MuVal, ThetaDbl, GammaDbl, KappaDbl, SimValues)
                                        s2 = 1
                                        ' A whole-number search for ThetaDbl from 1 up to
                                        ' Globals.MaxIterations2; it ends only when s2 equals s3
                                        ' exactly or an error is flagged.
                                        s3 = Globals.MaxIterations2
                                        Do
                                            msinc = msinc + 1
                                            S2Int = s3 - s2
                                            ' Once the width is 1 or less, the interval collapses
                                            ' and S2Int becomes 0, so the Else branch probes
                                            ' Fix((s3 + s3) / 2) = s3 one last time.
                                            If S2Int <= 1 Then
                                                s2 = s3
                                                S2Int = 0
                                            End If
                                            ' Wide intervals are probed near the lower end instead
                                            ' of the middle. With s2 = 1, width 20000 probes Fix(1
                                            ' + 10) = 11, width 2000 probes 21 and width 500
                                            ' probes 51. From width 110 down it bisects, so s2 = 1
                                            ' and s3 = 51 probes 26.
                                            If S2Int > 9000 Then
                                                ThetaDbl = Fix(s2 + S2Int * 0.0005)
                                            ElseIf S2Int > 1010 Then
                                                ThetaDbl = Fix(s2 + S2Int * 0.01)
                                            ElseIf S2Int > 110 Then
                                                ThetaDbl = Fix(s2 + S2Int * 0.1)
                                            Else
                                                ThetaDbl = Fix((s2 + s3) / 2)
                                            End If
                                            UserParam = ThetaDbl
                                            Call ConfidenceCalculator.ComputeRatioLimitFast(dSQE, MuVal, ThetaDbl, GammaDbl, KappaDbl, InfoType)
                                            Call PowerSearchStep.UpdateBoundsAndLog(RhoDbl, dSQE, s1, s3, s2, UserParam, ErrorFound, H1Dbl, HoDbl, msinc, MaxIter, e)
                                        Loop Until s2 = s3 Or ErrorFound
                                        SimValues(3, Counter) = ThetaDbl
                                        If msinc >= MaxIter Then
                                            SimValues(3, Counter) = -1.7E+308
                                        End If
                                    Case 4
                                        Call ConfidenceCalculator.LoadColumnValues(ErrorFound, msinc, Counter, HoDbl, H1Dbl, RhoDbl, MuVal, ThetaDbl, GammaDbl, KappaDbl, SimValues)
                                        s1 = 2
                                        ' Gamma is searched between 0 and Globals.CovUpperBound.
                                        ' Counter1 makes only the first probe RhoDbl *
                                        ' Sqrt(ThetaDbl) / 2 (e.g. 0.5 and 16 give 1); later
                                        ' probes bisect.
                                        s3 = Globals.CovUpperBound
                                        s2 = 0
                                        Counter1 = 0
                                        Do
                                            msinc = msinc + 1
                                            If Math.Abs(s3 - s2) <= Phi Then s2 = s3
                                            If Counter1 = 0 Then
                                                GammaDbl = RhoDbl * Math.Sqrt(ThetaDbl) / 2
                                                Counter1 = 1
                                            Else
                                                GammaDbl = (s2 + s3) / 2
                                            End If
                                            UserParam = GammaDbl
                                            Call ConfidenceCalculator.ComputeRatioLimitFast(dSQE, MuVal, ThetaDbl, GammaDbl, KappaDbl, InfoType)
                                            Call PowerSearchStep.UpdateBoundsAndLog(RhoDbl, dSQE, s1, s3, s2, UserParam, ErrorFound, H1Dbl, HoDbl, msinc, MaxIter, e)
                                        Loop Until Math.Abs(s2 - s3) < Phi Or ErrorFound
                                        SimValues(4, Counter) = GammaDbl
                                        If msinc >= MaxIter Then
                                            SimValues(4, Counter) = -1.7E+308
                                        End If

                                    Case Else
                                        Call ConfidenceCalculator.LoadColumnValues(ErrorFound, msinc, Counter, HoDbl, H1Dbl, RhoDbl, MuVal, ThetaDbl, GammaDbl, KappaDbl, SimValues)
                                        ' Kappa is searched over [0, 1] in the same way as MuVal
                                        ' in case 2.
                                        s1 = 2
                                        s2 = 0
                                        s3 = 1
                                        Do
                                            msinc = msinc + 1
                                            If Math.Abs(s3 - s2) <= Phi Then s2 = s3
                                            KappaDbl = (s2 + s3) / 2
                                            UserParam = KappaDbl
                                            Call ConfidenceCalculator.ComputeRatioLimitFast(dSQE, MuVal, ThetaDbl, GammaDbl, KappaDbl, InfoType)
                                            Call PowerSearchStep.UpdateBoundsAndLog(RhoDbl, dSQE, s1, s3, s2, UserParam, ErrorFound, H1Dbl, HoDbl, msinc, MaxIter, e)
                                        Loop Until Math.Abs(s2 - s3) < Phi Or ErrorFound
                                        SimValues(5, Counter) = KappaDbl
                                        If msinc >= MaxIter Then
                                            SimValues(5, Counter) = -1.7E+308
                                        End If
                                End Select
                                ' Follows the Select, so it overrides any column-1 value set
                                ' inside a case; every row's column 1 shows the dSQE of its final
                                ' evaluation.
                                SimValues(1, Counter) = dSQE
                                '     Make Table
                                Value = New Object(8) {}
                                Value(1) = NumberFormatter.FormatValue(SimValues(1, Counter) * 1, (.MaxHeight))
                                Value(2) = NumberFormatter.FormatValue(SimValues(2, Counter), (.MaxWidth))
                                Value(3) = NumberFormatter.FormatValue(SimValues(3, Counter), 0)
                                Value(4) = NumberFormatter.FormatValue(SimValues(4, Counter), (.MaxHeight))
                                Value(5) = NumberFormatter.FormatValue(SimValues(5, Counter), (.MaxWidth))
                                If .Bottom = 1 Then
                                    Value(6) = ""
                                Else
                                    Value(6) = NumberFormatter.FormatValue(FixValue(i), (.MaxHeight))
                                End If
                                ' Records the formatted column-3 value for the dropout results
                                ' written after the loops.
                                .Dropout.RecordN(Value(3))
                                ' Headings are written once, with the first row: the report title,
                                ' panel values, a subheading and heading lines chosen by Offset,
                                ' then the highlight. After that CurrentDataRow becomes 1.
                                If .SpacingX = 1 Then
                                    If CurrentDataRow = 0 Then
                                        UserRec_.PageTitle.Line1a = NotesStr
                                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, UserRec_)
                                        Call ArgumentBridge.WritePanelValue(d, UserRec_, True, "")

                                        Select Case .Offset
                                            Case 0
                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1435451), UserRec_, 3)
                                            Case 1
                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1605567), UserRec_, 3)
                                            Case Else
                                                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1605614), UserRec_, 3)
                                        End Select

                                        Select Case .Offset
                                            Case 0
                                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1219921), 0, StringTable.GetResourceString(1478250), 0, "", 0, "", 0, "", 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1219912), 0, StringTable.GetResourceString(1581591), 0, "", 0, "", 0, StringTable.GetResourceString(1001886), 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1023356), 0, StringTable.GetResourceString(1221231), 0, UserRec_)
                                            Case 1
                                                Call ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1610028), 0, "", 0, "", 0, "", 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1219921), 0, StringTable.GetResourceString(1641541), 0, "", 0, "", 0, "", 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1219912), 0, StringTable.GetResourceString(1631802), 0, "", 0, "", 0, StringTable.GetResourceString(1001886), 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1023356), 0, StringTable.GetResourceString(1221231), 0, UserRec_)
                                            Case Else
                                                Call ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1610028), 0, "", 0, "", 0, "", 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1219921), 0, StringTable.GetResourceString(1641541), 0, "", 0, "", 0, "", 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1219912), 0, StringTable.GetResourceString(1631847), 0, "", 0, "", 0, StringTable.GetResourceString(1001886), 0, UserRec_)
                                                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1023356), 0, StringTable.GetResourceString(1221231), 0, UserRec_)
                                        End Select
                                        ' The highlight follows the solved column. In the row
                                        ' order 2, 3, input, 1, 4, 5, position 4 holds column 1
                                        ' and position 1 holds column 2; other Bottom values pick
                                        ' a heading by its text.
                                        Select Case .Bottom
                                            Case 1
                                                Call ArgumentBridge.HighlightColumn(4, UserRec_)
                                            Case 2
                                                Call ArgumentBridge.HighlightColumn(1, UserRec_)
                                            Case 3
                                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), UserRec_)
                                            Case Else
                                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1221231), UserRec_)
                                        End Select

                                        CurrentDataRow = 1
                                    End If
                                    ' All three branches append the same row: columns 2 and 3, the
                                    ' parameter-1 input, then columns 1, 4 and 5, each followed by
                                    ' 2.
                                    Select Case .Offset
                                        Case 0
                                            Call ArgumentBridge.AppendNumberedValues( _
                                                Value(2), 2, Value(3), 2, Value(6), 2, Value(1), 2, Value(4), 2, Value(5), 2, _
                                                UserRec_, "", 0)
                                        Case 1
                                            Call ArgumentBridge.AppendNumberedValues( _
                                                Value(2), 2, Value(3), 2, Value(6), 2, Value(1), 2, Value(4), 2, Value(5), 2, _
                                                UserRec_, "", 0)
                                        Case Else
                                            Call ArgumentBridge.AppendNumberedValues( _
                                                Value(2), 2, Value(3), 2, Value(6), 2, Value(1), 2, Value(4), 2, Value(5), 2, _
                                                UserRec_, "", 0)
                                    End Select
                                End If
                                ' Narrative text is built only for rows up to PaddingBottom.
                                ' TextArray(Counter) starts as Nothing, which & treats as an empty
                                ' string, and NumberFormatter.AppendText adds each further
                                ' fragment and value.
                                If Counter <= .PaddingBottom Then
                                    RunTitle = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                    ' Bottom 1, 3 and 5 share one opening and 2 has another; for
                                    ' any other value, no opening is added before the common
                                    ' fragment.
                                    Select Case .Bottom
                                        Case 1, 3, 5
                                            If .Offset = 0 Then
                                                TextArray(Counter) = StringTable.GetResourceString(1641598)
                                            Else
                                                TextArray(Counter) = StringTable.GetResourceString(1641810)
                                            End If
                                        Case 2
                                            If .Offset = 0 Then
                                                TextArray(Counter) = StringTable.GetResourceString(1642024)
                                            Else
                                                TextArray(Counter) = StringTable.GetResourceString(1642226)
                                            End If
                                    End Select
                                    TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1611041)
                                    If .Tally = 0 Then
                                        TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1642430)
                                    Else
                                        TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1642596)
                                    End If
                                    Select Case .Bottom
                                        Case 1
                                            If .Offset = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1613441)
                                            Else
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1642689)
                                            End If
                                            If Globals.ShowDetails = 0 Then
                                                If .Offset = 0 Then
                                                    TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1480070)
                                                Else
                                                    TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1642939)
                                                End If
                                            End If
                                        Case 2
                                            If .Offset = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1613919)
                                            Else
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1643089)
                                            End If
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265406), Value(1), StringTable.GetResourceString(249219))
                                            If Globals.ShowDetails = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1475534)
                                            End If
                                        Case 3
                                            If .Offset = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1614601)
                                            Else
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1643459)
                                            End If
                                            ' A marked FixValue is shown as an empty value instead
                                            ' of the -1.7E+308 mark.
                                            If FixValue(i) <> -1.7E+308 Then
                                                Temp = NumberFormatter.FormatValue(FixValue(i), (.MaxHeight))
                                            Else
                                                Temp = ""
                                            End If
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265406), Temp, StringTable.GetResourceString(249219))
                                            If Globals.ShowDetails = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(250365)
                                            End If
                                        Case 5
                                            If .Offset = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1615219)
                                            Else
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1643797)
                                            End If
                                            If Globals.ShowDetails = 0 Then
                                                TextArray(Counter) = TextArray(Counter) & StringTable.GetResourceString(1596523)
                                            End If
                                    End Select
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(250564), RunTitle, StringTable.GetResourceString(249219))
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265301), Value(3), StringTable.GetResourceString(249219))
                                    If .Scale = 0 Then
                                        TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1245481), "", "")
                                    Else
                                        TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1245481), StringTable.GetResourceString(1593656), StringTable.GetResourceString(249219))
                                        TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265301), NumberFormatter.FormatValue(.Scale, 0), "")
                                    End If
                                    If SimValues(2, Counter) <> -1.7E+308 Then
                                        ' Column 2 is shown times 100 with MathHelper.Max2 of
                                        ' MaxWidth - 2 and 0 decimals; for example, 0.8 with
                                        ' MaxWidth 4 is formatted as 80 with 2 decimals.
                                        ZStr = NumberFormatter.FormatValue(SimValues(2, Counter) * 100, MathHelper.Max2(.MaxWidth - 2, 0))
                                    Else
                                        ZStr = ""
                                    End If
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(250618), ZStr, StringTable.GetResourceString(249219))
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265128), Value(1), StringTable.GetResourceString(249219))
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(265329), Value(4), StringTable.GetResourceString(249219))
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1596626), Value(5), StringTable.GetResourceString(249219))
                                    ' The ratio parsed from d(308) is added with 0 decimals; it
                                    ' keeps its default when Tally is not 0.
                                    TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1596635), NumberFormatter.FormatValue(.Ratio, 0), "")
                                    ' Offset 0 adds nothing more; other values add three
                                    ' fragments, which differ between 1 and the rest in the second
                                    ' and third values.
                                    Select Case .Offset
                                        Case 0
                                        Case 1
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1481301), StringTable.GetResourceString(1481312), StringTable.GetResourceString(249219))
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(260119), StringTable.GetResourceString(1481335), StringTable.GetResourceString(249219))
                                        Case Else
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(1481301), StringTable.GetResourceString(1481358), StringTable.GetResourceString(249219))
                                            TextArray(Counter) = NumberFormatter.AppendText(TextArray(Counter), StringTable.GetResourceString(260119), StringTable.GetResourceString(1481381), StringTable.GetResourceString(249219))
                                    End Select
                                End If
                            Next i5
                        Next i4
                    Next i3
                Next i2
            Next i

            ' With the export flag set, the report and charts are skipped, and ExportPlot gets
            ' procedure b and the column-5 value of row 1.
            If Globals.Flags.IsEnabled Then
                Call Globals.Flags.ExportPlot(b, SimValues(5, 1))
            Else

                ' Tested as a Boolean, so any nonzero value enables the footer, notes and report
                ' settings.
                If .SpacingX Then
                    ' The ratio footer appears only when a numeric ratio was required, that is,
                    ' when Tally is 0.
                    If .Tally = 0 Then
                        OutStr = OutStr & StringTable.GetResourceString(1644053) & NumberFormatter.FormatValue(.Ratio, 0) & StringTable.GetResourceString(248749)
                        Call ArgumentBridge.WriteFirstFooter(OutStr, 0, UserRec_, 0)
                        OutStr = ""
                    End If
                    If .SpacingY <> 0 Then
                        ' NumNotes is the highest index, so eight lines, 0 to 7, are filled.
                        NumNotes = 7
                        ReDim NoteLines(NumNotes)
                        NoteLines(0) = StringTable.GetResourceString(154765)
                        NoteLines(1) = StringTable.GetResourceString(1644187)
                        NoteLines(2) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group2Value21)
                        Select Case .Offset
                            Case 0
                                NoteLines(3) = StringTable.GetResourceString(1569158)
                                NoteLines(4) = StringTable.GetResourceString(1584226)
                                NoteLines(5) = StringTable.GetResourceString(1584370)
                            Case 1
                                NoteLines(3) = StringTable.GetResourceString(1644517)
                                NoteLines(4) = StringTable.GetResourceString(1577068)
                                NoteLines(5) = StringTable.GetResourceString(1577224)
                            Case Else
                                NoteLines(3) = StringTable.GetResourceString(1644715)
                                NoteLines(4) = StringTable.GetResourceString(1577068)
                                NoteLines(5) = StringTable.GetResourceString(1577224)
                        End Select
                        ' Tests Tally = 1, so a Tally other than 0 or 1 gets the second text here
                        ' while taking the nonzero branches elsewhere.
                        If .Tally = 1 Then
                            NoteLines(6) = StringTable.GetResourceString(1644913)
                        Else
                            NoteLines(6) = StringTable.GetResourceString(1644980)
                        End If

                        Select Case .Offset
                            Case 0
                                NoteLines(7) = StringTable.GetResourceString(1615911)
                            Case 1
                                NoteLines(7) = StringTable.GetResourceString(1645099)
                            Case Else
                                NoteLines(7) = StringTable.GetResourceString(1645553)
                        End Select

                        ' Receives the highest index and the eight lines built above.
                        Call ArgumentBridge.AddDefinitionLines(NumNotes, NoteLines, UserRec_)
                    End If
                    ' Applied only inside this block, after the table rows, footer and definitions
                    ' are in UserRec_.
                    Call ArgumentBridge.ApplyReportSettings(UserRec_, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If
                ' Writes PaddingBottom entries of TextArray laid out with ruler 1; the dropout
                ' results recorded per row follow it.
                Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, TextArray, .PaddingBottom, CurrentDataRow, RulerList(1), NotesStr, UserRec_)
                .Dropout.WriteResults(NotesStr, .PaddingBottom, UserRec_, 0)
                ' Group notes appear only when d(162) is nonzero: four lines (0 to 3) when Tally
                ' is 0, and three otherwise.
                If .MinHeight <> 0 Then
                    If .Tally = 0 Then
                        NumNotes = 3
                        ReDim NoteLines(NumNotes)
                        NoteLines(0) = StringTable.GetResourceString(87650)
                        NoteLines(1) = StringTable.GetResourceString(1556483)
                        NoteLines(2) = StringTable.GetResourceString(1591469)
                        NoteLines(3) = StringTable.GetResourceString(1597195)
                    Else
                        NumNotes = 2
                        ReDim NoteLines(NumNotes)
                        NoteLines(0) = StringTable.GetResourceString(87650)
                        NoteLines(1) = StringTable.GetResourceString(1597589)
                        NoteLines(2) = StringTable.GetResourceString(1597765)
                    End If
                    Call DropoutTables.WriteGroupHeader(NumNotes, NoteLines, UserRec_, False)
                End If

                ' Charts are made when any of the three flags equals exactly 1; the flags are
                ' absolute values of panel settings, so 2 does not count.
                If .PlotType.ShowPlots = 1 Or .PlotType.Show3VarPlots = 1 Or .PlotType.Show4VarPlots = 1 Then
                    TitleInfo.TestName = Notes(0)
                    TitleInfo.NumTails = NumTails
                    .PlotType.ProcIDNum = b
                    .PlotType.PowerId = 1
                    .PlotType.PowerDisplay = ChartBuilder.PowerDisplayModes.Power
                    ' SetPlotArrays must come before the three ApplyPlotOption calls, which reuse
                    ' the same PlotType with the subtype, axes and display settings changed
                    ' between them.
                    .PlotType.SetPlotArrays(NumTotalRuns, nLevel, PrintBits, SimIndex, SimValues, Notes, TitleInfo, FixValue, True)

                    .PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                    ' The Y axis is always the solved column. The scatter chart takes its X axis
                    ' and legend from d(23) and d(24) and does not set iZAxisParm.
                    .PlotType.iYAxisParm = .Bottom
                    .PlotType.iXAxisParm = d(23).Values2(0)
                    .PlotType.iLegendParm = d(24).Values2(0)
                    .PlotType.Interactive = d(25).Values2(0)
                    .PlotType.ShowWhen = d(70).Values2(0)
                    ChartBuilder.ApplyPlotOption(d(17).Values2(0), .PlotType, e)

                    ' Line and bar charts share their X, Z and legend settings from d(62) to d(64)
                    ' and differ in the interactive, show and option settings.
                    .PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                    .PlotType.iYAxisParm = .Bottom
                    .PlotType.iXAxisParm = d(62).Values2(0)
                    .PlotType.iZAxisParm = d(63).Values2(0)
                    .PlotType.iLegendParm = d(64).Values2(0)
                    .PlotType.Interactive = d(53).Values2(0)
                    .PlotType.ShowWhen = d(71).Values2(0)
                    ChartBuilder.ApplyPlotOption(d(52).Values2(0), .PlotType, e)

                    .PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                    .PlotType.iYAxisParm = .Bottom
                    .PlotType.iXAxisParm = d(62).Values2(0)
                    .PlotType.iZAxisParm = d(63).Values2(0)
                    .PlotType.iLegendParm = d(64).Values2(0)
                    .PlotType.Interactive = d(55).Values2(0)
                    .PlotType.ShowWhen = d(72).Values2(0)
                    ChartBuilder.ApplyPlotOption(d(54).Values2(0), .PlotType, e)
                    ' After the charts, the text in TestInfArray(6) goes to the notes box, and the
                    ' picture flags, an optional blank line and the rulers are set on UserRec_.
                    Call RtfFormatting.AppendText(e.RichTextBox_Notes, TestInfArray(6))
                    UserRec_.PictureSizeFlag = 1
                    UserRec_.FirstSectionTitle = 1
                    If .SpacingX = 1 Then Call ArgumentBridge.WriteEmptyLine(UserRec_)
                    Call ArgumentBridge.LayoutRulers(.PlotType, RulerList, UserRec_, StringTable.GetResourceString(87639))
                End If
                ' The section lists and the panel notes from d(90) close the report, on the
                ' non-export path only.
                Call ArgumentBridge.ReadSectionLists(0, NumEtc, SectionList, TestInfArray)
                ' references
                e.ShowPanelNotes(d(90).Values2(0), UserRec_)
            End If
        End With

' The normal end and the error path both come here, re-enabling editing and restoring the cursor.
PROC_EXIT:
        Call ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Any trapped error ends the report with the load-error message; Resume PROC_EXIT clears the error
' state and leaves through the normal exit.
PROC_ERR:
        Cursor.Current = Cursors.Default
        Call SeriesSpecParser.ShowLoadError()
        Resume PROC_EXIT

' Reached by GoTo on validation failures. It restores the cursor and shows Response, then runs on
' to End Sub without passing PROC_EXIT, so EnableEditing is not called on this path.
PROC_MSG:
        Cursor.Current = Cursors.Default
        MsgBox(Response)

    End Sub

End Module
