' Builds a per-stage boundary table in a report object and finishes its layout.
' WriteBoundaryReport first checks an error flag. On the normal path it writes a title and header
' block once, then one row per stage. Each row turns the stored z-value bounds of the selected
' look into tail probabilities. The columns depend on the design code held in the first look. On
' the error path it writes only a title and a message. Both paths end by applying the same fixed
' layout settings to the output.
Partial Module BoundaryCalculator2
    ''' <summary>
    ''' Fills output for stages 1 to lookCount from looks(lookIndex), while the design code,
    ''' hypothesis flag and header text come from looks(0). rowCount is returned to the caller, and
    ''' rowValues is reallocated here, so the caller's array is replaced. On the normal path
    ''' rowCount ends equal to lookCount when lookCount is at least 1. When lookCount is zero or
    ''' negative, no rows and no header are written, but the layout settings are still applied.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorFlag As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infinity As Double, ByRef maxInfoFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef boundFormat As String, ByRef rowValues() As Object, ByRef output As PanelObjects.HeType)
        ' Any nonzero errorFlag skips the whole table and goes to the short error report below.
        If errorFlag = 0 Then
            ' Reset before the loop, so a value passed in does not carry into the count of rows
            ' written this time.
            rowCount = 0
            ' Guard so that the title, subheadings and column headings are written only once,
            ' ahead of the first row.
            Dim headerShown As Integer = 0
            ' Sets the starting cumulative entry of the selected look's BE data to zero, which
            ' changes the caller's look data as well as the report.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            Dim prefix As String
            ' Stages are numbered from 1, and each stage index is used directly as the subscript
            ' into the bound and information arrays.
            For stage As System.Int32 = 1 To lookCount
                ' True only on the first pass. After it, rowCount is at least 1 and headerShown is
                ' 1, so neither side can hold again.
                If rowCount = 0 Or headerShown = 0 Then
                    headerShown = 1
                    ' The title, subheadings and column headings all come from the resource string
                    ' table by numeric key.
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
                    ' The maximum information value is read from looks(lookIndex), at subscript
                    ' lookIndex, and formatted with maxInfoFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, output, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                    ' Lets DesignModel add the first look's own description to the output before
                    ' the column headings.
                    DesignModel.PrepareLook(looks(0), output)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, output, 3)
                    ' Column headings must match the row layout chosen by the same design code
                    ' further down. A code outside 1 to 9 writes no headings here and produces no
                    ' rows below.
                    Select Case looks(0).GSDesign
                        ' Design 1 has a single bound column plus information, so two heading
                        ' lines with three cells each.
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' Designs 2 and 3 show two bound columns. Design 2 forces the hypothesis
                        ' flag to 2 before any heading is chosen.
                        Case 2, 3
                            If looks(0).GSDesign = 2 Then
                                ' Changes looks(0) in the caller's array, so later code and the
                                ' caller see AlternativeHypo = 2 from now on.
                                looks(0).AlternativeHypo = 2
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' Design 4 uses the same heading layout as design 7, with two bound
                        ' columns.
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' Designs 5 and 6 show four bound columns. The first heading line depends
                        ' on the hypothesis flag, which design 5 has just forced to 2.
                        Case 5, 6
                            If looks(0).GSDesign = 5 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                            ' Picks between two label sets for the same four-column layout.
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            End If
                            ' The second heading line has six cells, matching the six values each
                            ' row appends for these designs.
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)
                        ' Designs 8 and 9 repeat the headings of 5 and 6, with design 8 forcing
                        ' the hypothesis flag to 2.
                        Case 8, 9
                            If looks(0).GSDesign = 8 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)
                    End Select
                End If

                ' Counts every stage, including stages whose design code adds no row.
                rowCount += 1
                ' Reallocated each stage with 21 empty slots, so no formatted value from the
                ' previous stage can leak into this row. Only slots 0, 2, 3, 4, 5, 6 and 7 are
                ' ever filled.
                ReDim rowValues(20)
                ' Each case reads the bound arrays that match its headings and passes only the
                ' filled slots to the output in column order.
                Select Case (looks(0).GSDesign)
                    Case 1
                        rowValues(0) = (stage.ToString)
                        ' Flag 2 reports the upper bound as an upper-tail probability. Any other
                        ' value reports the lower bound as a lower-tail probability.
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            ' A bound equal to plus or minus the caller's infinity value is not
                            ' converted. The constant -1.7E+308 is formatted with boundFormat
                            ' instead. Otherwise a z whose NormalCdf2 value is 0.975 shows as 1 -
                            ' 0.975 = 0.025 with probFormat.
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' The information column reads the stage's entry from InfoPropsAct and
                        ' places prefix ahead of the formatted number.
                        rowValues(3) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ' Slot 1 is skipped, so the row has the stage number, one bound and
                        ' information, matching the three heading cells.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, output, "", 0)
                    ' The BE bound goes in slot 2 and the BH bound in slot 3. The two columns use
                    ' opposite tails.
                    Case 2, 3
                        rowValues(0) = (stage.ToString)
                        ' Repeats the header's override, so row layout and headings agree even
                        ' when only the row code runs.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With flag 2 the second column uses BH's lower bound as a lower-tail
                            ' probability, mirroring the upper bound in the first column.
                            boundZ = looks(lookIndex).BH.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With any other flag the sides swap: BE lower as a lower tail, and BH
                            ' upper as an upper tail.
                            boundZ = looks(lookIndex).BH.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' Information goes in slot 4 here, after two bound slots.
                        rowValues(4) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, output, "", 0)
                    ' Design 4 pairs BE with BFE. Unlike the BH pairing, both columns use the same
                    ' tail direction within each branch.
                    Case 4
                        rowValues(0) = (stage.ToString)
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With flag 2 the BFE lower bound is reported as 1 - NormalCdf2(z),
                            ' the same form as the BE upper bound beside it.
                            boundZ = looks(lookIndex).BFE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With any other flag the BFE upper bound is reported as
                            ' NormalCdf2(z), the same form as the BE lower bound.
                            boundZ = looks(lookIndex).BFE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        rowValues(4) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, output, "", 0)
                    ' Four bound columns: BE and BFE in slots 2 and 3, BH and BFH in slots 5 and
                    ' 6. Slot 4 is left empty and is never passed on.
                    Case 5, 6
                        rowValues(0) = (stage.ToString)
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Uses the flag as possibly just forced by design 5. Design 6 keeps
                        ' whatever flag the look already had.
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With flag 2 the BH and BFH columns use the lower-tail form, opposite
                            ' to the BE and BFE columns before them.
                            boundZ = looks(lookIndex).BH.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFH.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            ' With any other flag the BH and BFH columns use the upper-tail form,
                            ' again opposite to the BE and BFE pair.
                            boundZ = looks(lookIndex).BH.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFH.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' Information moves to slot 7 because slots 5 and 6 hold the extra bounds.
                        rowValues(7) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ' Passes six values, matching the six heading cells written for these
                        ' designs.
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, output, "", 0)
                    ' Design 7 repeats design 4 exactly, so a change to one should usually be made
                    ' to both.
                    Case 7
                        rowValues(0) = (stage.ToString)
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        rowValues(4) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, output, "", 0)
                    ' Designs 8 and 9 repeat designs 5 and 6, with design 8 forcing the flag to 2.
                    Case 8, 9
                        rowValues(0) = (stage.ToString)
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Branch and column mapping are the same as for designs 5 and 6, including
                        ' the opposite tails for the BH and BFH pair.
                        If looks(0).AlternativeHypo = 2 Then
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BH.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFH.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        Else
                            Dim boundZ As Double
                            boundZ = looks(lookIndex).BE.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(2) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFE.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(3) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BH.HiBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(5) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                            boundZ = looks(lookIndex).BFH.LoBndZ(stage)
                            If boundZ = infinity Or boundZ = -infinity Then rowValues(6) = ValueFormatter.FormatValue(-1.7E+308, boundFormat) Else rowValues(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(boundZ), probFormat)
                        End If
                        ' Information again sits in slot 7 after the four bound slots.
                        rowValues(7) = prefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                        ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, output, "", 0)
                End Select
            Next
        Else
            ' The error report reuses the table's title key, so both outcomes share a heading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, output)
            ' An empty subheading comes before the message text from the string table.
            ArgumentBridge.AddFirstSubheading("", 0, output, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, output, 3)
        End If
        ' Runs on both paths and after the loop, so layout, precision and spacing values are
        ' applied once to the finished output whatever was written.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
