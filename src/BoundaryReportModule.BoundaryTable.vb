Partial Module BoundaryReportModule
    ''' <summary>
    ''' Writes one table row per stage, 1 to NStages, for Looks(LookIdx), with headings and layout
    ''' taken from Looks(0). The caller sees these changes: RowCount ends equal to NStages (0 when
    ''' NStages &lt; 1), Ud is reallocated, Looks(LookIdx).BE.LoSpentCum(0) is zeroed, and for
    ''' GSDesign 2, 5 or 8 Looks(0).AlternativeHypo becomes 2.
    ''' </summary>
    Private Sub FillBoundaryTable(ByRef LookIdx As Integer, ByRef RowCount As Integer, ByRef NStages As Integer,
                                  ByRef Looks() As DesignModel.LookType,
                                  ByRef Ruler() As PanelObjects.RulerType,
                                  ByRef RUnit As Double, ByRef Hypothe0 As String, ByRef Hypothe1 As String, ByRef Fmt As String,
                                  ByRef FmtETC As String, ByRef Ud() As Object, ByRef WrdTemp As PanelObjects.HeType)
        Dim Id As String
        RowCount = 0
        Dim ETC_IntroFlg As Integer = 0
        ' Index 0 is the slot before the first stage, since the loop reads stages from index 1.
        Looks(LookIdx).BE.LoSpentCum(0) = 0
        ' With NStages < 1 no headings or rows are written, but the report settings at the end
        ' still apply.
        For I = 1 To NStages
            ' This is true only on the first pass, because both flags change before stage 2. The
            ' headings therefore appear once, above stage 1.
            If (RowCount = 0 Or ETC_IntroFlg = 0) Then
                ETC_IntroFlg = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, WrdTemp)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(Looks(LookIdx).InfoMaxVal(LookIdx), Hypothe0),
                             0, WrdTemp, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Looks(0).AltHypoStr, 0, WrdTemp, 3)
                ' The headings and both design switches read Looks(0), not Looks(LookIdx), so
                ' Looks(LookIdx) must suit the same column layout.
                DesignModel.PrepareLook(Looks(0), WrdTemp)


                ' Each design writes heading rows whose second-row cell count must equal the value
                ' count of its data rows: 3 for design 1, 4 for designs 2, 3, 4 and 7, and 6 for
                ' designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 writes no headings and no rows,
                ' though RowCount still counts the stages.
                Select Case Looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)
                    Case 2, 3
                        ' Designs 2, 5 and 8 force AlternativeHypo to 2 before the headings are
                        ' chosen, so the headings and rows agree. The caller's value is
                        ' overwritten.
                        If Looks(0).GSDesign = 2 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)
                    Case 5, 6
                        If Looks(0).GSDesign = 5 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, WrdTemp)
                        ' The first heading row depends on the direction. The second heading row
                        ' does not.
                        If Looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)

                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)
                    Case 8, 9
                        If Looks(0).GSDesign = 8 Then
                            Looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, WrdTemp)
                        If Looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, WrdTemp)
                        End If

                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, WrdTemp)
                End Select
            End If
            ' For example, NStages = 3 with design 2 gives headings once, then rows "1", "2" and
            ' "3" of 4 cells each, and RowCount = 3.
            RowCount = RowCount + 1

            '======================================
            '=== TABLE in the word file is begined

            ReDim Ud(20)
            ' Each row holds the look number, the boundaries, then the information fraction. Ud(1)
            ' is never filled and is never passed.
            Select Case Looks(0).GSDesign
                Case 1
                    Ud(0) = I.ToString
                    ' With AlternativeHypo = 2 the BE column takes the upper bound and every other
                    ' boundary takes the opposite side. Any other value swaps every side.
                    If Looks(0).AlternativeHypo = 2 Then
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                    End If
                    ' Boundaries go through FormatBound with RUnit and are formatted with Fmt. The
                    ' information fraction is formatted with FmtETC.
                    Ud(3) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, WrdTemp, "", 0)

                Case 2, 3
                    Ud(0) = I.ToString
                    If Looks(0).GSDesign = 2 Then
                        Looks(0).AlternativeHypo = 2
                    End If
                    If Looks(0).AlternativeHypo = 2 Then
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.LoBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.HiBndZ(I), RUnit), Fmt)
                    End If
                    Ud(4) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, Ud(4), 0, WrdTemp, "", 0)

                ' Cases 4 and 7 write identical columns, so a change to one must be made to both.
                Case 4
                    Ud(0) = I.ToString
                    If Looks(0).AlternativeHypo = 2 Then
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.LoBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.HiBndZ(I), RUnit), Fmt)
                    End If
                    Ud(4) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, Ud(4), 0, WrdTemp, "", 0)

                ' Cases 5, 6 and 8, 9 are identical, so edit them together.
                Case 5, 6
                    Ud(0) = I.ToString
                    If Looks(0).GSDesign = 5 Then
                        Looks(0).AlternativeHypo = 2
                    End If
                    If Looks(0).AlternativeHypo = 2 Then
                        ' BE and BFH always take one side and BFE and BH the other, whichever
                        ' direction is chosen.
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.LoBndZ(I), RUnit), Fmt)
                        Ud(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.LoBndZ(I), RUnit), Fmt)
                        Ud(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFH.HiBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.HiBndZ(I), RUnit), Fmt)
                        Ud(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.HiBndZ(I), RUnit), Fmt)
                        Ud(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFH.LoBndZ(I), RUnit), Fmt)
                    End If
                    Ud(6) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, Ud(4), 0, Ud(5), 0, Ud(6), 0, WrdTemp, "", 0)

                Case 7
                    Ud(0) = I.ToString
                    If Looks(0).AlternativeHypo = 2 Then
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.LoBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.HiBndZ(I), RUnit), Fmt)
                    End If
                    Ud(4) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, Ud(4), 0, WrdTemp, "", 0)

                Case 8, 9
                    Ud(0) = I.ToString
                    If Looks(0).GSDesign = 8 Then
                        Looks(0).AlternativeHypo = 2
                    End If
                    If Looks(0).AlternativeHypo = 2 Then
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.HiBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.LoBndZ(I), RUnit), Fmt)
                        Ud(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.LoBndZ(I), RUnit), Fmt)
                        Ud(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFH.HiBndZ(I), RUnit), Fmt)
                    Else
                        Ud(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BE.LoBndZ(I), RUnit), Fmt)
                        Ud(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFE.HiBndZ(I), RUnit), Fmt)
                        Ud(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BH.HiBndZ(I), RUnit), Fmt)
                        Ud(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Looks(LookIdx).BFH.LoBndZ(I), RUnit), Fmt)
                    End If
                    Ud(6) = Id & NumberFormatter.FormatValue(Looks(LookIdx).InfoPropsAct(I), FmtETC)
                    ArgumentBridge.AppendNumberedValues(Ud(0), 0, Ud(2), 0, Ud(3), 0, Ud(4), 0, Ud(5), 0, Ud(6), 0, WrdTemp, "", 0)
            End Select
            '=======================================================
            '=== TABLE has ended in the word file
        Next

        ' This runs once after all rows, so the layout applies to the whole table.
        ArgumentBridge.ApplyReportSettings(WrdTemp, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                           1, 0.25, 0.5, 1,
                           0.5, 0.5, 0.5, 0.5,
                           0.25, 0.25, 0.25, 0.5, 0.5)


    End Sub
End Module
