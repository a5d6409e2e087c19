Imports DesignTypes
Imports ReportTypes

Partial Module BoundaryReport

    ''' <summary>
    ''' Writes the boundary table for one design into report: one heading block, then one row per
    ''' look from 1 to lookCount. Design and hypothesis are read from looks(0), but the boundaries,
    ''' information and the maximum information come from looks(lookIndex), so both entries must be
    ''' filled in. On return rowCount equals lookCount, or 0 when lookCount is below 1.
    ''' </summary>
    Private Sub BuildBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef lookTimes As Double(), ByRef looks As LookType(), ByRef rulers As RulerType(), ByRef infiniteBound As Double, ByRef maxInfoFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef infoFormat As String, ByRef timeFormat As String, ByRef probFormat As String, ByRef infinityFormat As String, ByRef rowValues() As Object, ByRef report As HeType)

        'find out if general info sheet is selected--> need to add some rows
        rowCount = 0         ' no
        'first sheet ?
        Dim headerWritten As Integer
        ' headerWritten and rowCount together make the heading block run only once, on the first look.
        ' Resetting either inside the loop would repeat the heading above every row.
        headerWritten = 0      ' no  
        'calculate the cumulative error rate spent so far
        looks(lookIndex).BE.LoSpentCum(0) = 0#     ' No spent at 0
        'TTE currently not set, set up infos for interim i
        Dim i As Integer
        Dim boundZ As Double
        ' lookTimes and the Z and information arrays in looks(lookIndex) are indexed by the look
        ' number, so each needs an upper bound of at least lookCount. Index 0 is never read here.
        ' With lookCount below 1 no heading or row is written, and only the layout settings are
        ' applied.
        For i = 1 To lookCount
            ' The condition is true on the first pass only. Once rowCount has been incremented and
            ' headerWritten set, later looks go straight to their row.
            If rowCount = 0 Or headerWritten = 0 Then             'check if GenInfo sheet selected
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' The maximum information shown here is taken from looks(lookIndex). The design
                ' and hypothesis shown below come from looks(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                DesignModel.PrepareLook(looks(0), report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' Each design writes its own column headings. The number of headings must match
                ' the number of values appended per row for the same design further down. A
                ' GSDesign outside 1 to 9 gets no headings and no rows.
                Select Case looks(0).GSDesign
                    Case 1          ' triangular
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3          ' you need to switch to superiority
                        ' Design 2 always uses the superiority hypothesis, and design 3 keeps the
                        ' caller's choice. The change is written into looks(0), so it stays in
                        ' effect for the row code below and for the caller after return.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4              ' sigmoid Emax
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6              ' Exponental superiority
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Designs 5, 6, 8 and 9 add an extra heading line whose wording depends on
                        ' the hypothesis. This check must come after design 5 or 8 has been
                        ' switched to superiority.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7          ' Cubic
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9       ' Logistic, 4 parameters
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select        ' selection of design*time*hypo
            End If          ' end GenInfo Sheet check
            ' rowCount counts the rows written. Being nonzero after the first look is what keeps
            ' the heading block from running again.
            rowCount = rowCount + 1
            ' Every look starts with a fresh array of 21 empty slots, so nothing is carried over
            ' from the previous row. Slot 1 is never filled or written.
            ReDim rowValues(0 To 20)

            ' The column layout depends on the design. Design 1 writes 5 values per row, designs
            ' 2, 3, 4 and 7 write 6, and designs 5, 6, 8 and 9 write 8.
            Select Case looks(0).GSDesign
                Case 1          ' triangular
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            ' A boundary equal to plus or minus infiniteBound marks a look where that
                            ' boundary cannot be crossed. A marker formatted with infinityFormat is shown
                            ' instead of a p-value. Only an exact match counts, and any other
                            ' value gets a p-value.
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                ' An upper boundary is turned into an upper-tail p-value, 1 -
                                ' Phi(z). For example, z = 1.96 gives about 0.025.
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' p values
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                ' A lower boundary is turned into a lower-tail p-value, Phi(z).
                                ' For example, z = -1.96 gives about 0.025.
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                        End If
                        ' The information fraction is written before the event time, and the
                        ' actual information comes last. The order must follow the column headings
                        ' written for this design.
                        rowValues(3) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)
                        rowValues(4) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(5) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)  'actual info
                    End With
                    ' Exactly five values are written: look number, efficacy p-value, information
                    ' fraction, event time and actual information. Slot 1 is skipped.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, report, "", 0)
                Case 2, 3             ' standard group sequential design and RCT extension
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        ' This repeats the hypothesis rule from the heading block for design 2.
                        ' Rows therefore use the superiority branch even if the heading code
                        ' changes.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value efficacy
                            End If
                            ' In the superiority branch the harm value comes from the lower BH
                            ' boundary. In the other branch it comes from the upper BH boundary
                            ' with the upper tail.
                            boundZ = .BH.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then  'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            boundZ = .BH.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                        End If
                        rowValues(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)     ' get preliminary info
                        rowValues(5) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)  'actual info
                    End With
                    ' Six values are written, with the harm p-value in the third column, ahead of
                    ' the information and event time columns.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                    'changed 13-08-2019
                Case 4                  ' sigmoid Emax
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            ' For design 4 the second column comes from the BFE boundaries instead
                            ' of BH.
                            boundZ = .BFE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat) ' p values
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            boundZ = .BFE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                        End If
                        rowValues(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)     ' get preliminary info
                        rowValues(5) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat)  'actual info
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 5, 6                   ' exponented superiority trial
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        ' Design 5 is switched to superiority here as well. Design 6 keeps the
                        ' hypothesis set in looks(0).
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            boundZ = .BFE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat) ' p values
                            End If
                            ' For these designs slot 4 stays empty. The harm and second futility
                            ' values go into slots 5 and 6, and the information columns move to
                            ' slots 7 to 9.
                            boundZ = .BH.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                            ' The value from the upper BFH boundary uses the lower tail here. The
                            ' other branch reads the lower BFH boundary with the upper tail.
                            boundZ = .BFH.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' p-value futility
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            boundZ = .BFE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p values
                            End If
                            boundZ = .BH.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                            boundZ = .BFH.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat) ' p values
                            End If
                        End If
                        rowValues(7) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)    ' get preliminary info
                        rowValues(8) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(9) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat) 'actual info
                    End With
                    ' Eight values are written, and slots 1 and 4 are skipped. Adding a column
                    ' means extending both this call and the matching heading call for designs 5
                    ' and 6.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, report, "", 0)
                Case 7          ' cubic model fit
                    'cubic polynomial model
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                            boundZ = .BFE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then   'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                            boundZ = .BFE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then   'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                        End If
                        rowValues(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)    ' get preliminary info
                        rowValues(5) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat) 'actual info
                    End With
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 8, 9       ' Logistic, 4 parameters
                    With looks(lookIndex)
                        rowValues(0) = i.ToString & ""
                        ' Design 8 is forced to superiority, just as in the heading block. Design
                        ' 9 keeps the caller's hypothesis.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            boundZ = .BE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                            boundZ = .BFE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then   'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value
                            End If
                            boundZ = .BH.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then   'Cannot crossed anyhow
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)  ' p-value Harm
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                            boundZ = .BFH.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then   'Cannot crossed anyhow
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)  ' p-value futi
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                        Else          ' pval for non-inf test
                            boundZ = .BE.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value efficacy
                            End If
                            boundZ = .BFE.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
                            Else
                                rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)  ' p-value futi
                            End If
                            boundZ = .BH.HiBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)  ' p-value Harm
                            Else
                                rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                            boundZ = .BFH.LoBndZ(i)
                            If boundZ = infiniteBound Or boundZ = -infiniteBound Then    'Cannot crossed anyhow
                                rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)  ' p-value Harm
                            Else
                                rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)   ' pval for Harm
                            End If
                        End If
                        rowValues(7) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), infoFormat)    ' get preliminary info
                        rowValues(8) = "" & ValueFormatter.FormatValue(lookTimes(i), timeFormat)  ' format the string for the TTE
                        rowValues(9) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), infoFormat) 'actual info
                    End With
                    ' The same eight-value layout as designs 5 and 6. It must stay in line with
                    ' the heading call written for designs 8 and 9.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, report, "", 0)
            End Select     ' end write p-values
        Next i
        ' Runs once, after every row has been appended, and also when no rows were written. It
        ' sets layout, number format, precision and the spacing values for the whole table in
        ' report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
