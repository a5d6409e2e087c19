Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one table row per look, from 1 to Nr_Curves. The header is written once, before
    ''' the first row. The design and hypothesis come from Num_C(0), but bounds and information
    ''' proportions come from Num_C(i). j is reset here and ends equal to the number of rows
    ''' written, for example 5 when Nr_Curves is 5, or 0 when Nr_Curves is below 1.
    ''' </summary>
    Private Sub FillBoundaryRows(ByRef i As Integer, ByRef j As Integer, ByRef Nr_Curves As Integer, ByRef Num_C() As DesignModel.LookType, ByRef Num_RT() As PanelObjects.RulerType, ByRef Num_HbD As Double, ByRef strPiValNull As String, ByRef strPiValAlt As String, ByRef strInfoPropAct_Res As String, ByRef strInfoPropAct_Danke As String, ByRef arTextObjects() As Object, ByRef HE As PanelObjects.HeType)

        Dim k As Integer
        ' j and I_K both start at 0 so that the header block below runs on the first pass
        ' only.
        j = 0
        Dim strTail As String
        Dim I_K As Integer = 0


        ' Slot 0 comes before look 1. The rows below read only indices 1 to Nr_Curves, so
        ' every bound array needs at least Nr_Curves + 1 elements.
        Num_C(i).BE.LoSpentCum(0) = 0

        ' If Nr_Curves is below 1, this loop writes neither the header nor any row, but the
        ' layout settings are still applied after it.
        For k = 1 To Nr_Curves
            ' Both flags are 0 only on the first pass, because I_K is set here and j is
            ' incremented after it.
            If j = 0 Or I_K = 0 Then

                I_K = 1


                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, HE)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(Num_C(i).InfoMaxVal(i), strPiValNull), 0, HE, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Num_C(0).AltHypoStr, 0, HE, 3)


                DesignModel.PrepareLook(Num_C(0), HE)

                ' Each header row must have the same number of cells as the data rows appended
                ' for that design. Design 1 has 3 cells, designs 2, 3, 4 and 7 have 4, and
                ' designs 5, 6, 8 and 9 have 6. Adding or removing a column means changing
                ' both Select blocks together.
                Select Case Num_C(0).GSDesign

                    Case 1

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, HE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, HE)

                    Case 2, 3

                        ' Design 2 forces AlternativeHypo to 2 on Num_C(0), so the change is
                        ' visible to the caller. It must happen before the header is chosen,
                        ' because the header wording depends on AlternativeHypo.
                        If Num_C(0).GSDesign = 2 Then Num_C(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, HE)

                    Case 4

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HE)

                    Case 5, 6

                        If Num_C(0).GSDesign = 5 Then Num_C(0).AlternativeHypo = 2

                        ' This adds an extra heading row above the six-column header. It is
                        ' used only by the designs that have four bound columns.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HE)
                        If Num_C(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HE)

                    Case 7

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, HE)

                    Case 8, 9

                        If Num_C(0).GSDesign = 8 Then Num_C(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HE)
                        If Num_C(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, HE)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, HE)

                    ' An unknown design writes no header, and its rows are skipped below. The
                    ' loop counter j still advances.
                    Case Else

                End Select
            End If

            ' Once j is nonzero, the header block is skipped for all later looks.
            j = j + 1

            ' ReDim gives each row a fresh, empty array, so no text from the previous look is
            ' carried into the next row. The caller's array is replaced as well, because it is
            ' passed ByRef.
            ReDim arTextObjects(20)

            Select Case Num_C(0).GSDesign

                Case 1
                    arTextObjects(0) = k.ToString
                    ' When AlternativeHypo is 2, the efficacy bound is the upper Z bound.
                    ' Otherwise it is the lower Z bound.
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    arTextObjects(3) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)

                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, HE, "", 0)

                Case 2, 3
                    arTextObjects(0) = k.ToString
                    ' This repeats the header's forcing of the hypothesis. Setting the value
                    ' again is harmless and keeps the row layout matching the header.
                    If Num_C(0).GSDesign = 2 Then Num_C(0).AlternativeHypo = 2
                    ' The second bound always comes from the opposite side to the efficacy
                    ' bound: lower when efficacy is upper, and upper when efficacy is lower.
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    arTextObjects(4) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)


                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, arTextObjects(4), 0, HE, "", 0)


                Case 4
                    arTextObjects(0) = k.ToString
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    arTextObjects(4) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)

                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, arTextObjects(4), 0, HE, "", 0)


                Case 5, 6
                    arTextObjects(0) = k.ToString
                    If Num_C(0).GSDesign = 5 Then Num_C(0).AlternativeHypo = 2
                    ' The four bounds come in two pairs, and each pair takes opposite sides.
                    ' With AlternativeHypo 2 the order is BE upper, BFE lower, BH lower and
                    ' BFH upper. Otherwise every side is swapped.
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFH.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFH.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    ' The information proportion always fills the last cell, using its own
                    ' format string rather than the format used for the bounds.
                    arTextObjects(6) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)

                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, arTextObjects(4), 0, arTextObjects(5), 0, arTextObjects(6), 0, HE, "", 0)

                Case 7
                    arTextObjects(0) = k.ToString
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    arTextObjects(4) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)

                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, arTextObjects(4), 0, HE, "", 0)


                Case 8, 9
                    arTextObjects(0) = k.ToString
                    If Num_C(0).GSDesign = 8 Then Num_C(0).AlternativeHypo = 2
                    If Num_C(0).AlternativeHypo = 2 Then
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFH.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                    Else
                        arTextObjects(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BE.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFE.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BH.HiBndZ(k), Num_HbD), strInfoPropAct_Res)
                        arTextObjects(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(Num_C(i).BFH.LoBndZ(k), Num_HbD), strInfoPropAct_Res)
                    End If
                    arTextObjects(6) = strTail & NumberFormatter.FormatValue(Num_C(i).InfoPropsAct(k), strInfoPropAct_Danke)

                    ArgumentBridge.AppendNumberedValues(arTextObjects(0), 0, arTextObjects(2), 0, arTextObjects(3), 0, arTextObjects(4), 0, arTextObjects(5), 0, arTextObjects(6), 0, HE, "", 0)


                ' Designs outside 1 to 9 add no row.
                Case Else

            End Select
        Next k

        ' This runs once, after every row has been appended, so the layout settings cover the
        ' whole table, including a table with no rows.
        ArgumentBridge.ApplyReportSettings(HE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
