' Builds a staged boundary table in the report handle `he` for one look of a design. The table has
' a title block, a column header that depends on `looks(0).GSDesign`, and one row per stage from 1
' to `stageCount`. Each row holds the stage number, one to four boundary cells and the formatted
' actual information value. Boundary cells come from the z-bound arrays of `looks(lookIndex)`,
' while the design and hypothesis settings are read from, and sometimes written to, `looks(0)`.
' Header and row layouts share a design switch, so their column counts have to stay in step.
Partial Module BoundaryCalculator3

    ''' <summary>
    ''' Most parameters are ByRef. Callers therefore see `rowCount`, the reallocated `values` array
    ''' and any `AlternativeHypo` change made to `looks(0)`. The header and rows are written to `he`
    ''' in call order, and the table is closed with the layout settings call after the loop.
    ''' </summary>
    Private Sub ComputeBoundaries(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundLimit As Double, ByRef maxInfoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef limitFormat As String, ByRef values() As Object, ByRef he As PanelObjects.HeType)
        ' `rowCount` is reset so that on return it equals the number of loop passes, which is
        ' `stageCount` when that is positive and 0 otherwise. It counts rows even for a design
        ' code that appends nothing.
        rowCount = 0

        ' `titleDone` together with `rowCount` limits the title and header block to the first
        ' pass. After stage 1, `rowCount` is at least 1 and `titleDone` is 1, so the Or test is
        ' false from then on.
        Dim titleDone As Integer = 0
        Dim prefix As String = ""
        Dim bound As Double
        ' Element 0 of the cumulative lower-spent array of the look's `BE` bounds is zeroed before
        ' any stage is reported.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' When `stageCount` is 0 or negative the loop body never runs, so no title, header or rows
        ' are written; the closing layout call below the loop still runs.
        For stage As Integer = 1 To stageCount

            ' The title and subheadings are written before the Select, so they appear for any
            ' `GSDesign` value. Only the column header depends on the design code.
            If rowCount = 0 Or titleDone = 0 Then 'print title of the inference group
                titleDone = 1

                'title
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, he)
                ' The maximum information value is read from `looks(lookIndex)` at position
                ' `lookIndex` of its `InfoMaxVal` array and formatted with `maxInfoFormat`.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, he, 3)
                ' The hypothesis text and the prepare call both use `looks(0)`. They run before
                ' the Select below can force `AlternativeHypo` to 2 for designs 2, 5 and 8, so
                ' this subheading reflects the value held on entry.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, he, 3)
                DesignModel.PrepareLook(looks(0), he)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, he, 3)
                'table
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 2, 3
                        ' For design 2 the hypothesis is fixed to 2 on `looks(0)` before the
                        ' header is built. The change persists for the caller and for every later
                        ' stage.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 5, 6
                        ' Design 5 is pinned to hypothesis 2 here, mirroring design 2, so the
                        ' branch below picks the first sub-header wording. Design 6 keeps whatever
                        ' hypothesis it arrived with.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)
                        ' The two-column group sub-header text differs by hypothesis direction,
                        ' but both variants have six cells, lining up with the six-value rows.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, he)
                    Case 8, 9
                        ' Designs 8 and 9 repeat the header logic of designs 5 and 6, with design
                        ' 8 pinned to hypothesis 2.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, he)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, he)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, he)
                End Select
            End If

            ' The count is incremented before the design switch, so it grows by one per stage
            ' whether or not a row is appended.
            rowCount += 1
            ' `values` is reallocated with 21 empty slots on every pass, so nothing from the
            ' previous stage's row carries over. Only slots 0, 2, 3, 4, 5, 6 and 7 are ever
            ' filled.
            ReDim values(20)
            ' Row layout is chosen by the design code of `looks(0)`, while the bound arrays and
            ' information values come from `looks(lookIndex)`.
            Select Case looks(0).GSDesign
                Case 1 'cc
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        ' Under hypothesis 2 the upper z-bound is shown as one minus `NormalCdf2`.
                        ' For example, if `NormalCdf2(bound)` returns 0.975, the cell shows 0.025.
                        ' Under the other hypothesis the lower z-bound is passed straight to
                        ' `NormalCdf2`.
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            ' The bound is compared for exact equality with plus or minus
                            ' `boundLimit`. On a match the cell holds -1.7E+308 formatted with
                            ' `limitFormat` instead of a probability in `probFormat`. Any bound
                            ' that differs from the limit, even slightly, goes through the
                            ' probability branch.
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If

                        Else
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If

                        ' Design 1 has a single boundary column, so the information value goes in
                        ' slot 3 and the appended row has three cells: slots 0, 2 and 3.
                        values(3) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, he, "", 0)

                    End With

                Case 2, 3 'sc or nlp2
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        ' The design 2 hypothesis pin is repeated per row. It is idempotent
                        ' because the header pass has already set the same value.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            ' The second column uses the `BH` bounds in the direction opposite to
                            ' the `BE` column. Under hypothesis 2 the lower `BH` bound is passed
                            ' directly to `NormalCdf2`; otherwise the upper `BH` bound is shown as
                            ' one minus `NormalCdf2`.
                            bound = .BH.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' With two boundary columns the information value moves to slot 4, giving
                        ' a four-cell row of slots 0, 2, 3 and 4.
                        values(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, values(4), 0, he, "", 0)

                    End With

                Case 4 'asc
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            ' For design 4 the second column reads the `BFE` bounds. Under
                            ' hypothesis 2 the lower `BFE` bound is shown as one minus
                            ' `NormalCdf2`, the same transform as the `BE` column. Under the other
                            ' hypothesis the upper `BFE` bound is passed directly to `NormalCdf2`.
                            bound = .BFE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' Same four-cell layout as designs 2 and 3: stage, two boundary cells,
                        ' information value.
                        values(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, values(4), 0, he, "", 0)

                    End With

                Case 5, 6 'ssd or nlp3
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        ' Designs 5 and 6 fill four boundary cells in slots 2, 3, 5 and 6, reading
                        ' the `BE`, `BFE`, `BH` and `BFH` bounds in that order. Design 5 is pinned
                        ' to hypothesis 2 first.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            ' Under hypothesis 2 the `BH` lower bound and the `BFH` upper bound
                            ' are both passed directly to `NormalCdf2`, while the `BE` and `BFE`
                            ' cells above use one minus `NormalCdf2`.
                            bound = .BH.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(5) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(6) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            ' Under the other hypothesis each pair flips. `BE` lower and `BFE`
                            ' upper are passed directly to `NormalCdf2`, while `BH` upper and
                            ' `BFH` lower are shown as one minus `NormalCdf2`.
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BH.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(5) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(6) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' Slot 4 stays empty in this layout. The information value goes to slot 7,
                        ' and the appended row has six cells: slots 0, 2, 3, 5, 6 and 7.
                        values(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, values(5), 0, values(6), 0, values(7), 0, he, "", 0)

                    End With

                ' Design 7 produces the same cells as design 4, reading `BE` and `BFE` with the
                ' same hypothesis-dependent transforms, without pinning the hypothesis.
                Case 7 ' nsc
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        End If
                        ' Four-cell row again: stage, `BE` cell, `BFE` cell, information value.
                        values(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, values(4), 0, he, "", 0)
                    End With

                ' Designs 8 and 9 produce the same six cells as designs 5 and 6, with design 8
                ' pinned to hypothesis 2 instead of design 5.
                Case 8, 9 ' nb
                    With looks(lookIndex)
                        values(0) = stage.ToString
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            bound = .BE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            ' As in designs 5 and 6, the `BH` and `BFH` cells under hypothesis 2
                            ' are passed directly to `NormalCdf2`. Their equality test against
                            ' `boundLimit` still replaces a matching bound with the `limitFormat`
                            ' value.
                            bound = .BH.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(5) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(6) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                        Else
                            bound = .BE.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(2) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFE.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(3) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            ' The second pair is reversed under the other hypothesis: `BH` upper
                            ' becomes one minus `NormalCdf2`, and `BFH` lower below is treated the
                            ' same way.
                            bound = .BH.HiBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(5) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If
                            bound = .BFH.LoBndZ(stage)
                            If bound = boundLimit Or bound = -boundLimit Then
                                values(6) = ValueFormatter.FormatValue(-1.7E+308, limitFormat)
                            Else
                                values(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(bound), probFormat)
                            End If

                        End If
                        ' The information value is placed last in slot 7, matching the six-cell
                        ' header built for designs 8 and 9 on the first pass.
                        values(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), infoFormat)

                        'add the values to the table
                        ArgumentBridge.AppendNumberedValues(values(0), 0, values(2), 0, values(3), 0, values(5), 0, values(6), 0, values(7), 0, he, "", 0)

                    End With
            End Select

        Next

        'do the closure of the table
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0#, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
