' Writes one section of a simulation report into Heading, chosen by the code passed to WriteReport
' as VarSummary. Codes 101 and 102 list, for every active term, NArray, combination and alpha, an
' estimate with lower and upper limits computed from simulation and reject counts, then footers
' with elapsed time and seed. Codes 121, 122 and 123 list per-term values in tables of at most
' eight or six terms and spill the rest into follow-on tables. Codes 124, 125 and 126 fill a
' labelled object matrix and pass it to ArgumentBridge.PrintMatrix. Row-by-row sections write
' their header cells once, then one call per row, and close with ApplyReportSettings: title kind
' Kind0 for a first table and Kind4 for each follow-on table. The matrix sections also set
' Globals.Options2.NumLines and re-tab Ruler(2), so they change state outside Heading.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module SimulationReport

    ''' <summary>
    ''' VarSummary picks the single section that runs, and codes -3 to -1 and unmatched codes write
    ''' nothing. All output goes through ArgumentBridge into Heading, and no case assigns to a field
    ''' of VR. Locals are fresh on each call and only one case runs, so a case may rely on their
    ''' zero starting values, as code 122 does with NumActive.
    ''' </summary>
    Public Sub WriteReport(ByRef VarSummary As Integer, ByRef VR As MixedModelTypes.MxM_Type, ByRef Heading As PanelObjects.HeType, ByRef Ruler() As PanelObjects.RulerType,
        ByRef StrSgnf() As String, ByRef F As Pass2023.PanelFrm)

        ' AlphaIdx, L2, L4 and Elapsed have no declared type and are therefore Object. Loops over
        ' them and arithmetic on them are late bound, which Option Strict Off permits.
        Dim AlphaIdx
        Dim T As Integer
        Dim Col As Integer
        Dim Combo As Integer
        Dim FirstRow As Integer
        Dim RowCt As Integer
        Dim C As Integer
        Dim C2 As Integer
        Dim Grp As Integer
        Dim Lev1 As Integer
        Dim Lev2 As Integer
        Dim Cnt As Integer
        Dim J As Integer
        Dim L1 As Integer
        Dim L2
        Dim L3 As Integer
        Dim L4
        ' Mat is the matrix handed to PrintMatrix in codes 124 to 126. Row 1 is the column-header
        ' row and column 0 the row-label column, so data start at Mat(2, 1), and row 0 is never
        ' filled.
        Dim Mat(,) As Object
        Dim PageCt As Integer
        Dim MaxLev6 As Integer
        Dim MaxLev12 As Integer
        Dim MaxLev As Integer
        Dim LastTerm1 As Integer
        Dim LastTerm2 As Integer
        ' MP carries every print option for PrintMatrix. It is reloaded with LoadPrintDefaults
        ' before each matrix is set up.
        Dim MP As MatrixPrinter.MatPrintType
        Dim NA As Integer
        Dim NumNotes As Integer
        Dim NumActive As Integer
        ' S holds the cells of one row, indexed from 1 to match column positions, so index 0 is
        ' never sent. S2 holds a second header row in codes 122 and 123. Both are replaced with a
        ' fresh array before each row, so any cell not set for that row is Nothing.
        Dim S As Object
        Dim S2 As Object
        Dim Notes() As String
        Dim RowIdx As Integer
        Dim SdA As Double
        Dim SdB As Double
        Dim Sections(1) As PanelObjects.SectionListType
        ' Alpha is read once from VR.SimAlpha and sets the limits of every row in codes 101 and
        ' 102, whatever alpha that row shows in its eighth column.
        Dim Alpha As Double = VR.SimAlpha
        ' Lim is filled by ComputeLimitsAuto for each row and read back as Value, Lower and Upper.
        Dim Lim As ConfidenceLimitTypes.ConLimType
        Dim Hdr As Integer
        Dim Elapsed
        Dim Lbl As String
        Dim Trm As Integer
        Dim GrpLbl As String
        Dim V As Double

        Select Case VarSummary

            ' Code 102 groups rows by term. For each active term it writes one row per NArray,
            ' combination and alpha, nested in that order, then calls StartTableRow to close the
            ' term's block. Code 101 writes the same cells with the loops turned inside out.
            Case 102
                Hdr = 0
                ' T is the third index into VR.Power. It starts at 1 and rises before each active
                ' term is used, so active terms map to 2, 3 and onward in order. With terms 1 and
                ' 3 active and term 2 inactive, term 1 reads T = 2 and term 3 reads T = 3, and
                ' inactive terms never advance T.
                T = 1
                ' Terms are scanned from 1 to MaxActiveTerm, and only those with Active = 1
                ' produce rows or a separator.
                For Trm = 1 To VR.Mdl.MaxActiveTerm
                    If VR.Mdl.Term(Trm).Active = 1 Then
                        T = T + 1
                        For NA = 1 To VR.Mdl.NumNArrays
                            For J = 1 To VR.Mdl.NumDDiffCombos
                                For AlphaIdx = 1 To VR.NumAlphas
                                    Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                    ' The header is written from inside the innermost loop, so it
                                    ' appears only when a row follows. With no active term, or an
                                    ' empty NArray, combination or alpha range, the section has no
                                    ' header. Hdr then stays 1 for the rest of the case.
                                    If Hdr = 0 Then
                                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1235410), 0, Heading)
                                        ' Each of the four header calls passes ten label cells,
                                        ' each followed by 0. Their order sets how the header
                                        ' lines stack, and their ten columns line up with the ten
                                        ' cells of each data row.
                                        Call ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall("", 0, "", 0, VR.SimAlphaStr, 0, VR.SimAlphaStr, 0, "", 0, "", 0, StringTable.GetResourceString(229362), 0, "", 0, StringTable.GetResourceString(301338), 0, "", 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1300409), 0, "", 0, StringTable.GetResourceString(2320932), 0, StringTable.GetResourceString(2320932), 0, "", 0, "", 0, StringTable.GetResourceString(2320947), 0, "", 0, StringTable.GetResourceString(824917), 0, StringTable.GetResourceString(1551900), 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1268323), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(2320968), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(1782603), 0, StringTable.GetResourceString(2023504), 0, Heading)
                                        ' HighlightColumn is keyed by the same resource text that
                                        ' fills three cells of the last header line.
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Heading)
                                        Hdr = 1
                                    End If
                                    ' New Object(10) gives indices 0 to 10, and cells 1 to 10 are
                                    ' the row's columns.
                                    S = New Object(10) {}
                                    S(1) = VR.Mdl.Term(Trm).LabelNoStar
                                    ' Only terms at positions 1 to 4 get their level count
                                    ' appended to the label, between two resource strings. Later
                                    ' terms show the bare label.
                                    If Trm <= 4 Then
                                        S(1) = S(1) & StringTable.GetResourceString(71072) & VR.Mdl.Term(Trm).NumLevels & StringTable.GetResourceString(39297)
                                    End If
                                    ' ComputeLimitsAuto reads the simulation and reject counts for
                                    ' this NArray, combination, term and alpha, and fills Lim. The
                                    ' three results are formatted with VR.DFmtP for columns 2 to
                                    ' 4.
                                    Call ProportionIntervals.ComputeLimitsAuto(Alpha, VR.Power(NA, J, T, AlphaIdx).NumSimulations, VR.Power(NA, J, T, AlphaIdx).NumRejects, Lim)
                                    S(2) = NumberFormatter.FormatValue(Lim.Value, VR.DFmtP)
                                    S(3) = NumberFormatter.FormatValue(Lim.Lower, VR.DFmtP)
                                    S(4) = NumberFormatter.FormatValue(Lim.Upper, VR.DFmtP)
                                    ' Column 9 carries the raw simulation count, without number
                                    ' formatting.
                                    S(9) = VR.Power(NA, J, T, AlphaIdx).NumSimulations
                                    ' Columns 5 and 6 take N(1) and then N(0), so the NArray's
                                    ' index-1 entry appears before its index-0 entry.
                                    S(5) = VR.Mdl.NArray(NA).N(1)
                                    S(6) = VR.Mdl.NArray(NA).N(0)
                                    ' Column 7 formats the term's own DDiffCombo entry for
                                    ' combination J with VR.DFmtM, not the DFmtP used for columns
                                    ' 2 to 4 and 8.
                                    S(7) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).DDiffCombo(J), VR.DFmtM)
                                    S(8) = NumberFormatter.FormatValue(VR.Alphas(AlphaIdx), VR.DFmtP)
                                    ' Column 10 is filled only for terms with exactly one factor.
                                    ' For others it stays Nothing and goes out as an empty cell.
                                    If VR.Mdl.Term(Trm).NumFactors = 1 Then
                                        S(10) = VR.Mdl.Term(Trm).InputLabel
                                    End If
                                    ' The first cell is sent with 0 and each later cell with
                                    ' VR.Dbl, followed by Heading, an empty string and 0.
                                    Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), VR.Dbl, S(4), VR.Dbl, S(5), VR.Dbl, S(6), VR.Dbl, S(7), VR.Dbl, S(8), VR.Dbl, S(9), VR.Dbl, S(10), VR.Dbl, Heading, "", 0)
                                Next
                            Next
                        Next
                        ' This runs once per active term after all of that term's rows, including
                        ' for a term whose inner loops produced no row.
                        Call ArgumentBridge.StartTableRow(Heading)
                    End If
                Next
                ' Elapsed starts as the numeric difference between VR.Time2 and VR.Time1 and is
                ' then overwritten with its display string. Below 100 it is shown unscaled; from
                ' 100 to under 3600 it is divided by 60; from 3600 up it is divided by 3600. Each
                ' range has its own suffix. For example, 150 becomes 2.5 and 7200 becomes 2 before
                ' the format from the string table is applied.
                Elapsed = VR.Time2 - VR.Time1
                If Elapsed < 100 Then
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(832830)
                ElseIf Elapsed < 3600 Then
                    Elapsed = Elapsed / 60
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(2320977)
                Else
                    Elapsed = Elapsed / 60 / 60
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(2320994)
                End If
                ' The first footer pairs a fixed caption with the elapsed text. The second holds
                ' DescribeSeed's text, which is told whether the seed was generated.
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2321007), Elapsed, Heading, 0)
                Call ArgumentBridge.WriteFirstFooter(RandomSource.DescribeSeed(VR.RandomSeed, VR.SeedWasGenerated, StringTable.GetResourceString(102516)), Heading, 0)
                ' Column 10, which holds InputLabel text, is left-justified, while
                ' ApplyReportSettings centres the layout as a whole.
                Call ArgumentBridge.SetSingleColumnJustification(10, MatrixPrinter.ReportLayout.Left, Heading)
                ' Closes the section with title kind Kind0. The trailing numeric arguments are
                ' identical in every ApplyReportSettings call in this method.
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

            ' Code 101 groups rows by NArray, combination and alpha, listing every active term
            ' inside each group, and calls StartTableRow after each group. T is reset to 1 for
            ' every group, so terms map to the same VR.Power index as in code 102.
            Case 101
                Hdr = 0
                For NA = 1 To VR.Mdl.NumNArrays
                    For J = 1 To VR.Mdl.NumDDiffCombos
                        For AlphaIdx = 1 To VR.NumAlphas
                            T = 1
                            For Trm = 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    T = T + 1
                                    ' As in code 102, the header is written just before the first
                                    ' row and never again.
                                    If Hdr = 0 Then
                                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1235379), 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall("", 0, "", 0, VR.SimAlphaStr, 0, VR.SimAlphaStr, 0, "", 0, "", 0, StringTable.GetResourceString(229362), 0, "", 0, StringTable.GetResourceString(301338), 0, "", 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1300409), 0, "", 0, StringTable.GetResourceString(2320932), 0, StringTable.GetResourceString(2320932), 0, "", 0, "", 0, StringTable.GetResourceString(2320947), 0, "", 0, StringTable.GetResourceString(824917), 0, StringTable.GetResourceString(1551900), 0, Heading)
                                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1268323), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(2320968), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(1782603), 0, StringTable.GetResourceString(2023504), 0, Heading)
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), Heading)
                                        Hdr = 1
                                    End If
                                    S = New Object(10) {}
                                    S(1) = VR.Mdl.Term(Trm).LabelNoStar
                                    If Trm <= 4 Then
                                        S(1) = S(1) & StringTable.GetResourceString(71072) & VR.Mdl.Term(Trm).NumLevels & StringTable.GetResourceString(39297)
                                    End If
                                    Call ProportionIntervals.ComputeLimitsAuto(Alpha, VR.Power(NA, J, T, AlphaIdx).NumSimulations, VR.Power(NA, J, T, AlphaIdx).NumRejects, Lim)
                                    S(2) = NumberFormatter.FormatValue(Lim.Value, VR.DFmtP)
                                    S(3) = NumberFormatter.FormatValue(Lim.Lower, VR.DFmtP)
                                    S(4) = NumberFormatter.FormatValue(Lim.Upper, VR.DFmtP)
                                    S(9) = VR.Power(NA, J, T, AlphaIdx).NumSimulations
                                    S(5) = VR.Mdl.NArray(NA).N(1)
                                    S(6) = VR.Mdl.NArray(NA).N(0)
                                    S(7) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).DDiffCombo(J), VR.DFmtM)
                                    S(8) = NumberFormatter.FormatValue(VR.Alphas(AlphaIdx), VR.DFmtP)
                                    If VR.Mdl.Term(Trm).NumFactors = 1 Then
                                        S(10) = VR.Mdl.Term(Trm).InputLabel
                                    End If
                                    Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), VR.Dbl, S(4), VR.Dbl, S(5), VR.Dbl, S(6), VR.Dbl, S(7), VR.Dbl, S(8), VR.Dbl, S(9), VR.Dbl, S(10), VR.Dbl, Heading, "", 0)
                                End If
                            Next
                            ' T > 1 means at least one active term wrote a row in this group, so a
                            ' group without active terms adds no separator.
                            If T > 1 Then
                                Call ArgumentBridge.StartTableRow(Heading)
                            End If
                        Next
                    Next
                Next
                ' Same elapsed-time scaling and footers as code 102.
                Elapsed = VR.Time2 - VR.Time1
                If Elapsed < 100 Then
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(832830)
                ElseIf Elapsed < 3600 Then
                    Elapsed = Elapsed / 60
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(2320977)
                Else
                    Elapsed = Elapsed / 60 / 60
                    Elapsed = NumberFormatter.FormatValue(Elapsed, StringTable.GetResourceString(260356)) & StringTable.GetResourceString(2320994)
                End If
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(2321007), Elapsed, Heading, 0)
                Call ArgumentBridge.WriteFirstFooter(RandomSource.DescribeSeed(VR.RandomSeed, VR.SeedWasGenerated, StringTable.GetResourceString(102516)), Heading, 0)
                ' Nine note lines, indices 0 to 8, are passed with a count of 8, the highest
                ' index. The seventh line comes from MessageLookup rather than the string table.
                If VR.ShowNotes = 1 Then
                    NumNotes = 8
                    ReDim Notes(NumNotes)
                    Notes(0) = StringTable.GetResourceString(154765)
                    Notes(1) = StringTable.GetResourceString(2321038)
                    Notes(2) = StringTable.GetResourceString(2321224)
                    Notes(3) = StringTable.GetResourceString(2321616)
                    Notes(4) = StringTable.GetResourceString(2321697)
                    Notes(5) = StringTable.GetResourceString(2321849)
                    Notes(6) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                    Notes(7) = StringTable.GetResourceString(2322345)
                    Notes(8) = StringTable.GetResourceString(2322657)
                    Call ArgumentBridge.AddDefinitionLines(NumNotes, Notes, Heading)
                End If
                Call ArgumentBridge.SetSingleColumnJustification(10, MatrixPrinter.ReportLayout.Left, Heading)
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

            ' Code 125 prints, for every group, the NumRows by NumRows block of grp(Grp).Vc, with
            ' each group stacked below the one before. The matrix is therefore NumVCGrps × NumRows
            ' data rows by NumRows columns: with 2 groups and 4 rows it has 8 data rows and 4
            ' columns.
            Case 125
                ' NumLines in the shared options is set before printing to 8 plus the number of
                ' data rows, so 16 for 2 groups of 4 rows.
                Globals.Options2.NumLines = 8 + VR.Mdl.NumVCGrps * VR.Mdl.NumRows
                ' Ruler(2) is re-tabbed here and then stored as both MP rulers. Codes 124 and 126
                ' pass the same arguments, so these sections share one tab layout.
                Call ArgumentBridge.SetRulerTabs(Ruler(2), 7, 0.5, 2.0#, 3.0#, 4.0#, 5.0#, 6.0#, 7.0#, 0, 1, 1, 1, 1, 1, 1)
                ' LoadPrintDefaults runs before any MP field is set, so every assignment that
                ' follows overrides a default.
                Call MatrixPrinter.LoadPrintDefaults(MP)
                ' The page title for the printed matrix is taken from Heading through
                ' DataFileUtils.DeepClone.
                MP.Page = DataFileUtils.DeepClone(Heading.PageTitle)
                MP.SectionTitle = StringTable.GetResourceString(2322849)
                MP.DoubleLines = VR.Dbl
                MP.NumHeaders = 2
                MP.SkipTotal = 1
                ' BoldRowLabels is set to -1 here and to 1 a few lines later, and PrintMatrix sees
                ' the later value.
                MP.BoldHeaders = -1
                MP.UnderlineHeaders = -1
                MP.BoldRowLabels = -1
                MP.MatFormat = 1
                ' NumRows and NumColumns size Mat below, so they must be set before the ReDim.
                MP.NumRows = VR.Mdl.NumVCGrps * VR.Mdl.NumRows
                MP.NumColumns = VR.Mdl.NumRows
                MP.MaxRows = Globals.Options2.Height
                MP.BoldRowLabels = 1
                MP.MaxColumns = 6
                MP.RowsPerCell = 1
                MP.UnderlineNextToLast = 0
                MP.LabelRuler = Ruler(2)
                MP.DataRuler = Ruler(2)
                ' The extra row is row 1, which holds column headers. Data rows run from 2 to
                ' NumRows + 1.
                ReDim Mat(MP.NumRows + 1, MP.NumColumns)
                Mat(1, 0) = StringTable.GetResourceString(2322912)
                Cnt = 0
                ' Column headers come from the levels of Term(3) crossed with Term(4), with
                ' Term(4) varying fastest. With 2 and 2 levels, columns 1 to 4 are (1,1), (1,2),
                ' (2,1) and (2,2). The headers fill all NumColumns cells only when the product of
                ' the two level counts equals NumRows.
                For Lev1 = 1 To VR.Mdl.Term(3).NumLevels
                    For Lev2 = 1 To VR.Mdl.Term(4).NumLevels
                        Cnt = Cnt + 1
                        Mat(1, Cnt) = ""
                        ' Each active term appends its prefix and level number. When both terms
                        ' are inactive the cell is still empty and takes a fallback string, so no
                        ' header is blank.
                        If VR.Mdl.Term(3).Active = 1 Then
                            Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3465) & Lev1
                        End If
                        If VR.Mdl.Term(4).Active = 1 Then
                            Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3428) & Lev2
                        End If
                        If Mat(1, Cnt) = "" Then
                            Mat(1, Cnt) = StringTable.GetResourceString(1023356)
                        End If
                    Next
                Next
                ' Row labels repeat the same level crossing for every group, each starting with
                ' GrpLbl. Cnt keeps counting across groups, so each group's labels start on the
                ' row just after the previous group's last row.
                Cnt = 0
                For Grp = 1 To VR.Mdl.NumVCGrps
                    ' A single group gets no group prefix. With several groups, the prefix string
                    ' depends on whether GrpFactor is 1, and the group number follows it.
                    If VR.Mdl.NumVCGrps = 1 Then
                        GrpLbl = ""
                    ElseIf VR.Mdl.GrpFactor = 1 Then
                        GrpLbl = StringTable.GetResourceString(3505) & Grp
                    Else
                        GrpLbl = StringTable.GetResourceString(3485) & Grp
                    End If
                    For Lev1 = 1 To VR.Mdl.Term(3).NumLevels
                        For Lev2 = 1 To VR.Mdl.Term(4).NumLevels
                            Cnt = Cnt + 1
                            Mat(Cnt + 1, 0) = GrpLbl
                            If VR.Mdl.Term(3).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3465) & Lev1
                            End If
                            If VR.Mdl.Term(4).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3428) & Lev2
                            End If
                            ' Comparing with GrpLbl rather than with an empty string detects that
                            ' neither term added anything. In that case the fallback replaces the
                            ' group prefix as well.
                            If Mat(Cnt + 1, 0) = GrpLbl Then
                                Mat(Cnt + 1, 0) = StringTable.GetResourceString(1023356)
                            End If
                        Next
                    Next
                Next
                NA = 0
                ' Cell (Lev1, Lev2) of group Grp goes to row Lev1 + (Grp - 1) × NumRows + 1. With
                ' NumRows = 4, Grp = 2 and Lev1 = 3 that is row 8, the row whose label was built
                ' as the third of group 2, provided the level product equals NumRows.
                For Grp = 1 To VR.Mdl.NumVCGrps
                    For Lev1 = 1 To VR.Mdl.NumRows
                        For Lev2 = 1 To VR.Mdl.NumRows
                            Mat(Lev1 + (Grp - 1) * VR.Mdl.NumRows + 1, Lev2) = NumberFormatter.FormatValue(VR.Mdl.grp(Grp).Vc(Lev1, Lev2), VR.DFmtM)
                        Next
                    Next
                Next
                ' ColFormat is sized to Mat's column bound, and every data column from 1 onward
                ' gets DFmtM. Index 0, the label column, is left unset.
                ReDim MP.ColFormat(Mat.GetUpperBound(1))
                For Lev1 = 1 To Mat.GetUpperBound(1)
                    MP.ColFormat(Lev1) = CStr(VR.DFmtM)
                Next
                ' The footer is assigned only when notes are on. Otherwise Footer1 keeps whatever
                ' LoadPrintDefaults left in it.
                If VR.ShowNotes = 1 Then
                    MP.Footer1 = StringTable.GetResourceString(2322927)
                End If
                Call ArgumentBridge.PrintMatrix(MP, Mat, Heading, MatrixPrinter.ReportLayout.Center)

            ' Code 126 builds the same frame, labels and sizes as code 125 with its own title and
            ' footer, but scales the off-diagonal entries before printing.
            Case 126
                Globals.Options2.NumLines = 8 + VR.Mdl.NumVCGrps * VR.Mdl.NumRows
                Call ArgumentBridge.SetRulerTabs(Ruler(2), 7, 0.5, 2.0#, 3.0#, 4.0#, 5.0#, 6.0#, 7.0#, 0, 1, 1, 1, 1, 1, 1)
                Call MatrixPrinter.LoadPrintDefaults(MP)
                MP.Page = DataFileUtils.DeepClone(Heading.PageTitle)
                MP.SectionTitle = StringTable.GetResourceString(1235318)
                MP.DoubleLines = VR.Dbl
                MP.NumHeaders = 2
                MP.SkipTotal = 1
                MP.BoldHeaders = -1
                MP.UnderlineHeaders = -1
                MP.BoldRowLabels = -1
                MP.MatFormat = 1
                MP.NumRows = VR.Mdl.NumVCGrps * VR.Mdl.NumRows
                MP.NumColumns = VR.Mdl.NumRows
                MP.MaxRows = Globals.Options2.Height
                MP.BoldRowLabels = 1
                MP.MaxColumns = 6
                MP.RowsPerCell = 1
                MP.UnderlineNextToLast = 0
                MP.LabelRuler = Ruler(2)
                MP.DataRuler = Ruler(2)
                ReDim Mat(MP.NumRows + 1, MP.NumColumns)
                Mat(1, 0) = StringTable.GetResourceString(2322912)
                Cnt = 0
                For Lev1 = 1 To VR.Mdl.Term(3).NumLevels
                    For Lev2 = 1 To VR.Mdl.Term(4).NumLevels
                        Cnt = Cnt + 1
                        Mat(1, Cnt) = ""
                        If VR.Mdl.Term(3).Active = 1 Then
                            Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3465) & Lev1
                        End If
                        If VR.Mdl.Term(4).Active = 1 Then
                            Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3428) & Lev2
                        End If
                        If Mat(1, Cnt) = "" Then
                            Mat(1, Cnt) = StringTable.GetResourceString(1023356)
                        End If
                    Next
                Next
                Cnt = 0
                For Grp = 1 To VR.Mdl.NumVCGrps
                    If VR.Mdl.NumVCGrps = 1 Then
                        GrpLbl = ""
                    ElseIf VR.Mdl.GrpFactor = 1 Then
                        GrpLbl = StringTable.GetResourceString(3505) & Grp
                    Else
                        GrpLbl = StringTable.GetResourceString(3485) & Grp
                    End If
                    For Lev1 = 1 To VR.Mdl.Term(3).NumLevels
                        For Lev2 = 1 To VR.Mdl.Term(4).NumLevels
                            Cnt = Cnt + 1
                            Mat(Cnt + 1, 0) = GrpLbl
                            If VR.Mdl.Term(3).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3465) & Lev1
                            End If
                            If VR.Mdl.Term(4).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3428) & Lev2
                            End If
                            If Mat(Cnt + 1, 0) = GrpLbl Then
                                Mat(Cnt + 1, 0) = StringTable.GetResourceString(1023356)
                            End If
                        Next
                    Next
                Next
                NA = 0
                For Grp = 1 To VR.Mdl.NumVCGrps
                    For Lev1 = 1 To VR.Mdl.NumRows
                        For Lev2 = 1 To VR.Mdl.NumRows
                            V = VR.Mdl.grp(Grp).Vc(Lev1, Lev2)
                            ' Each off-diagonal entry is divided by the square roots of the
                            ' absolute values of its two diagonal entries, and diagonal entries
                            ' are printed unchanged. With diagonals 4 and 9 and off-diagonal 3,
                            ' the cell shows 3 / 2 / 3 = 0.5.
                            If Lev1 <> Lev2 Then
                                SdA = Math.Sqrt(Math.Abs(VR.Mdl.grp(Grp).Vc(Lev1, Lev1)))
                                SdB = Math.Sqrt(Math.Abs(VR.Mdl.grp(Grp).Vc(Lev2, Lev2)))
                                ' If either diagonal entry is zero the entry is printed unscaled,
                                ' so no division by zero occurs. Abs keeps Sqrt from receiving a
                                ' negative diagonal.
                                If SdA > 0.0# And SdB > 0.0# Then
                                    V = V / SdA / SdB
                                End If
                            End If
                            ' Raw and scaled values alike are formatted with DFmtM.
                            Mat(Lev1 + (Grp - 1) * VR.Mdl.NumRows + 1, Lev2) = NumberFormatter.FormatValue(V, VR.DFmtM)
                        Next
                    Next
                Next
                ReDim MP.ColFormat(Mat.GetUpperBound(1))
                For Lev1 = 1 To Mat.GetUpperBound(1)
                    MP.ColFormat(Lev1) = CStr(VR.DFmtM)
                Next
                If VR.ShowNotes = 1 Then
                    MP.Footer1 = StringTable.GetResourceString(2323135)
                End If
                Call ArgumentBridge.PrintMatrix(MP, Mat, Heading, MatrixPrinter.ReportLayout.Center)

            ' Code 124 prints one matrix per combination from VR.Mdl.Combo(Combo).Mean. Columns
            ' come from Term(1) crossed with Term(2), and rows from Term(3) crossed with Term(4).
            Case 124
                For Combo = 1 To VR.Mdl.NumDDiffCombos
                    ' NumLines, the ruler, MP and Mat are all rebuilt inside the loop. Each
                    ' combination's matrix therefore starts from LoadPrintDefaults and a newly
                    ' dimensioned Mat.
                    Globals.Options2.NumLines = 8 + VR.Mdl.NumRows
                    Call ArgumentBridge.SetRulerTabs(Ruler(2), 7, 0.5, 2.0#, 3.0#, 4.0#, 5.0#, 6.0#, 7.0#, 0, 1, 1, 1, 1, 1, 1)
                    Call MatrixPrinter.LoadPrintDefaults(MP)
                    MP.Page = DataFileUtils.DeepClone(Heading.PageTitle)
                    ' The combination number is appended to the section title so the successive
                    ' matrices can be told apart.
                    MP.SectionTitle = StringTable.GetResourceString(2323353) & Combo
                    MP.DoubleLines = VR.Dbl
                    MP.NumHeaders = 2
                    MP.SkipTotal = 1
                    MP.BoldHeaders = -1
                    MP.UnderlineHeaders = -1
                    MP.BoldRowLabels = -1
                    MP.MatFormat = 1
                    MP.NumRows = VR.Mdl.NumRows
                    MP.NumColumns = VR.Mdl.NumCols
                    MP.MaxRows = Globals.Options2.Height
                    MP.BoldRowLabels = 1
                    MP.MaxColumns = 6
                    MP.RowsPerCell = 1
                    MP.UnderlineNextToLast = 0
                    ' Here the rulers pass through DataFileUtils.DeepClone before they are stored
                    ' in MP, whereas codes 125 and 126 assign Ruler(2) directly.
                    MP.LabelRuler = DataFileUtils.DeepClone(Ruler(2))
                    MP.DataRuler = DataFileUtils.DeepClone(Ruler(2))
                    ReDim Mat(MP.NumRows + 1, MP.NumColumns)
                    Mat(1, 0) = StringTable.GetResourceString(2322912)
                    Cnt = 0
                    ' Column headers use Term(1) and Term(2). The fallback string for a header
                    ' with no active term is a different resource from the one codes 125 and 126
                    ' use.
                    For Lev1 = 1 To VR.Mdl.Term(1).NumLevels
                        For Lev2 = 1 To VR.Mdl.Term(2).NumLevels
                            Cnt = Cnt + 1
                            Mat(1, Cnt) = ""
                            If VR.Mdl.Term(1).Active = 1 Then
                                Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3505) & Lev1
                            End If
                            If VR.Mdl.Term(2).Active = 1 Then
                                Mat(1, Cnt) = Mat(1, Cnt) & StringTable.GetResourceString(3485) & Lev2
                            End If
                            If Mat(1, Cnt) = "" Then
                                Mat(1, Cnt) = StringTable.GetResourceString(100302)
                            End If
                        Next
                    Next
                    Cnt = 0
                    ' Row labels use Term(3) and Term(4) the same way, with no group prefix.
                    For Lev1 = 1 To VR.Mdl.Term(3).NumLevels
                        For Lev2 = 1 To VR.Mdl.Term(4).NumLevels
                            Cnt = Cnt + 1
                            Mat(Cnt + 1, 0) = ""
                            If VR.Mdl.Term(3).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3465) & Lev1
                            End If
                            If VR.Mdl.Term(4).Active = 1 Then
                                Mat(Cnt + 1, 0) = Mat(Cnt + 1, 0) & StringTable.GetResourceString(3428) & Lev2
                            End If
                            If Mat(Cnt + 1, 0) = "" Then
                                Mat(Cnt + 1, 0) = StringTable.GetResourceString(100302)
                            End If
                        Next
                    Next
                    NA = 0
                    ' Col and RowIdx flatten each pair of levels with the second term varying
                    ' fastest. With Term(2) at 3 levels, L1 = 2 and L2 = 1 give Col = 1 + 1 × 3 =
                    ' 4. The same indices address Mean, and the matrix row is one lower because
                    ' row 1 holds headers. Every Mean cell fits only when NumCols and NumRows
                    ' equal these level products.
                    For L1 = 1 To VR.Mdl.Term(1).NumLevels
                        For L2 = 1 To VR.Mdl.Term(2).NumLevels
                            Col = L2 + (L1 - 1) * VR.Mdl.Term(2).NumLevels
                            For L3 = 1 To VR.Mdl.Term(3).NumLevels
                                For L4 = 1 To VR.Mdl.Term(4).NumLevels
                                    RowIdx = L4 + (L3 - 1) * VR.Mdl.Term(4).NumLevels
                                    Mat(RowIdx + 1, Col) = NumberFormatter.FormatValue(VR.Mdl.Combo(Combo).Mean(RowIdx, Col), VR.DFmtM)
                                Next
                            Next
                        Next
                    Next
                    ReDim MP.ColFormat(Mat.GetUpperBound(1))
                    For Lev1 = 1 To Mat.GetUpperBound(1)
                        MP.ColFormat(Lev1) = CStr(VR.DFmtM)
                    Next
                    ' As in codes 125 and 126, the footer is set only when notes are on.
                    If VR.ShowNotes = 1 Then
                        MP.Footer1 = StringTable.GetResourceString(2323485)
                    End If
                    Call ArgumentBridge.PrintMatrix(MP, Mat, Heading, MatrixPrinter.ReportLayout.Center)
                Next

            ' Code 121 lists, for each combination J, the DDiffCombo value of every active term,
            ' one row per combination with J in column 1. A row has room for eight term columns, 2
            ' to 9, so active terms past the eighth go to a second table.
            Case 121
                Hdr = 0
                RowCt = 0
                PageCt = 0
                ' NumActive is counted only while the header is built, which happens once at the
                ' first J. If NumDDiffCombos is 0 the count stays 0 and no second table is
                ' written.
                NumActive = 0
                FirstRow = 1
                L1 = 1
                For J = 1 To VR.Mdl.NumDDiffCombos
                    If Hdr = 0 Then
                        S = New Object(9) {}
                        C = 1
                        For Trm = 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 1
                                NumActive = NumActive + 1
                                ' C starts at 1 and rises with each active term, so the first
                                ' active term lands in column 2 and the eighth in column 9. Later
                                ' terms are counted but not placed.
                                If C <= 9 Then
                                    S(C) = VR.Mdl.Term(Trm).LabelNoStar
                                End If
                            End If
                        Next
                        ' SetReportTitle receives two resource strings here, unlike the single
                        ' title passed in the other sections.
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1235194), StringTable.GetResourceString(2324363), 0, Heading)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2324408), 0, Heading)
                        ' The second header line has a leading caption followed by S(2) to S(9).
                        ' When fewer than eight terms are active, the unfilled cells are Nothing.
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2324431), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, Heading)
                        Hdr = 1
                    End If
                    S = New Object(9) {}
                    S(1) = J
                    C = 1
                    For Trm = 1 To VR.Mdl.MaxActiveTerm
                        If VR.Mdl.Term(Trm).Active = 1 Then
                            C = C + 1
                            If C <= 9 Then
                                ' Each value is the term's DDiffCombo entry for combination J,
                                ' formatted with DFmtM in the same column its label took in the
                                ' header.
                                S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).DDiffCombo(J), VR.DFmtM)
                            End If
                        End If
                    Next
                    ' The row call follows the same argument pattern as the InvokeLateBound rows
                    ' elsewhere: the first cell with 0, then the rest with VR.Dbl.
                    Call ArgumentBridge.AppendNumberedValues(S(1), 0, S(2), VR.Dbl, S(3), VR.Dbl, S(4), VR.Dbl, S(5), VR.Dbl, S(6), VR.Dbl, S(7), VR.Dbl, S(8), VR.Dbl, S(9), VR.Dbl, Heading, "", 0)
                Next
                If VR.ShowNotes = 1 Then
                    NumNotes = 1
                    ReDim Notes(NumNotes)
                    Notes(0) = StringTable.GetResourceString(154765)
                    Notes(1) = StringTable.GetResourceString(2324438)
                    Call ArgumentBridge.AddDefinitionLines(NumNotes, Notes, Heading)
                End If
                ' The first table is closed with Kind0 before any follow-on table begins.
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                ' The second table walks all active terms again with C but places only those where
                ' C passes 9, using C2 from 2 upward. With ten active terms, the ninth and tenth
                ' go to columns 2 and 3.
                If NumActive > 8 Then
                    Hdr = 0
                    L1 = 1
                    For J = 1 To VR.Mdl.NumDDiffCombos
                        If Hdr = 0 Then
                            S = New Object(9) {}
                            C = 1
                            C2 = 1
                            For Trm = 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    C = C + 1
                                    If C > 9 Then
                                        C2 = C2 + 1
                                        S(C2) = VR.Mdl.Term(Trm).LabelNoStar
                                    End If
                                End If
                            Next
                            ' The follow-on table gets its own title string before repeating the
                            ' two header lines.
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(2324878), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2324408), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2324431), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, Heading)
                            Hdr = 1
                        End If
                        S = New Object(9) {}
                        S(1) = J
                        C = 1
                        C2 = 1
                        For Trm = 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 1
                                If C > 9 Then
                                    C2 = C2 + 1
                                    S(C2) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).DDiffCombo(J), VR.DFmtM)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.AppendNumberedValues(S(1), 0, S(2), VR.Dbl, S(3), VR.Dbl, S(4), VR.Dbl, S(5), VR.Dbl, S(6), VR.Dbl, S(7), VR.Dbl, S(8), VR.Dbl, S(9), VR.Dbl, Heading, "", 0)
                    Next
                    ' Kind4 closes the follow-on table.
                    Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If

            ' Code 122 lists each active term's Lab and Pattern entries level by level, with two
            ' columns per term. The odd column holds a prefix plus the label, and the even column
            ' holds the formatted Pattern value. Six terms fill the twelve cells of a row, so the
            ' terms are split across up to three tables.
            Case 122
                Hdr = 0
                MaxLev6 = 0
                MaxLev12 = 0
                MaxLev = 0
                ' NumActive starts at zero from its declaration. MaxLev6 is the most levels among
                ' the first six active terms, MaxLev12 among the first twelve and MaxLev among all;
                ' they set the row counts of the first, second and third tables.
                For Trm = 1 To VR.Mdl.MaxActiveTerm
                    If VR.Mdl.Term(Trm).Active = 1 Then
                        NumActive = NumActive + 1
                        If VR.Mdl.Term(Trm).NumLevels > MaxLev6 AndAlso NumActive <= 6 Then
                            MaxLev6 = VR.Mdl.Term(Trm).NumLevels
                        End If
                        If VR.Mdl.Term(Trm).NumLevels > MaxLev12 AndAlso NumActive <= 12 Then
                            MaxLev12 = VR.Mdl.Term(Trm).NumLevels
                        End If
                        If VR.Mdl.Term(Trm).NumLevels > MaxLev Then
                            MaxLev = VR.Mdl.Term(Trm).NumLevels
                        End If
                    End If
                Next
                ' LastTerm1 ends as the index of the last term placed in the first table, which is
                ' the sixth active term when there are six or more. The second table starts just
                ' after it.
                LastTerm1 = 0
                For J = 1 To MaxLev6
                    If Hdr = 0 Then
                        S = New Object(14) {}
                        S2 = New Object(14) {}
                        C = 0
                        For Trm = 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                ' C steps by 2, so active term k takes columns 2k - 1 and 2k. For
                                ' example, the third active term uses columns 5 and 6.
                                C = C + 2
                                If C <= 12 Then
                                    LastTerm1 = Trm
                                    Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                    ' The upper header names the column pair by its two numbers, C
                                    ' - 1 and C, followed by the term label. The lower header puts
                                    ' two fixed captions over the label and value columns.
                                    S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                    S(C - 1) = StringTable.GetResourceString(1864570)
                                    S(C) = StringTable.GetResourceString(281129)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1235149), 0, Heading)
                        Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                        Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                        Hdr = 1
                    End If
                    S = New Object(16) {}
                    C = 0
                    For Trm = 1 To VR.Mdl.MaxActiveTerm
                        If VR.Mdl.Term(Trm).Active = 1 Then
                            C = C + 2
                            ' Row J is filled only for terms with at least J levels. A shorter
                            ' term leaves its two cells empty in the lower rows: with terms of 3
                            ' and 5 levels, rows 4 and 5 carry only the second term.
                            If C <= 12 AndAlso J <= VR.Mdl.Term(Trm).NumLevels Then
                                S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).Pattern(J), VR.DFmtM)
                                S(C - 1) = StringTable.GetResourceString(2324975) & Trim(VR.Mdl.Term(Trm).Lab(J))
                            End If
                        End If
                    Next
                    ' Label columns are sent with 0 and value columns with VR.Dbl, alternating
                    ' across the twelve cells.
                    Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                Next
                If VR.ShowNotes = 1 Then
                    NumNotes = 1
                    ReDim Notes(NumNotes)
                    Notes(0) = StringTable.GetResourceString(154765)
                    Notes(1) = StringTable.GetResourceString(2324988)
                    Call ArgumentBridge.AddDefinitionLines(NumNotes, Notes, Heading)
                End If
                ' The odd columns, which hold the labels, are left-justified.
                Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                ' A second table is written only when more than six terms are active. It takes up
                ' to six active terms after LastTerm1 and records the last one it places in
                ' LastTerm2.
                If NumActive > 6 Then
                    Hdr = 0
                    LastTerm2 = 0
                    ' Rows run to MaxLev12, which is taken over the first twelve active terms, so
                    ' it counts the six terms of the first table as well as those shown here.
                    For J = 1 To MaxLev12
                        If Hdr = 0 Then
                            S = New Object(14) {}
                            S2 = New Object(14) {}
                            C = 0
                            For Trm = LastTerm1 + 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    C = C + 2
                                    If C <= 12 Then
                                        LastTerm2 = Trm
                                        Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                        S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                        S(C - 1) = StringTable.GetResourceString(1864570)
                                        S(C) = StringTable.GetResourceString(281129)
                                    End If
                                End If
                            Next
                            ' No SetReportTitle call is made here; the follow-on table repeats
                            ' only the two header lines.
                            Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                            Hdr = 1
                        End If
                        S = New Object(16) {}
                        C = 0
                        For Trm = LastTerm1 + 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 2
                                If C <= 12 AndAlso J <= VR.Mdl.Term(Trm).NumLevels Then
                                    S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).Pattern(J), VR.DFmtM)
                                    S(C - 1) = StringTable.GetResourceString(2324975) & VR.Mdl.Term(Trm).Lab(J)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                    Next
                    Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                    Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If
                If NumActive > 12 Then
                    Hdr = 0
                    ' The third table takes every active term after LastTerm2 and uses MaxLev
                    ' as its row count.
                    For J = 1 To MaxLev
                        If Hdr = 0 Then
                            S = New Object(14) {}
                            S2 = New Object(14) {}
                            C = 0
                            ' LastTerm2 was set by the second table, which always runs when this
                            ' one does, because more than twelve active terms also means more than
                            ' six.
                            For Trm = LastTerm2 + 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    C = C + 2
                                    Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                    S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                    S(C - 1) = StringTable.GetResourceString(1864570)
                                    S(C) = StringTable.GetResourceString(281129)
                                End If
                            Next
                            Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                            Hdr = 1
                        End If
                        S = New Object(16) {}
                        C = 0
                        For Trm = LastTerm2 + 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 2
                                ' As in the earlier tables, a term with fewer than J levels leaves
                                ' its two cells empty.
                                If J <= VR.Mdl.Term(Trm).NumLevels Then
                                    S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).Pattern(J), VR.DFmtM)
                                    S(C - 1) = StringTable.GetResourceString(2324975) & VR.Mdl.Term(Trm).Lab(J)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                    Next
                    Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                    Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If

            ' Code 123 uses the same three-table layout as code 122 but reads NumLevelsExt,
            ' PatternExt and LabExt. It fills every row of each placed term without checking that
            ' term's own count.
            Case 123
                Hdr = 0
                MaxLev6 = 0
                MaxLev12 = 0
                MaxLev = 0
                NumActive = 0
                ' MaxLev6 is overwritten at each active term, so it ends as NumLevelsExt of the
                ' last active term. MaxLev12 and MaxLev copy it, which gives every table the same
                ' row count, so each active term needs PatternExt and LabExt entries up to that
                ' count.
                For Trm = 1 To VR.Mdl.MaxActiveTerm
                    If VR.Mdl.Term(Trm).Active = 1 Then
                        MaxLev6 = VR.Mdl.Term(Trm).NumLevelsExt
                        NumActive = NumActive + 1
                    End If
                Next
                MaxLev12 = MaxLev6
                MaxLev = MaxLev6
                ' NumLines is set to the row count plus 5, so 9 for four rows.
                Globals.Options2.NumLines = 5 + MaxLev6
                LastTerm1 = 0
                For J = 1 To MaxLev6
                    If Hdr = 0 Then
                        S = New Object(14) {}
                        S2 = New Object(14) {}
                        C = 0
                        For Trm = 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 2
                                If C <= 12 Then
                                    LastTerm1 = Trm
                                    Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                    S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                    S(C - 1) = StringTable.GetResourceString(1864570)
                                    S(C) = StringTable.GetResourceString(281129)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1235437), 0, Heading)
                        Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                        Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                        Hdr = 1
                    End If
                    S = New Object(16) {}
                    C = 0
                    For Trm = 1 To VR.Mdl.MaxActiveTerm
                        If VR.Mdl.Term(Trm).Active = 1 Then
                            C = C + 2
                            If C <= 12 Then
                                S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).PatternExt(J), VR.DFmtM)
                                ' Labels here go out untrimmed, with the same prefix code 122
                                ' uses.
                                S(C - 1) = StringTable.GetResourceString(2324975) & VR.Mdl.Term(Trm).LabExt(J)
                            End If
                        End If
                    Next
                    Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                Next
                If VR.ShowNotes = 1 Then
                    NumNotes = 1
                    ReDim Notes(NumNotes)
                    Notes(0) = StringTable.GetResourceString(154765)
                    Notes(1) = StringTable.GetResourceString(2325438)
                    Call ArgumentBridge.AddDefinitionLines(NumNotes, Notes, Heading)
                End If
                Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                ' The second table follows the same rules as in code 122, starting after
                ' LastTerm1.
                If NumActive > 6 Then
                    Hdr = 0
                    LastTerm2 = 0
                    For J = 1 To MaxLev12
                        If Hdr = 0 Then
                            S = New Object(14) {}
                            S2 = New Object(14) {}
                            C = 0
                            For Trm = LastTerm1 + 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    C = C + 2
                                    If C <= 12 Then
                                        LastTerm2 = Trm
                                        Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                        S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                        S(C - 1) = StringTable.GetResourceString(1864570)
                                        S(C) = StringTable.GetResourceString(281129)
                                    End If
                                End If
                            Next
                            Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                            Hdr = 1
                        End If
                        S = New Object(16) {}
                        C = 0
                        For Trm = LastTerm1 + 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 2
                                If C <= 12 Then
                                    S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).PatternExt(J), VR.DFmtM)
                                    S(C - 1) = StringTable.GetResourceString(2324975) & VR.Mdl.Term(Trm).LabExt(J)
                                End If
                            End If
                        Next
                        Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                    Next
                    Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                    Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If
                If NumActive > 12 Then
                    Hdr = 0
                    ' The third table reuses MaxLev12 for its row count, which in this case equals
                    ' MaxLev6.
                    For J = 1 To MaxLev12
                        If Hdr = 0 Then
                            S = New Object(14) {}
                            S2 = New Object(14) {}
                            C = 0
                            ' LastTerm2 comes from the second table, which has always run by this
                            ' point, as in code 122.
                            For Trm = LastTerm2 + 1 To VR.Mdl.MaxActiveTerm
                                If VR.Mdl.Term(Trm).Active = 1 Then
                                    C = C + 2
                                    Lbl = VR.Mdl.Term(Trm).LabelNoStar
                                    S2(C - 1) = StringTable.GetResourceString(330133) & (C - 1) & StringTable.GetResourceString(39637) & C & StringTable.GetResourceString(117107) & Lbl
                                    S(C - 1) = StringTable.GetResourceString(1864570)
                                    S(C) = StringTable.GetResourceString(281129)
                                End If
                            Next
                            Call ArgumentBridge.InvokeLateCall(S2(1), 0, S2(2), 0, S2(3), 0, S2(4), 0, S2(5), 0, S2(6), 0, S2(7), 0, S2(8), 0, S2(9), 0, S2(10), 0, S2(11), 0, S2(12), 0, Heading)
                            Call ArgumentBridge.InvokeLateCall(S(1), 0, S(2), 0, S(3), 0, S(4), 0, S(5), 0, S(6), 0, S(7), 0, S(8), 0, S(9), 0, S(10), 0, S(11), 0, S(12), 0, Heading)
                            Hdr = 1
                        End If
                        S = New Object(16) {}
                        C = 0
                        For Trm = LastTerm2 + 1 To VR.Mdl.MaxActiveTerm
                            If VR.Mdl.Term(Trm).Active = 1 Then
                                C = C + 2
                                S(C) = NumberFormatter.FormatValue(VR.Mdl.Term(Trm).PatternExt(J), VR.DFmtM)
                                S(C - 1) = StringTable.GetResourceString(2324975) & VR.Mdl.Term(Trm).LabExt(J)
                            End If
                        Next
                        Call ArgumentBridge.InvokeLateBound(S(1), 0, S(2), VR.Dbl, S(3), 0, S(4), VR.Dbl, S(5), 0, S(6), VR.Dbl, S(7), 0, S(8), VR.Dbl, S(9), 0, S(10), VR.Dbl, S(11), 0, S(12), VR.Dbl, Heading, "", 0)
                    Next
                    Call ArgumentBridge.SetColumnJustificationAt(New Integer() {1, 3, 5, 7, 9, 11, 13}, MatrixPrinter.ReportLayout.Left, Heading)
                    Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
                End If

            ' Code -5 writes two blank subheadings followed by seven fixed lines, all at level 3,
            ' and closes with title kind Kind4.
            Case -5
                Call ArgumentBridge.AddFirstSubheading("", 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading("", 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2325896), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326050), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326087), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326194), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326315), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326451), 0, Heading, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2326560), 0, Heading, 3)
                Call ArgumentBridge.ApplyReportSettings(Heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind4, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

            ' Codes -3, -2 and -1 match here and write nothing, as does any code that reaches Case
            ' Else.
            Case -3, -2, -1

            Case Else

        End Select

    End Sub

End Module
