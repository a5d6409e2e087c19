' Builds one design's boundary table in a report. It writes a title, subheadings and a two-row
' column header once, then one row per look. For each row, the stored boundary z values are turned
' into tail probabilities with NormalCdf2, formatted as strings and passed to
' AppendNumberedValues. The design type and the AlternativeHypo direction are always read from
' looks(0), while the boundaries and information fractions come from looks(designIndex).
' looks(0).GSDesign, with values 1 to 9, chooses which boundary sets (BE, BH, BFE, BFH) fill the
' columns, so each design's header labels must stay in step with the values its rows append.
' ApplyReportSettings runs last and applies the layout to everything appended before it.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Pass2023.Ribbons
Imports Nevron.Chart
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic

Partial Module BoundaryCalculator5
    ''' <summary>
    ''' rowCount is an output: it is reset to 0 and ends as the number of rows written, which is
    ''' numLooks when numLooks is at least 1 and 0 otherwise. cells is scratch storage that is
    ''' reallocated for every row, so any contents the caller passes in are lost. The caller's looks
    ''' array is changed: looks(designIndex).BE.LoSpentCum(0) is zeroed, and for GSDesign 2, 5 and
    ''' 8, looks(0).AlternativeHypo is forced to 2.
    ''' </summary>
    Private Sub FillBoundaryTable(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef numLooks As Integer, _
                ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef infiniteZ As Double, ByRef maxFormat As String, _
                ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infFormat As String, _
                ByRef cells() As [Object], ByRef report As HeType)
        ' headerWritten is a 0/1 flag that, together with rowCount, makes sure the header block
        ' runs only once.
        Dim infoPrefix As String, headerWritten As Integer, zValue As Double, _
            lookNum As Integer
        rowCount = 0
        headerWritten = 0
        ' Zeroes the first cumulative-spending entry of the selected design. Nothing later in this
        ' routine reads it, so the write matters only to code that uses looks after this call
        ' returns.
        looks(designIndex).BE.LoSpentCum(0) = 0
        ' infoPrefix is prepended to every information cell; it stays empty here, so that column
        ' shows only the value formatted with infoFormat.
        infoPrefix = ""
        ' Looks are numbered from 1, so index 0 of the boundary and InfoPropsAct arrays never
        ' produces a row. If numLooks is below 1 the body never runs: no header and no rows are
        ' written, but the report settings are still applied.
        For lookNum = 1 To numLooks
            ' True only on the first pass. headerWritten becomes 1 here and rowCount becomes 1 at
            ' the end of that pass, so later looks skip the header.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                SetReportTitle((GetResourceString(1941944)), _
                                                  0, report)
                ' InfoMaxVal is indexed by designIndex on both the array element and the member,
                ' and the value is shown with maxFormat.
                AddFirstSubheading((GetResourceString(1941573)), _
                                                  0, (FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxFormat)), 0, report, 3)
                AddFirstSubheading((GetResourceString(878214)), _
                                                  0, looks(0).AltHypoStr, 0, report, 3)

                ' PrepareLook works on looks(0) and runs between the subheadings and the column
                ' header, so anything it adds appears at that point in the report.
                PrepareLook(looks(0), report)

                AddFirstSubheading((GetResourceString(1941981)), 0, report, 3)
                ' Each case writes two header rows through InvokeLateCall. The first is a grouping
                ' row padded with blank strings. The second begins with resource 74400, ends with
                ' 1012407, and has one label per value appended for each look: 3 for design 1, 4
                ' for designs 2, 3, 4 and 7, and 6 for designs 5, 6, 8 and 9.
                Select Case looks(0).GSDesign
                    Case 1
                        InvokeLateCall(("") _
            , 0, (GetResourceString(33828)) _
            , 0, (GetResourceString(74411)), 0, report)
                        InvokeLateCall(GetResourceString(74400), _
              0, (GetResourceString(1585809)), 0, (GetResourceString(1012407)), 0, report)

                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 before either the header or the
                        ' rows read it; the change persists in the caller's looks(0). Design 3
                        ' keeps whatever value the caller set.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        InvokeLateCall(("") _
             , 0, (GetResourceString(1941614)), 0, ("") _
             , 0, (GetResourceString(74411)) _
             , 0, report)
                        InvokeLateCall(GetResourceString(74400), _
              0, (GetResourceString(1941655)), 0, (GetResourceString(1941676)), 0, (GetResourceString(1012407)), 0, report)

                    Case 4
                        InvokeLateCall(("") _
             , 0, (GetResourceString(1941614)), 0, ("") _
             , 0, (GetResourceString(74411)) _
             , 0, report)
                        InvokeLateCall(GetResourceString(74400), _
              0, (GetResourceString(33828)), 0, (GetResourceString(33872)), 0 _
             , (GetResourceString(1012407)), 0, report)
                    Case 5, 6
                        ' Same forcing for design 5, so its header wording and row branch always
                        ' follow the AlternativeHypo = 2 path.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        InvokeLateCall(("") _
             , 0 _
             , (GetResourceString(1941697)) _
             , 0 _
             , report)
                        ' The wording of the grouping row depends on the direction, which matches
                        ' the branch the rows take later for the same design.
                        If looks(0).AlternativeHypo = 2 Then

                            InvokeLateCall(("") _
              , 0, (GetResourceString(1941738)), 0, ("") _
              , 0, (GetResourceString(1941779)), 0, ("") _
              , 0, (GetResourceString(74411)), 0, report)

                        Else
                            InvokeLateCall(("") _
              , 0, (GetResourceString(1941820)), 0, ("") _
              , 0, (GetResourceString(1941861)), 0, ("") _
              , 0, (GetResourceString(74411)), 0, report)
                        End If

                        InvokeLateCall(GetResourceString(74400), _
             0, (GetResourceString(1941655)), 0, (GetResourceString(1941902)), 0 _
             , (GetResourceString(1941676)), 0, (GetResourceString(1941923)), 0 _
             , (GetResourceString(1012407)) _
             , 0, report)
                    Case 7
                        InvokeLateCall(("") _
             , 0, (GetResourceString(1941614)), 0, ("") _
             , 0, (GetResourceString(74411)) _
             , 0, report)
                        InvokeLateCall(GetResourceString(74400), _
              0, (GetResourceString(33828)), 0, (GetResourceString(33872)), 0 _
             , (GetResourceString(1012407)) _
             , 0, report)
                    Case 8, 9

                        ' Design 8 is forced like design 5; design 9 keeps the caller's direction.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        InvokeLateCall(("") _
             , 0, (GetResourceString(1941697)) _
             , 0, report)
                        If looks(0).AlternativeHypo = 2 Then

                            InvokeLateCall(("") _
              , 0, (GetResourceString(1941738)), 0, ("") _
              , 0, (GetResourceString(1941779)), 0, ("") _
              , 0, (GetResourceString(74411)), 0, report)

                        Else
                            InvokeLateCall(("") _
              , 0, (GetResourceString(1941820)), 0, ("") _
              , 0, (GetResourceString(1941861)), 0, ("") _
              , 0, (GetResourceString(74411)), 0, report)
                        End If

                        InvokeLateCall(GetResourceString(74400), _
             0, (GetResourceString(1941655)), 0, (GetResourceString(1941902)) _
             , 0, (GetResourceString(1941676)), 0, (GetResourceString(1941923)) _
             , 0, (GetResourceString(1012407)) _
             , 0, report)

                End Select
            End If
            ' Counting the row before filling it means rowCount equals lookNum after each pass.
            rowCount = rowCount + 1
            ' ReDim without Preserve discards the previous row's strings. Any slot not written for
            ' this look stays Nothing: cells(1) always, and cells(4) for designs 5, 6, 8 and 9.
            ' Only the slots listed in each AppendNumberedValues call reach the report.
            ReDim cells(20)
            ' Uses the same GSDesign switch as the header, so each case's values line up with the
            ' labels written for it.
            Select Case looks(0).GSDesign
                Case 1
                    cells(0) = lookNum.ToString
                    If looks(0).AlternativeHypo = 2 Then

                        ' An upper boundary becomes an upper-tail probability, 1 - NormalCdf2(z).
                        ' For example, if NormalCdf2(2.0) returns 0.9772, the cell holds 0.0228
                        ' formatted with probFormat.
                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        ' Exact equality with plus or minus infiniteZ marks an unbounded boundary.
                        ' Such a boundary is written by formatting -1.7E+308 with infFormat
                        ' instead of as a probability. A z value that is only close to infiniteZ
                        ' is treated as finite.
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                    Else

                        ' A lower boundary becomes a lower-tail probability, NormalCdf2(z), with
                        ' no complement.
                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)

                        End If
                    End If
                    ' The information column comes from InfoPropsAct of the selected design at
                    ' this look.
                    cells(3) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)

                    ' Design 1 rows carry three values: look number, one boundary probability and
                    ' the information fraction, followed by the trailing empty string and 0.
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, _
("")            , 0)

                Case 2, 3
                    cells(0) = lookNum.ToString
                    ' Repeats the header's forcing. Because the header already ran on the first
                    ' look, this write changes nothing, but it keeps the row logic correct on its
                    ' own.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With AlternativeHypo 2, the row pairs BE's upper boundary with BH's lower
                    ' boundary; otherwise it pairs BE's lower boundary with BH's upper boundary.
                    ' Each is converted to the tail on its own side.
                    If looks(0).AlternativeHypo = 2 Then

                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If

                        zValue = looks(designIndex).BH.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                    Else

                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BH.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                    End If
                    ' Slot 4 holds the information fraction here because slots 2 and 3 hold the
                    ' two boundaries.
                    cells(4) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, ("") _
            , 0)

                ' Design 4 pairs BE with BFE. In the AlternativeHypo 2 branch, both columns take 1
                ' - NormalCdf2, including the one built from BFE's lower boundary. In the other
                ' branch, both take NormalCdf2 directly.
                Case 4
                    cells(0) = lookNum.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        ' BFE's lower boundary is converted with the upper-tail formula, the same
                        ' as BE's upper boundary just above.
                        zValue = looks(designIndex).BFE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                    Else
                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        ' BFE's upper boundary uses NormalCdf2 without a complement, matching BE's
                        ' lower boundary in this branch.
                        zValue = looks(designIndex).BFE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If

                    End If
                    cells(4) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, ("") _
            , 0)


                ' Designs 5 and 6 fill four boundary columns in slots 2, 3, 5 and 6 and put the
                ' information fraction in slot 7; slot 4 is skipped.
                Case 5, 6
                    cells(0) = lookNum.ToString
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then


                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        ' In this branch, BFE's lower boundary takes the upper tail, like BE's
                        ' upper boundary in slot 2.
                        zValue = looks(designIndex).BFE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        ' BH and BFH fill slots 5 and 6. Here BH's lower boundary and BFH's upper
                        ' boundary both use NormalCdf2 without a complement.
                        zValue = looks(designIndex).BH.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFH.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                    Else

                        ' This branch mirrors the other one: BE's lower and BFE's upper boundaries
                        ' take NormalCdf2, while BH's upper and BFH's lower boundaries take 1 -
                        ' NormalCdf2.
                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If

                        zValue = looks(designIndex).BFE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If

                        zValue = looks(designIndex).BH.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If


                        zValue = looks(designIndex).BFH.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If

                    End If
                    cells(7) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)
                    ' Six values are passed, skipping slot 4, to match the six labels in this
                    ' design's second header row.
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0 _
                                                     , report, ("") _
            , 0)
                ' Design 7 repeats the design 4 row logic exactly, and its header is the same as
                ' well.
                Case 7
                    cells(0) = lookNum.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                    Else
                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                    End If
                    cells(4) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, ("") _
            , 0)

                ' Designs 8 and 9 repeat the row logic of designs 5 and 6, with design 8 forced to
                ' AlternativeHypo 2 as design 5 is.
                Case 8, 9
                    cells(0) = lookNum.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then

                        zValue = looks(designIndex).BE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BH.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFH.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                    Else


                        zValue = looks(designIndex).BE.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(2) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(2) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFE.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(3) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(3) = FormatValue(NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BH.HiBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(5) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(5) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If
                        zValue = looks(designIndex).BFH.LoBndZ(lookNum)
                        If zValue = infiniteZ Or zValue = -infiniteZ Then
                            cells(6) = FormatValue(-1.7E+308, infFormat)
                        Else
                            cells(6) = FormatValue(1 - NormalCdf2(zValue), probFormat)
                        End If

                    End If
                    ' The information fraction again goes in slot 7, after the four boundary
                    ' slots.
                    cells(7) = infoPrefix & FormatValue(looks(designIndex).InfoPropsAct(lookNum), infoFormat)
                    AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0 _
                                                     , report, ("") _
            , 0)
            End Select
        Next
        ' Runs once after the loop, so the layout covers the header and every row; it also runs
        ' when numLooks is below 1 and nothing was appended.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, ("") _
                    , ("") _
                    , ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1 _
                    , 0.5!, 0.5!, 0.5!, 0.5! _
                    , 0.25!, 0.25!, 0.25! _
                    , 0.5!, 0.5!)
    End Sub
End Module
