' Turns the spending arrays of one design, looks(lookIndex), into a report table with one row per
' look. Every write goes through ArgumentBridge, and every number is formatted by
' NumberFormatter.StrSet with one of the caller's format strings. Control runs through one method
' in a fixed order: a header block written once, then a loop that fills a fresh rowValues per look
' and appends it, then an optional footer, then the layout call. Which boundary fills a row is
' chosen by three keys together: the design family read from looks(0).GSDesign, the test direction
' read from looks(lookIndex).BE, and boundaryKind. The caller shares rowCount, rowValues and the
' looks array by reference, so it sees the row count and any change made to looks after the call.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Writes one spending row per look, 1 to lookCount, into report, with the header block before the
    ''' first row. Any errorCode other than 0 writes only a placeholder title and subheadings. Both
    ''' paths finish by applying the report layout.
    ''' </summary>
    Private Sub FillSpendingRows(
            ByRef boundaryKind As Integer,
            ByVal lookIndex As Integer,
            ByRef lookCount As Integer,
            ByRef looks() As DesignModel.LookType,
            ByRef rowCount As Integer,
            ByRef errorCode As Integer,
            ByRef alpha As Double,
            ByRef spentFormat As String,
            ByRef boundaryFormat As String,
            ByRef infoFormat As String,
            ByRef nominalFormat As String,
            ByRef percentFormat As String,
            ByRef rowValues() As Object,
            ByRef rulers() As PanelObjects.RulerType,
            ByRef report As PanelObjects.HeType)
        ' The table path reads both looks(0) and looks(lookIndex), so both indexes must be valid
        ' for the array whenever errorCode is 0; the placeholder path never touches looks.
        If errorCode = 0 Then
            ' headerWritten is a local, so it starts at 0 on every call; it guards the header
            ' together with rowCount and stays 1 once the header block has begun.
            Dim headerWritten As Integer = 0
            Dim Tx0 As Integer
            ' Resetting the ByRef rowCount discards whatever value the caller left in it, and the
            ' header test below relies on it starting at zero. For example, a caller passing
            ' rowCount = 5 with lookCount = 3 gets back 3.
            rowCount = 0
            ' This writes into the model itself, not just the report: the look-0 entry of the
            ' lower cumulative spending for design lookIndex is set to zero. Rows read from index 1
            ' upward, so index 0 is never printed.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            ' If lookCount is below 1, the loop body never runs, so neither the header nor any rows
            ' are written.
            For Tx0 = 1 To lookCount
                ' rowCount is 0 only on the first pass, because it is incremented after every row. The
                ' header block is therefore written once per call, before look 1.
                If rowCount = 0 Or headerWritten = 0 Then
                    ' The flag is set before any header output, so the header condition is already
                    ' false from the second look on, whatever the header calls do.
                    headerWritten = 1
                    ' A boundaryKind outside 0 to 3 writes no title here and no table subheading below, but
                    ' rows are still written.
                    Select Case boundaryKind
                        ' Each of the four boundaryKind values passes its own fixed code to
                        ' SetReportTitle. The code used for 0 is the same one the error branch
                        ' uses, so an error report and a boundaryKind 0 report make the same title
                        ' call.
                        Case 0
                            ArgumentBridge.SetReportTitle(66, 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(130, 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(131, 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(132, 0, report)
                    End Select
                    ' This subheading is written for every boundaryKind, including values that get
                    ' no title. It formats alpha with spentFormat, the same format used for the
                    ' spent cells 2 and 3 of each row.
                    ArgumentBridge.AddFirstSubheading("" & "Dose", 0,
                           NumberFormatter.StrSet(alpha, spentFormat), 0, report, 3)

                    ' Names come from looks(0), while the row values below come from looks(lookIndex).
                    ' For boundaryKind 3 both the BE and the BH names are shown.
                    Select Case boundaryKind
                        Case 0
                            ' Case 0 and Case 1 both print the BE name and differ only in their
                            ' caption text.
                            ArgumentBridge.AddFirstSubheading("" & "Spent Low Plateau", 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading("" & "Spent Total Plateau", 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ' Case 2 labels only the BH boundary, in step with the LNP, LLP and
                            ' EVP rows for boundaryKind 2, which read the BH arrays.
                            ArgumentBridge.AddFirstSubheading("" & "Best Estimate", 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ' The BE subheading is written before the BH one, so the BE name
                            ' appears above the BH name in the report.
                            ArgumentBridge.AddFirstSubheading("" & "Spent Total Plateau", 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading("" & "Best Estimate", 0, looks(0).BH.Name, 0, report, 3)
                    End Select

                    ' Tmp and Tmp2 hold the same text. Tmp is written only for some designs and
                    ' Tmp2 always, so the design decides whether this heading line appears once or
                    ' twice.
                    Dim Tmp As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}" & "Description",
                    "" & $"{T.tb}{T.tb}" & "Definition",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    Dim Tmp2 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}" & "Description",
                    "" & $"{T.tb}{T.tb}" & "Definition",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    ' Tmp3 and Tmp4 are written on consecutive lines, Tmp3 first. The tab prefixes
                    ' are part of each label string, so they reach the report together with the
                    ' label text.
                    Dim Tmp3 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}" & "Increment Dose",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}" & "Case",
                    "" & $"{T.tb}{T.tb}" & "Observed Incidence",
                    "" & $"{T.tb}{T.tb}" & "(Cumulative Incidence)",
                    "" & $"{T.tb}" & "Nominal Background",
                    "" & $"{T.tb}{T.tb}" & "Percent Increment",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    ' Entry 4 of Tmp4 has a T.tb inside the label as well as in front of it, so
                    ' that cell's text carries an embedded tab between its two parts.
                    Dim Tmp4 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}" & "Low Incremental",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}{T.tb}" & "Case",
                    "" & $"{T.tb}{T.tb}{T.tb}" & "Observed Incidence",
                    "" & $"{T.tb}{T.tb}{T.tb}" & "(Cumulative," & T.tb & "Incremental Only)",
                    "" & $"{T.tb}" & "Nominal Background",
                    "" & $"{T.tb}{T.tb}" & "Percent Increment",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }

                    ' The extra heading line from Tmp is written only for LN, LNP, LL, LLP, EV and
                    ' EVP. CMLN, TTCLN, TTCEV and any other design skip it.
                    Select Case looks(0).GSDesign
                        Case GSDes.LN, GSDes.LNP, GSDes.LL, GSDes.LLP,
                     GSDes.EV, GSDes.EVP
                            ArgumentBridge.InvokeLateCall(Tmp(0), 0,
                                   Tmp(1), 0,
                                   Tmp(2), 0, Tmp(3), 0, Tmp(4), 0,
                                   Tmp(5), 0, Tmp(6), 0, report)

                    End Select

                    ' Tmp2 is written for every design. For the six designs listed above it
                    ' directly follows a line with the same text, so those reports show the
                    ' Variable, Description, Definition heading twice in a row.
                    ArgumentBridge.InvokeLateCall(Tmp2(0), 0, Tmp2(1), 0, Tmp2(2), 0, Tmp2(3), 0, Tmp2(4), 0, Tmp2(5), 0, Tmp2(6), 0, report)

                    ' Tmp3 and then Tmp4 are the last header output, so they sit directly above
                    ' the row for look 1.
                    ArgumentBridge.InvokeLateCall(Tmp3(0), 0, Tmp3(1), 0, Tmp3(2), 0, Tmp3(3), 0, Tmp3(4), 0, Tmp3(5), 0, Tmp3(6), 0, report)

                    ArgumentBridge.InvokeLateCall(Tmp4(0), 0, Tmp4(1), 0, Tmp4(2), 0, Tmp4(3), 0, Tmp4(4), 0, Tmp4(5), 0, Tmp4(6), 0, report)
                End If

                ' A fresh array for every row keeps values from the previous look from carrying
                ' over. If the design, direction and boundaryKind match no case below, cells 1 to 6 stay
                ' empty. For example, LNP with boundaryKind 0 shows only the look number.
                ReDim rowValues(0 To 10)
                ' Cell 0 holds the look number as text, such as "1" on the first pass. It is the
                ' only cell that every row fills, whatever the design.
                rowValues(0) = Tx0.ToString()
                ' Looks past lookIndex are tagged. For example, with lookIndex = 2 and lookCount = 4 the
                ' first cells read "1", "2", "3/NC", "4/NC". The arrays of looks(lookIndex) are still
                ' read at those indexes, so they must hold entries up to lookCount.
                If Tx0 > lookIndex Then rowValues(0) &= "/NC"

                ' These cases choose which boundary fills the row. CMLN uses BE lower spending.
                ' LN, LL and EV use BE total spending. LNP, LLP and EVP depend on direction and
                ' boundaryKind. TTCLN and TTCEV fill a row only for boundaryKind 0.
                Select Case looks(0).GSDesign
                    ' CMLN reads no test direction and ignores boundaryKind, so every boundaryKind
                    ' gives the same lower-spending row for this design.
                    Case GSDes.CMLN
                        ' In every filled row, cell 1 is InfoPropsAct(Tx0), and cells 2 and 3 are
                        ' the incremental and then cumulative spending entries. Cell 4 is
                        ' NominalLevel, and cells 5 and 6 are the incremental and then cumulative
                        ' percentage entries. Cells 2 to 6 always come from the same boundary
                        ' object, BE or BH.
                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentInc(Tx0), spentFormat)
                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentCum(Tx0), spentFormat)
                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctInc(Tx0), percentFormat)
                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctCum(Tx0), percentFormat)
                    ' LN reads total spending with no direction or boundaryKind check, giving the
                    ' same cell sources as the LL and EV branch further down.
                    Case GSDes.LN
                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)

                    ' For LNP with Up, boundaryKind 1 is BE upper, boundaryKind 2 is BH lower and boundaryKind 3 is BE total.
                    ' With Down, the upper and lower sides swap for boundaryKind 1 and 2.
                    Case GSDes.LNP
                        ' Direction comes from looks(lookIndex).BE even when the row reads BH. A
                        ' direction other than Up or Down matches neither case and leaves cells 1
                        ' to 6 empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctCum(Tx0), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        ' Case 2 switches the nominal level to BH as well as the
                                        ' spending, so cell 4 under boundaryKind 2 is
                                        ' BH.NominalLevel, not the BE level used by cases 1 and 3.
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BH.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentPctCum(Tx0), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                                        ' For total spending under boundaryKind 3, the nominal level is
                                        ' shown only at look 1. Later looks leave that cell blank,
                                        ' and the Case 2 and Case Else branches give the same
                                        ' result.
                                        Select Case Tx0
                                            ' For example, with lookCount = 3, cell 4 is the
                                            ' formatted BE.NominalLevel(1) in row 1 and blank in
                                            ' rows 2 and 3, while cells 5 and 6 are filled in all
                                            ' three rows.
                                            Case 1
                                                rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)
                                End Select
                            Case TestDirectionType.Down
                                ' As under Up, boundaryKind 0 or any value above 3 matches no case
                                ' here, so those rows carry only the look number.
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctCum(Tx0), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        ' Under Down, boundaryKind 2 reads the BH upper arrays,
                                        ' the opposite side from Up, where it reads BH lower.
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BH.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentPctCum(Tx0), percentFormat)
                                    Case 3
                                        ' Case 3 reads the same BE total arrays under Up and Down;
                                        ' only cases 1 and 2 differ by direction.
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                                        ' The same look-1-only rule for cell 4 applies here as
                                        ' under Up.
                                        Select Case Tx0
                                            Case 1
                                                rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)
                                End Select

                        End Select
                    ' These two designs fill a row only for boundaryKind 0. Up reads BE upper spending and
                    ' Down reads BE lower spending. Other boundaryKind values leave cells 1 to 6 empty.
                    Case GSDes.TTCLN, GSDes.TTCEV
                        ' Here too the direction is taken from looks(lookIndex).BE, while the
                        ' design was read from looks(0).
                        Select Case looks(lookIndex).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case boundaryKind
                                    ' Up reads the BE upper arrays, the same side that LNP uses
                                    ' for boundaryKind 1 under Up.
                                    Case 0
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctCum(Tx0), percentFormat)
                                End Select
                            Case TestDirectionType.Down
                                Select Case boundaryKind
                                    ' Down reads the BE lower arrays, so for these designs the
                                    ' side of the row follows the test direction alone.
                                    Case 0
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctCum(Tx0), percentFormat)
                                End Select

                        End Select

                    ' Unlike LNP, LLP and EVP, these read total spending whatever the direction or
                    ' boundaryKind.
                    Case GSDes.LL, GSDes.EV
                        ' These are the same cell sources as the LN case above: BE total arrays
                        ' and BE.NominalLevel for every look.
                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)

                    ' This mapping matches LNP case for case: Up gives boundaryKind 1 as BE upper, 2 as BH
                    ' lower and 3 as BE total, and Down swaps upper and lower for 1 and 2.
                    Case GSDes.LLP, GSDes.EVP
                        ' This branch repeats the LNP branch line for line, so a change to one
                        ' mapping is not carried over to the other.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.HiSpentPctCum(Tx0), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BH.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BH.LoSpentPctCum(Tx0), percentFormat)
                                    ' The look-1-only nominal cell applies to LLP and EVP too, so
                                    ' blank cells 4 in later rows come from this Select, not from
                                    ' the model.
                                    Case 3
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                                        Select Case Tx0
                                            Case 1
                                                rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)
                                End Select
                            ' Down mirrors LNP Down: boundaryKind 1 reads BE lower and
                            ' boundaryKind 2 reads BH upper.
                            Case TestDirectionType.Down
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.LoSpentPctCum(Tx0), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentCum(Tx0), spentFormat)
                                        rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BH.NominalLevel(Tx0), nominalFormat)
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BH.HiSpentPctCum(Tx0), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.StrSet(looks(lookIndex).InfoPropsAct(Tx0), infoFormat)
                                        rowValues(2) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentInc(Tx0), spentFormat)
                                        rowValues(3) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentCum(Tx0), spentFormat)
                                        Select Case Tx0
                                            Case 1
                                                rowValues(4) = NumberFormatter.StrSet(looks(lookIndex).BE.NominalLevel(Tx0), nominalFormat)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctInc(Tx0), percentFormat)
                                        rowValues(6) = NumberFormatter.StrSet(looks(lookIndex).BE.TotSpentPctCum(Tx0), percentFormat)
                                End Select

                        End Select
                End Select


                ' rowCount is ByRef, so after the loop the caller sees the number of rows written,
                ' which equals lookCount. A nonzero value also stops the header from repeating.
                rowCount = rowCount + 1
                ' Only cells 0 to 6 are written, so the last four slots of rowValues never reach
                ' the report.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0,
                           rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0,
                           rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' The dashed footer is written only when some rows carry the "/NC" tag, that is, when
            ' lookIndex is below lookCount.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter("----", 0, report, 0)
        Else
            ' This path writes a title and subheadings but no rows. rowCount and rowValues are left as
            ' the caller passed them.
            ArgumentBridge.SetReportTitle(66, 0, report)
            ' The placeholder subheadings use the shorter four-argument form, first with empty
            ' text and then with T.DS followed by the fixed "/0000" suffix.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(T.DS & "/0000", 0, report, 3)
        End If

        ' Both branches reach this call exactly once, after their last write to report. Every
        ' argument other than report is fixed, so the layout never depends on boundaryKind,
        ' errorCode, lookCount or the design.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                           1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)


    End Sub

End Module
