Partial Module DesignReportWriter

    ''' <summary>
    ''' When hj is 0, writes the boundary table into HT with one row per look, 1 to nn.
    ''' Otherwise writes only the title and a message subheading. d formats the maximum
    ''' information, d4 the information fraction, d5 the tail probabilities and d6 the
    ''' no-boundary marker. Changes the caller's hj2, Col, LT(0).AlternativeHypo and
    ''' LT(j).BE.LoSpentCum(0).
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef j As Integer, ByRef hj2 As Integer, ByRef nn As Integer, ByRef hj As Integer, ByRef LT() As DesignModel.LookType, ByRef RT() As PanelObjects.RulerType, ByRef tpzstar As Double, ByRef d As String, ByRef d2 As String, ByRef d3 As String, ByRef d4 As String, ByRef d5 As String, ByRef d6 As String, ByRef Col() As Object, ByRef HT As PanelObjects.HeType)
        If hj = 0 Then
            hj2 = 0
            Dim Prefix As String
            Dim HeaderDone As Integer = 0
            ' This zeroes element 0 of LT(j).BE.LoSpentCum in the caller's data before any row
            ' is written. The rows read only indices 1 through nn.
            LT(j).BE.LoSpentCum(0) = 0
            Prefix = ""
            Dim Z As Double
            ' If nn is below 1, no title, header or rows are written, and only the settings at
            ' the end are applied. After the loop, hj2 equals the number of rows written.
            For i As Integer = 1 To nn
                ' The header is written only once, before the first row. hj2 is 0 only on the
                ' first pass, and HeaderDone is set right away. Or evaluates both operands,
                ' which has no effect here.
                If hj2 = 0 Or HeaderDone = 0 Then
                    HeaderDone = 1
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, HT)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(LT(j).InfoMaxVal(j), d), 0, HT, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LT(0).AltHypoStr, 0, HT, 3)
                    DesignModel.PrepareLook(LT(0), HT)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, HT, 3)
                    ' Each design's headings here must match its row layout below. Design 1
                    ' has three columns, designs 2, 3, 4 and 7 have four, and designs 5, 6, 8
                    ' and 9 have six. A column added or moved in one place needs the same
                    ' change in the other. The layout and tail come from LT(0), while the
                    ' values come from LT(j).
                    Select Case LT(0).GSDesign
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, HT)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, HT)
                        Case 2, 3
                            ' Designs 2, 5 and 8 force AlternativeHypo to 2 on LT(0), which is
                            ' the caller's element and keeps this value after return. The
                            ' forcing comes after the alternative subheading and PrepareLook
                            ' above, so those see the value as it was passed in.
                            If LT(0).GSDesign = 2 Then
                                LT(0).AlternativeHypo = 2
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, HT)
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HT)
                        Case 5, 6
                            If LT(0).GSDesign = 5 Then
                                LT(0).AlternativeHypo = 2
                            End If
                            ' The four-boundary designs get an extra heading row above the
                            ' paired labels. The paired labels depend on AlternativeHypo,
                            ' which for designs 5 and 8 was just forced to 2.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HT)
                            If LT(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HT)
                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HT)
                        Case 8, 9
                            If LT(0).GSDesign = 8 Then
                                LT(0).AlternativeHypo = 2
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HT)
                            If LT(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HT)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HT)
                    End Select
                End If
                hj2 = hj2 + 1
                ' A new 21-slot array is made for each row, so no cell carries over from the
                ' previous look. Slots that are not filled stay Nothing and are not passed on.
                ' Because Col is ByRef, the caller ends up holding the last row's array.
                Col = New Object(20) {}
                Select Case LT(0).GSDesign
                    Case 1
                        With LT(j)
                            Col(0) = i.ToString
                            ' With AlternativeHypo = 2, the upper efficacy bound is read and
                            ' its upper tail, 1 - NormalCdf2(Z), is printed. Otherwise the
                            ' lower bound is read and its lower tail, NormalCdf2(Z), is
                            ' printed.
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                ' Each boundary array marks a look with no boundary by storing
                                ' exactly tpzstar or -tpzstar. The test is exact equality, so
                                ' a value that is only close to the marker prints as a
                                ' probability. For a marker, -1.7E+308 is formatted with d6
                                ' instead of d5, so the formatter decides how such a cell
                                ' looks. Every cell below uses this same pattern.
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            ' Prefix is always "" here, so the information fraction prints
                            ' with d4 alone.
                            Col(3) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, HT, "", 0)
                        End With
                    Case 2, 3
                        With LT(j)
                            Col(0) = i.ToString
                            If LT(0).GSDesign = 2 Then
                                ' The header block already forced this value on the first
                                ' pass. The row applies the same rule so that its tail choice
                                ' below matches the headings.
                                LT(0).AlternativeHypo = 2
                            End If
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                ' BH is read on the side opposite to BE and printed as the
                                ' opposite tail. Here that is LoBndZ with NormalCdf2; in the
                                ' other branch it is HiBndZ with 1 - NormalCdf2.
                                Z = .BH.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BH.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            Col(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, Col(4), 0, HT, "", 0)
                        End With
                    Case 4
                        With LT(j)
                            Col(0) = i.ToString
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                ' BFE is printed on the same tail as BE, unlike BH. With the
                                ' upper alternative both columns use 1 - NormalCdf2, even
                                ' though BFE reads LoBndZ rather than HiBndZ.
                                Z = .BFE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            Col(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, Col(4), 0, HT, "", 0)
                        End With
                    Case 5, 6
                        With LT(j)
                            Col(0) = i.ToString
                            If LT(0).GSDesign = 5 Then
                                LT(0).AlternativeHypo = 2
                            End If
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                ' The BH and BFH columns mirror BE and BFE. BH takes the tail
                                ' opposite to BE, and BFH takes the tail opposite to BFE.
                                Z = .BH.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(5) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFH.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(6) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BH.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(5) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFH.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(6) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            Col(7) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, Col(5), 0, Col(6), 0, Col(7), 0, HT, "", 0)
                        End With
                    Case 7
                        With LT(j)
                            Col(0) = i.ToString
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            Col(4) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, Col(4), 0, HT, "", 0)
                        End With
                    Case 8, 9
                        With LT(j)
                            Col(0) = i.ToString
                            If LT(0).GSDesign = 8 Then
                                LT(0).AlternativeHypo = 2
                            End If
                            If LT(0).AlternativeHypo = 2 Then
                                Z = .BE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BH.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(5) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFH.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(6) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            Else
                                Z = .BE.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(2) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFE.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(3) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BH.HiBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(5) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                                Z = .BFH.LoBndZ(i)
                                If Z = tpzstar Or Z = -tpzstar Then
                                    Col(6) = ValueFormatter.FormatValue(-1.7E+308, d6)
                                Else
                                    Col(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(Z), d5)
                                End If
                            End If
                            Col(7) = Prefix & ValueFormatter.FormatValue(.InfoPropsAct(i), d4)
                            ArgumentBridge.AppendNumberedValues(Col(0), 0, Col(2), 0, Col(3), 0, Col(5), 0, Col(6), 0, Col(7), 0, HT, "", 0)
                        End With
                End Select
            Next
        Else
            ' For a nonzero hj no boundary rows are written. An empty subheading comes before
            ' the message.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, HT)
            ArgumentBridge.AddFirstSubheading("", 0, HT, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, HT, 3)
        End If
        ' These settings are applied on both branches after the content, including when nn is
        ' 0.
        ArgumentBridge.ApplyReportSettings(HT, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
