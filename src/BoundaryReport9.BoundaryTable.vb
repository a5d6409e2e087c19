Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one boundary table for look set i. Headings come from Lk(0), while boundaries and
    ''' information shares come from Lk(i). j is reset and left holding the number of rows written.
    ''' CL_BN is replaced every row, so the caller gets back only the last row's array.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef i As Integer, ByRef j As Integer, ByRef J2 As Integer, ByRef Lk() As LookType, ByRef UserRule() As RulerType, ByRef cL As Double, ByRef Tab1 As String, ByRef Tab2 As String, ByRef Tab3 As String, ByRef Tab4 As String, ByRef Tab5 As String, ByRef Tab6 As String, ByRef CL_BN() As Object, ByRef TbH As HeType)
        j = 0
        Dim cK2 = 0

        ' This writes to the caller's look data before any output. Slot 0 of the cumulative
        ' spending for Lk(i).BE is left at zero whether or not J2 yields any rows.
        Lk(i).BE.LoSpentCum(0) = 0

        ' When J2 is below 1, no headings or rows are written, but the layout settings below are
        ' still applied to TbH.
        For k = 1 To J2
            ' On the first pass j is 0, and it becomes 1 after that. So the headings are written
            ' once, above the first row only. cK2 guards the same condition.
            If j = 0 Or cK2 = 0 Then 'Write headdings
                cK2 = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, TbH)

                ' The maximum information is read from InfoMaxVal(i) of look set i and formatted
                ' with Tab1.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(Lk(i).InfoMaxVal(i), Tab1), 0, TbH, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Lk(0).AltHypoStr, 0, TbH, 3)

                ' PrepareLook runs between the alternative hypothesis line and the next
                ' subheading, so anything it adds to TbH appears at that point.
                DesignModel.PrepareLook(Lk(0), TbH)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, TbH, 3)

                ' Each heading case must mirror the matching row case below. The second heading
                ' row must list exactly as many columns as AppendNumberedValues receives for that
                ' design.
                Select Case Lk(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, TbH)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, TbH)

                    Case 2, 3
                        If Lk(0).GSDesign = 2 Then
                            ' Designs 2, 5 and 8 overwrite AlternativeHypo on the shared Lk(0).
                            ' This is permanent for later readers of Lk(0), not only for this
                            ' table.
                            Lk(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, TbH)

                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, TbH)

                    Case 5, 6
                        If Lk(0).GSDesign = 5 Then
                            Lk(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, TbH)
                        ' Designs 5, 6, 8 and 9 have two group labels over their four boundary
                        ' columns. The label pair depends on AlternativeHypo, so it must be read
                        ' after the override above.
                        If Lk(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, TbH)

                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, TbH)

                    Case 8, 9
                        If Lk(0).GSDesign = 8 Then
                            Lk(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, TbH)
                        If Lk(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, TbH)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, TbH)

                End Select
            End If


            j += 1
            ' A fresh array for every row means a value from an earlier row can never appear in a
            ' later row's columns.
            ReDim CL_BN(20)
            Dim x As String = ""
            Dim c11 As Double

            Select Case Lk(0).GSDesign

                Case 1
                    ' Boundaries come from Lk(i), while the tail choice comes from
                    ' Lk(0).AlternativeHypo.
                    With Lk(i)
                        CL_BN(0) = k.ToString
                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            ' A boundary equal to +cL or -cL gets no p-value. The -1.7E+308 marker
                            ' is written with format Tab6 instead. The test is exact Double
                            ' equality, so the stored bound must equal cL bit for bit.
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                ' With AlternativeHypo = 2 the efficacy p-value is the upper tail,
                                ' 1 - NormalCdf2(z). For example, z = 1.96 gives about 0.025.
                                ' Otherwise the lower bound is used with the lower tail, so z =
                                ' -1.96 also gives about 0.025.
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        End If
                        ' The information share reached at look k is formatted with Tab4. p-values
                        ' use Tab5, and the no-boundary marker uses Tab6.
                        CL_BN(3) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ' Three values go out here, matching the three column names written for design
                    ' 1. CL_BN(1) is never filled in any design.
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, TbH, "", 0)
                Case 2, 3
                    With Lk(i)
                        CL_BN(0) = k.ToString
                        If Lk(0).GSDesign = 2 Then
                            ' This repeats the heading branch's override so the rows pick the same
                            ' tail as the headings. It matters when J2 is reached without the
                            ' heading block having run first.
                            Lk(0).AlternativeHypo = 2
                        End If
                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            ' Designs 2 and 3 add one BH column taken from the opposite bound to
                            ' the efficacy column.
                            c11 = .BH.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                            c11 = .BH.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        End If
                        CL_BN(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, CL_BN(4), 0, TbH, "", 0)
                Case 4
                    With Lk(i)
                        CL_BN(0) = k.ToString

                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            ' With AlternativeHypo = 2, both columns use the upper tail, and the
                            ' futility column reads the lower BFE bound.
                            c11 = .BFE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        Else
                            ' Without AlternativeHypo = 2, both the efficacy and the futility
                            ' columns use the lower tail, NormalCdf2(z).
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        End If
                        CL_BN(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, CL_BN(4), 0, TbH, "", 0)
                Case 5, 6
                    With Lk(i)
                        CL_BN(0) = k.ToString

                        If Lk(0).GSDesign = 5 Then
                            Lk(0).AlternativeHypo = 2
                        End If
                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            ' The BH and BFH columns take the opposite bound and tail to BE and
                            ' BFE. Here that means the lower BH bound with the lower tail, and the
                            ' upper BFH bound with the lower tail.
                            c11 = .BH.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(5) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFH.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(6) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            ' The mirror of the branch above: the upper BH bound with the upper
                            ' tail, and the lower BFH bound with the upper tail.
                            c11 = .BH.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(5) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFH.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(6) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                        End If

                        CL_BN(7) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ' Six values go out for designs 5 and 6: the look, four boundary p-values and
                    ' the information share. CL_BN(4) is skipped.
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, CL_BN(5), 0, CL_BN(6), 0, CL_BN(7), 0, TbH, "", 0)
                Case 7

                    With Lk(i)
                        CL_BN(0) = k.ToString
                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        End If
                        CL_BN(4) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, CL_BN(4), 0, TbH, "", 0)

                Case 8, 9

                    With Lk(i)
                        CL_BN(0) = k.ToString
                        If Lk(0).GSDesign = 8 Then
                            Lk(0).AlternativeHypo = 2
                        End If
                        If Lk(0).AlternativeHypo = 2 Then
                            c11 = .BE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BH.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(5) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFH.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(6) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        Else
                            c11 = .BE.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(2) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFE.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(3) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BH.HiBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(5) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If

                            c11 = .BFH.LoBndZ(k)
                            If c11 = cL Or c11 = -cL Then
                                CL_BN(6) = ValueFormatter.FormatValue(-1.7E+308, Tab6)
                            Else
                                CL_BN(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(c11), Tab5)
                            End If
                        End If

                        CL_BN(7) = x & ValueFormatter.FormatValue(.InfoPropsAct(k), Tab4)
                    End With
                    ArgumentBridge.AppendNumberedValues(CL_BN(0), 0, CL_BN(2), 0, CL_BN(3), 0, CL_BN(5), 0, CL_BN(6), 0, CL_BN(7), 0, TbH, "", 0)

            End Select

        Next

        ' Layout is applied once, after every row has been appended to TbH.
        ArgumentBridge.ApplyReportSettings(TbH, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                   1,
                   0.25,
                   0.5,
                   1,
                   0.5,
                   0.5,
                   0.5,
                   0.5,
                   0.25,
                   0.25,
                   0.25,
                   0.5, 0.5)

    End Sub

End Module
