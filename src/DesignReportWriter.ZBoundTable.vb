' Writes one design's stage-by-stage boundary table into a report output object, or a short
' message report when errorCode is nonzero. The design number and the hypothesis direction are
' read from looks(0), and together they choose both the heading columns and which bound arrays of
' looks(lookIndex) fill each row. The two Select blocks must therefore stay in step. The headings
' are written once, ahead of the first row, the stage count comes back through rowCount, and both
' paths end by applying the same layout settings to output.
Partial Module DesignReportWriter


    ''' <summary>
    ''' Rows are indexed by stage number from 1 to stageCount, so every bound array and InfoPropsAct
    ''' in looks(lookIndex) must accept index stageCount. Designs 2, 5 and 8 overwrite
    ''' looks(0).AlternativeHypo with 2, and the caller sees that change because the array element
    ''' itself is written. A stageCount below 1 writes no headings and no rows, leaves rowCount at
    ''' 0, and still applies the settings.
    ''' </summary>
    Private Sub WriteDesignTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef errorCode As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef roundTo As Double, ByRef infoFormat As String, ByRef altFormat As String, ByRef boundFormat As String, ByRef infoPropFormat As String, ByRef cells As Object(), ByRef output As PanelObjects.HeType)

        'Group Sequential Analysis Table
        If errorCode = 0 Then


            ' Reset here and incremented once per loop pass, so on return it equals the number of
            ' stages walked.
            rowCount = 0
            ' Together with rowCount, this flag lets the heading block run only on the first pass;
            ' both are nonzero after that.
            Dim headerWritten As Integer = 0
            Dim stage As Integer
            Dim prefix As String

            ' Slot 0 is zeroed here; the loop below starts at stage 1 and never touches this
            ' array.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Stays empty throughout, so each information cell holds only the formatted number.
            prefix = ""


            ' Example: with stageCount = 3 the headings are written during stage 1, three data
            ' rows follow, and rowCount returns 3.
            For stage = 1 To stageCount
                ' VB's Or evaluates both sides; the condition is true only on the first pass,
                ' because both values are set nonzero during it.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, output)
                    ' The first subheading shows InfoMaxVal of the selected look, formatted with
                    ' infoFormat; the next shows the direction text held by looks(0).
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, output, 3)
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                    ' Called once, before the column headings, with looks(0) rather than the
                    ' selected look.
                    Call DesignModel.PrepareLook(looks(0), output)
                    ' Each case writes heading rows whose width matches the data rows below: 3
                    ' columns for design 1, 4 for designs 2, 3, 4 and 7, and 6 for designs 5, 6, 8
                    ' and 9. Any other value writes no column headings.
                    Select Case looks(0).GSDesign

                        Case 1
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, output)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, output)


                        Case 2, 3
                            ' Design 2 forces direction 2 before the headings are chosen; design 3
                            ' keeps whatever direction looks(0) already holds.
                            If looks(0).GSDesign = 2 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, output)


                        Case 4
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)

                        Case 5, 6
                            If looks(0).GSDesign = 5 Then

                                looks(0).AlternativeHypo = 2

                            End If

                            ' Adds an extra single-label heading row above the direction-dependent
                            ' one.
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)

                            ' The middle heading labels follow the direction because the data rows
                            ' swap which bound of each pair they print.
                            If looks(0).AlternativeHypo = 2 Then


                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            End If

                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)

                        ' Writes the same headings as design 4.
                        Case 7
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, output)


                        ' Same layout as designs 5 and 6, except that design 8 is the one forced
                        ' to direction 2.
                        Case 8, 9
                            If looks(0).GSDesign = 8 Then

                                looks(0).AlternativeHypo = 2

                            End If

                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)

                            If looks(0).AlternativeHypo = 2 Then


                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, output)
                            Else
                                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            End If

                            Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, output)


                    End Select


                End If
                ' Counted even when GSDesign matches no case, so rowCount can exceed the number of
                ' rows actually written.
                rowCount = rowCount + 1



                ' ReDim without Preserve gives 21 fresh empty slots for each stage, so no value
                ' from the previous row can leak in. Slot 1 is never filled or passed on.
                ReDim cells(20)
                ' Dispatches again on the same design value as the heading block, so the column
                ' order here must match the headings written there.
                Select Case looks(0).GSDesign

                    Case 1
                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            ' Direction 2 prints the upper BE bound; every other direction prints
                            ' the lower one. Each bound goes through FormatBound with roundTo
                            ' before boundFormat is applied.
                            If looks(0).AlternativeHypo = 2 Then

                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)


                            End If

                            ' The information proportion for this stage, formatted with
                            ' infoPropFormat, forms the last column.
                            cells(3) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)
                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, output, "", 0)
                        End With

                    Case 2, 3
                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            ' Repeats the forcing done in the heading block so that each row's
                            ' bound choice agrees with its headings.
                            If looks(0).GSDesign = 2 Then

                                looks(0).AlternativeHypo = 2


                            End If
                            ' Bounds come in mirrored pairs. Direction 2 pairs the upper BE bound
                            ' with the lower BH bound, and any other direction pairs lower BE with
                            ' upper BH.
                            If looks(0).AlternativeHypo = 2 Then

                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), roundTo), boundFormat)

                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)

                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), roundTo), boundFormat)


                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)
                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)
                        End With

                    ' Same shape as designs 2 and 3, but the second column reads BFE instead of BH
                    ' and no direction is forced.
                    Case 4


                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            If looks(0).AlternativeHypo = 2 Then

                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), roundTo), boundFormat)

                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)

                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), roundTo), boundFormat)


                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)
                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)
                        End With

                    Case 5, 6

                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            If looks(0).GSDesign = 5 Then
                                looks(0).AlternativeHypo = 2
                            End If


                            ' Four bound columns. Direction 2 gives BE upper, BFE lower, BH lower
                            ' and BFH upper; the other branch flips each of the four.
                            If looks(0).AlternativeHypo = 2 Then


                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), roundTo), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), roundTo), boundFormat)

                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), roundTo), boundFormat)

                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), roundTo), boundFormat)

                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), roundTo), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), roundTo), boundFormat)

                            End If



                            ' With four bound columns, the information value moves to slot 6.
                            cells(6) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)

                            ' Passes six values in column order, matching the six-column headings.
                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)
                        End With

                    ' Identical to design 4 in both bounds and column count.
                    Case 7


                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            If looks(0).AlternativeHypo = 2 Then

                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), roundTo), boundFormat)

                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)

                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), roundTo), boundFormat)


                            End If
                            cells(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)
                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, output, "", 0)
                        End With

                    ' Identical to designs 5 and 6, except that design 8 is the one forced to
                    ' direction 2.
                    Case 8, 9

                        With looks(lookIndex)
                            cells(0) = stage.ToString
                            If looks(0).GSDesign = 8 Then
                                looks(0).AlternativeHypo = 2
                            End If


                            If looks(0).AlternativeHypo = 2 Then


                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), roundTo), boundFormat)
                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), roundTo), boundFormat)

                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), roundTo), boundFormat)

                            Else
                                cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), roundTo), boundFormat)
                                cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), roundTo), boundFormat)

                                cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), roundTo), boundFormat)
                                cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), roundTo), boundFormat)

                            End If



                            cells(6) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(stage), infoPropFormat)

                            Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)
                        End With

                End Select
            Next


        Else
            ' The message path writes the same title, a blank subheading and then the message
            ' subheading. It adds no rows and leaves rowCount as the caller passed it.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, output)
            Call ArgumentBridge.AddFirstSubheading("", 0, output, 3)

            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1955861), 0, output, 3)


        End If

        ' Runs on both paths, so the table and the message report share one layout and precision
        ' setup.
        Call ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub


End Module
