Imports DesignTypes
Imports ReportTypes

Partial Module BoundaryReport

    ''' <summary>
    ''' Writes the boundary table for one design into HeOut: one heading block, then one row per
    ''' look from 1 to NumLooks. Design and hypothesis are read from LookArr(0), but the boundaries,
    ''' information and the maximum information come from LookArr(LookIdx), so both entries must be
    ''' filled in. On return GenInfo equals NumLooks, or 0 when NumLooks is below 1.
    ''' </summary>
    Private Sub BuildBoundaryTable(ByRef LookIdx As Integer, ByRef GenInfo As Integer, ByRef NumLooks As Integer, ByRef TteArr As Double(), ByRef LookArr As LookType(), ByRef RulerArr As RulerType(), ByRef ZVal As Double, ByRef Nfmt As String, ByRef MeanFmt As String, ByRef NmbFmt As String, ByRef InfoFmt As String, ByRef TteFmt As String, ByRef PvalFmt As String, ByRef SlopFmt As String, ByRef InfArr() As Object, ByRef HeOut As HeType)

        'find out if general info sheet is selected--> need to add some rows
        GenInfo = 0         ' no
        'first sheet ?
        Dim FirstPrint As Integer
        ' FirstPrint and GenInfo together make the heading block run only once, on the first look.
        ' Resetting either inside the loop would repeat the heading above every row.
        FirstPrint = 0      ' no  
        'calculate the cumulative error rate spent so far
        LookArr(LookIdx).BE.LoSpentCum(0) = 0#     ' No spent at 0
        'TTE currently not set, set up infos for interim i
        Dim i As Integer
        Dim tmp As Double
        ' TteArr and the Z and information arrays in LookArr(LookIdx) are indexed by the look
        ' number, so each needs an upper bound of at least NumLooks. Index 0 is never read here.
        ' With NumLooks below 1 no heading or row is written, and only the layout settings are
        ' applied.
        For i = 1 To NumLooks
            ' The condition is true on the first pass only. Once GenInfo has been incremented and
            ' FirstPrint set, later looks go straight to their row.
            If GenInfo = 0 Or FirstPrint = 0 Then             'check if GenInfo sheet selected
                FirstPrint = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, HeOut)
                ' The maximum information shown here is taken from LookArr(LookIdx). The design
                ' and hypothesis shown below come from LookArr(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(LookArr(LookIdx).InfoMaxVal(LookIdx), Nfmt), 0, HeOut, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LookArr(0).AltHypoStr, 0, HeOut, 3)
                DesignModel.PrepareLook(LookArr(0), HeOut)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, HeOut, 3)
                ' Each design writes its own column headings. The number of headings must match
                ' the number of values appended per row for the same design further down. A
                ' GSDesign outside 1 to 9 gets no headings and no rows.
                Select Case LookArr(0).GSDesign
                    Case 1          ' triangular
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                    Case 2, 3          ' you need to switch to superiority
                        ' Design 2 always uses the superiority hypothesis, and design 3 keeps the
                        ' caller's choice. The change is written into LookArr(0), so it stays in
                        ' effect for the row code below and for the caller after return.
                        If LookArr(0).GSDesign = 2 Then LookArr(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                    Case 4              ' sigmoid Emax
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                    Case 5, 6              ' Exponental superiority
                        If LookArr(0).GSDesign = 5 Then LookArr(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeOut)
                        ' Designs 5, 6, 8 and 9 add an extra heading line whose wording depends on
                        ' the hypothesis. This check must come after design 5 or 8 has been
                        ' switched to superiority.
                        If LookArr(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                    Case 7          ' Cubic
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                    Case 8, 9       ' Logistic, 4 parameters
                        If LookArr(0).GSDesign = 8 Then LookArr(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeOut)
                        If LookArr(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeOut)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeOut)
                End Select        ' selection of design*time*hypo
            End If          ' end GenInfo Sheet check
            ' GenInfo counts the rows written. Being nonzero after the first look is what keeps
            ' the heading block from running again.
            GenInfo = GenInfo + 1
            ' Every look starts with a fresh array of 21 empty slots, so nothing is carried over
            ' from the previous row. Slot 1 is never filled or written.
            ReDim InfArr(0 To 20)

            ' The column layout depends on the design. Design 1 writes 5 values per row, designs
            ' 2, 3, 4 and 7 write 6, and designs 5, 6, 8 and 9 write 8.
            Select Case LookArr(0).GSDesign
                Case 1          ' triangular
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            ' A boundary equal to plus or minus ZVal marks a look where that
                            ' boundary cannot be crossed. A marker formatted with SlopFmt is shown
                            ' instead of a p-value. Only an exact match counts, and any other
                            ' value gets a p-value.
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                ' An upper boundary is turned into an upper-tail p-value, 1 -
                                ' Phi(z). For example, z = 1.96 gives about 0.025.
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' p values
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                ' A lower boundary is turned into a lower-tail p-value, Phi(z).
                                ' For example, z = -1.96 gives about 0.025.
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                        End If
                        ' The information fraction is written before the event time, and the
                        ' actual information comes last. The order must follow the column headings
                        ' written for this design.
                        InfArr(3) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)
                        InfArr(4) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(5) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt)  'actual info
                    End With
                    ' Exactly five values are written: look number, efficacy p-value, information
                    ' fraction, event time and actual information. Slot 1 is skipped.
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(4), 0, InfArr(5), 0, HeOut, "", 0)
                Case 2, 3             ' standard group sequential design and RCT extension
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        ' This repeats the hypothesis rule from the heading block for design 2.
                        ' Rows therefore use the superiority branch even if the heading code
                        ' changes.
                        If LookArr(0).GSDesign = 2 Then LookArr(0).AlternativeHypo = 2
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value efficacy
                            End If
                            ' In the superiority branch the harm value comes from the lower BH
                            ' boundary. In the other branch it comes from the upper BH boundary
                            ' with the upper tail.
                            tmp = .BH.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then  'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            tmp = .BH.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                        End If
                        InfArr(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)     ' get preliminary info
                        InfArr(5) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt)  'actual info
                    End With
                    ' Six values are written, with the harm p-value in the third column, ahead of
                    ' the information and event time columns.
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(4), 0, InfArr(5), 0, InfArr(6), 0, HeOut, "", 0)
                    'changed 13-08-2019
                Case 4                  ' sigmoid Emax
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            ' For design 4 the second column comes from the BFE boundaries instead
                            ' of BH.
                            tmp = .BFE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt) ' p values
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            tmp = .BFE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                        End If
                        InfArr(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)     ' get preliminary info
                        InfArr(5) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt)  'actual info
                    End With
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(4), 0, InfArr(5), 0, InfArr(6), 0, HeOut, "", 0)
                Case 5, 6                   ' exponented superiority trial
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        ' Design 5 is switched to superiority here as well. Design 6 keeps the
                        ' hypothesis set in LookArr(0).
                        If LookArr(0).GSDesign = 5 Then LookArr(0).AlternativeHypo = 2
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            tmp = .BFE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt) ' p values
                            End If
                            ' For these designs slot 4 stays empty. The harm and second futility
                            ' values go into slots 5 and 6, and the information columns move to
                            ' slots 7 to 9.
                            tmp = .BH.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(5) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                            ' The value from the upper BFH boundary uses the lower tail here. The
                            ' other branch reads the lower BFH boundary with the upper tail.
                            tmp = .BFH.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(6) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' p-value futility
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            tmp = .BFE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p values
                            End If
                            tmp = .BH.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(5) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                            tmp = .BFH.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(6) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt) ' p values
                            End If
                        End If
                        InfArr(7) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)    ' get preliminary info
                        InfArr(8) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(9) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt) 'actual info
                    End With
                    ' Eight values are written, and slots 1 and 4 are skipped. Adding a column
                    ' means extending both this call and the matching heading call for designs 5
                    ' and 6.
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(5), 0, InfArr(6), 0, InfArr(7), 0, InfArr(8), 0, InfArr(9), 0, HeOut, "", 0)
                Case 7          ' cubic model fit
                    'cubic polynomial model
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                            tmp = .BFE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then   'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                            tmp = .BFE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then   'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                        End If
                        InfArr(4) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)    ' get preliminary info
                        InfArr(5) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(6) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt) 'actual info
                    End With
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(4), 0, InfArr(5), 0, InfArr(6), 0, HeOut, "", 0)
                Case 8, 9       ' Logistic, 4 parameters
                    With LookArr(LookIdx)
                        InfArr(0) = i.ToString & ""
                        ' Design 8 is forced to superiority, just as in the heading block. Design
                        ' 9 keeps the caller's hypothesis.
                        If LookArr(0).GSDesign = 8 Then LookArr(0).AlternativeHypo = 2
                        If LookArr(0).AlternativeHypo = 2 Then            ' pvals for superiority test
                            tmp = .BE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                            tmp = .BFE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then   'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value
                            End If
                            tmp = .BH.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then   'Cannot crossed anyhow
                                InfArr(5) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)  ' p-value Harm
                            Else
                                InfArr(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                            tmp = .BFH.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then   'Cannot crossed anyhow
                                InfArr(6) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)  ' p-value futi
                            Else
                                InfArr(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                        Else          ' pval for non-inf test
                            tmp = .BE.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(2) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value efficacy
                            End If
                            tmp = .BFE.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(3) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)
                            Else
                                InfArr(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(tmp), PvalFmt)  ' p-value futi
                            End If
                            tmp = .BH.HiBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(5) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)  ' p-value Harm
                            Else
                                InfArr(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                            tmp = .BFH.LoBndZ(i)
                            If tmp = ZVal Or tmp = -ZVal Then    'Cannot crossed anyhow
                                InfArr(6) = ValueFormatter.FormatValue(-1.7E+308, SlopFmt)  ' p-value Harm
                            Else
                                InfArr(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(tmp), PvalFmt)   ' pval for Harm
                            End If
                        End If
                        InfArr(7) = "" & ValueFormatter.FormatValue(.InfoPropsActTime(i), InfoFmt)    ' get preliminary info
                        InfArr(8) = "" & ValueFormatter.FormatValue(TteArr(i), TteFmt)  ' format the string for the TTE
                        InfArr(9) = "" & ValueFormatter.FormatValue(.InfoPropsAct(i), InfoFmt) 'actual info
                    End With
                    ' The same eight-value layout as designs 5 and 6. It must stay in line with
                    ' the heading call written for designs 8 and 9.
                    ArgumentBridge.AppendNumberedValues(InfArr(0), 0, InfArr(2), 0, InfArr(3), 0, InfArr(5), 0, InfArr(6), 0, InfArr(7), 0, InfArr(8), 0, InfArr(9), 0, HeOut, "", 0)
            End Select     ' end write p-values
        Next i
        ' Runs once, after every row has been appended, and also when no rows were written. It
        ' sets layout, number format, precision and the spacing values for the whole table in
        ' HeOut.
        ArgumentBridge.ApplyReportSettings(HeOut, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
