' Builds a staged boundary table in report: before the first stage it writes a title, subheadings
' and column headers chosen by design, then it adds one row per stage from 1 to stageCount. Each
' row holds scaled, formatted boundary values and an information proportion. The header and row
' layout follow looks(0).GSDesign, while the row values are read from looks(lookIndex), so both
' indexes must refer to designs of the same shape. The caller's rowCount, cells and
' looks(0).AlternativeHypo are all changed, and report settings are applied once after the last
' row.
Option Explicit On
Partial Module ReportWriter
    ''' <summary>
    ''' Expects that, for the members the chosen design reads, the bound arrays and InfoPropsAct
    ''' have entries at indexes 1 through stageCount; report is passed to every ArgumentBridge call
    ''' and gets the title, headers and rows in that order.
    ''' </summary>
    Private Sub BuildBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundScale As Double, ByRef maxValFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)
        Dim prefix As String

        ' Starts the count at zero so it only counts this table; after the loop it equals
        ' stageCount, or 0 if stageCount is below 1.
        rowCount = 0
        ' Z and rowCount both start at 0, so the header block runs only on stage 1; after that Z
        ' is 1 and rowCount is at least 1, so neither test in the condition holds again.
        Dim Z = 0
        ' Clears the stage-0 cumulative entry on looks(lookIndex).BE before any rows; stage rows
        ' begin at index 1, so this slot holds the starting value.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' Example: stageCount = 3 writes the header once and three rows, leaving rowCount at 3;
        ' stageCount = 0 skips the loop, so only the settings call at the end runs, on a report
        ' with no title or rows.
        For Nstg = 1 To stageCount

            'Initial value in table
            If rowCount = 0 Or Z = 0 Then
                Z = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum shown is InfoMaxVal indexed by lookIndex and formatted with
                ' maxValFormat; the next subheading reads AltHypoStr from looks(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxValFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' PrepareLook runs on looks(0) after the subheadings and before any header row, so
                ' whatever it writes to report comes before the column labels.
                DesignModel.PrepareLook(looks(0), report)
                ' Each header branch matches the column count of the rows below: 3 for design 1, 4
                ' for designs 2, 3, 4 and 7, and 6 for designs 5, 6, 8 and 9; any other value
                ' writes no header rows.
                Select Case looks(0).GSDesign
                    Case 1

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3

                        ' Design 2 is always shown with AlternativeHypo = 2, and the change stays
                        ' on looks(0), which the caller still sees after return.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6

                        ' Design 5 is forced to AlternativeHypo = 2 in the same way before the
                        ' header label choice just below reads it.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The middle header row's labels depend on which side the bounds are read
                        ' from, matching the side switch in the row code.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9

                        ' Designs 8 and 9 use the same header layout and the same forcing rule as
                        ' designs 5 and 6, with design 8 taking the forced value.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                End Select
            End If

            'trial analysis
            rowCount = rowCount + 1
            ' Gives the caller's cells a fresh 21-slot array on every stage, so no values carry
            ' over between rows; slot 1 is never filled and is never appended.
            ReDim cells(20)

            ' A design outside 1 to 9 still raises rowCount but appends no row.
            Select Case looks(0).GSDesign
                Case 1

                    cells(0) = Nstg.ToString
                    ' With AlternativeHypo = 2 the stage's upper bound from BE is shown, otherwise
                    ' the lower bound. In the wider designs, each later column reads the opposite
                    ' side from the one before it.
                    If looks(0).AlternativeHypo = 2 Then
                        ' The raw bound for stage Nstg goes through FormatBound with boundScale
                        ' and then through the text format boundFormat.
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                    End If
                    ' The last column is the information proportion for this stage from
                    ' looks(lookIndex), formatted with infoFormat.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)


                    ' The order of the arguments sets the column order; each value is followed by
                    ' a 0 argument, as in the header calls.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)


                Case 2, 3

                    cells(0) = Nstg.ToString
                    ' Repeats the forcing from the header block so the side choice below uses 2
                    ' for design 2 at every stage.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(Nstg), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)

                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)


                Case 4

                    cells(0) = Nstg.ToString

                    ' Design 4 keeps AlternativeHypo as given and takes its second bound from BFE
                    ' instead of BH.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(Nstg), boundScale), boundFormat)
                    End If

                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)

                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                Case 5, 6
                    cells(0) = Nstg.ToString
                    ' Design 5 is forced to side 2 at every stage, as design 2 is above.
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Four bounds are read from BE, BFE, BH and BFH. For side 2 they go upper,
                    ' lower, lower, upper; for the other side they go lower, upper, upper, lower.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(Nstg), boundScale), boundFormat)
                    End If
                    ' Six columns in all: stage, the four bounds and the information proportion,
                    ' matching the six-column header.
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)

                ' Design 7 reads the same members and builds the same four-column row as design 4.
                Case 7

                    cells(0) = Nstg.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(Nstg), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)

                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)

                ' Designs 8 and 9 fill their rows the same way as designs 5 and 6, with design 8
                ' forced to side 2.
                Case 8, 9
                    cells(0) = Nstg.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(Nstg), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(Nstg), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(Nstg), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(Nstg), boundScale), boundFormat)
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Nstg), infoFormat)


                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)

            End Select

        Next Nstg


        ' Layout and spacing settings are applied once, after every row is added, so they cover
        ' the whole table.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
