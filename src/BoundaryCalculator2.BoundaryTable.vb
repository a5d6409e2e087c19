' Builds a report table with one row per look, filled from the bound arrays of looks(lookIndex),
' with the column layout chosen by the design code in looks(0).GSDesign. On success the title,
' subheadings and column headings are written on the first loop pass. Then each look appends one
' row whose value count matches the heading count for that design. Every bound goes through
' DesignModel.FormatBound with boundScale and then ValueFormatter.FormatValue with boundFormat. On
' a nonzero errorCode only a title and message are written, and in both cases ApplyReportSettings
' runs last, after all content is in the report.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports TXTextControl
Imports TXTextControl.Windows.Forms
Imports TXTextControl.DocumentServer
Imports TXTextControl.DocumentServer.Fields

Partial Module BoundaryCalculator2
    ''' <summary>
    ''' All arguments are ByRef, so the caller sees the final rowCount, the reallocated items array
    ''' and any AlternativeHypo value forced on looks(0). Look numbers run from 1 to lookCount, so
    ''' every per-look array read here must hold at least lookCount + 1 elements.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks As LookType(), ByRef rulers As RulerType(), ByRef boundScale As Double, ByRef infoFormat As String, ByRef otherFormat As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef items As Object(), ByRef report As HeType)


        Dim lookNo As Integer
        Dim headerShown As Integer
        Dim maxLabel As String
        Dim maxLabelIndent As Integer
        Dim maxText As String
        Dim propPrefix As String


        ' A nonzero errorCode skips the table entirely and leaves rowCount at whatever the caller
        ' passed in.
        If errorCode = 0 Then
            ' rowCount restarts at zero and headerShown starts at zero, so the header block below
            ' runs only on the first pass; after that rowCount is at least 1 and headerShown is 1.
            ' If lookCount is below 1 the loop never runs, and the report gets no title or
            ' headings, only the settings call at the end.
            rowCount = 0
            headerShown = 0
            ' Only slot 0 of the cumulative spent array is reset here; the later slots are not
            ' touched in this routine.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0

            For lookNo = 1 To lookCount
                ' Both tests are false from the second pass on, so the heading block is written
                ' exactly once per call.
                If (rowCount = 0) Or (headerShown = 0) Then
                    headerShown = 1
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
                    maxLabel = StringTable.GetResourceString(1941573)
                    maxLabelIndent = 0
                    ' The maximum is read from looks(lookIndex), and that is also the index passed
                    ' into InfoMaxVal. The result is formatted with infoFormat, not boundFormat.
                    maxText = ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat)
                    ArgumentBridge.AddFirstSubheading(maxLabel, maxLabelIndent, maxText, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                    ' PrepareLook receives looks(0) and the report before any column headings are
                    ' written, so whatever it adds sits between the subheadings and the table
                    ' header.
                    DesignModel.PrepareLook(looks(0), report)

                    ' Each design writes two heading lines whose (text, 0) pairs line up with the
                    ' values appended per row. Design 1 has 3 columns; designs 2, 3, 4 and 7 have
                    ' 4; designs 5, 6, 8 and 9 have 6. Any other code writes no column headings.
                    Select Case looks(0).GSDesign
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 2, 3
                            ' For design 2, AlternativeHypo is forced to 2 on the shared looks(0)
                            ' entry, and that value persists for the rows and for the caller.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 5, 6
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            ' Designs 5, 6, 8 and 9 add an extra heading line above the two column
                            ' heading lines.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            ' The first heading line differs by AlternativeHypo, so its wording
                            ' follows the same branch that picks Hi or Lo bounds in the rows.
                            If looks(0).AlternativeHypo = 2 Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ' This second heading line has six pairs, one for the look number,
                            ' four for the bound columns and one for the proportion.
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                        Case 8, 9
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
                ' rowCount grows on every pass, including an unmatched design code that appends
                ' nothing. After a normal run it therefore equals lookCount.
                rowCount = rowCount + 1
                ' A fresh 21-slot array is allocated for each look, so no value carries over
                ' between rows. Slot 1 is never filled; values sit in slot 0 and then from slot 2
                ' up.
                ReDim items(20)
                Select Case looks(0).GSDesign
                    Case 1
                        items(0) = lookNo.ToString

                        ' When AlternativeHypo is 2 the single bound column comes from the upper
                        ' array HiBndZ, otherwise from LoBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                        End If
                        ' The proportion column joins propPrefix with the formatted InfoPropsAct
                        ' value for this look and uses propFormat instead of boundFormat.
                        items(3) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ' The trailing empty string and 0 follow the three value pairs. The value
                        ' count matches the three heading pairs written for design 1.
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, report, "", 0)

                    Case 2, 3
                        items(0) = lookNo.ToString

                        ' The header block forces this on the first pass, but the row block forces
                        ' it again, so every row picks its branch from the same value.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                            ' The second column comes from BH and takes the opposite side to the
                            ' BE column: Hi with Lo when AlternativeHypo is 2, and Lo with Hi
                            ' otherwise.
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                        End If
                        items(4) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, items(4), 0, report, "", 0)

                    ' Design 4 pairs BE with BFE and keeps AlternativeHypo as given; only designs
                    ' 2, 5 and 8 force it.
                    Case 4
                        items(0) = lookNo.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                        End If
                        items(4) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, items(4), 0, report, "", 0)

                    Case 5, 6
                        items(0) = lookNo.ToString
                        ' Example: for design 5, AlternativeHypo becomes 2, so the four columns
                        ' read BE.Hi, BFE.Lo, BH.Lo and BFH.Hi. Design 6 with another
                        ' AlternativeHypo value gives BE.Lo, BFE.Hi, BH.Hi and BFH.Lo.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                            items(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                            items(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(lookNo), boundScale), boundFormat)
                        End If
                        items(6) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ' Six values are passed, matching the six heading pairs written for
                        ' designs 5 and 6.
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, items(4), 0, items(5), 0, items(6), 0, report, "", 0)

                    ' Design 7 reads the same arrays in the same Hi and Lo pattern as design 4.
                    Case 7
                        items(0) = lookNo.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                        End If
                        items(4) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, items(4), 0, report, "", 0)

                    ' Designs 8 and 9 repeat the layout of designs 5 and 6, with design 8 forcing
                    ' AlternativeHypo to 2.
                    Case 8, 9
                        items(0) = lookNo.ToString
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(lookNo), boundScale), boundFormat)
                            items(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(lookNo), boundScale), boundFormat)
                        Else
                            items(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(lookNo), boundScale), boundFormat)
                            items(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(lookNo), boundScale), boundFormat)
                            items(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(lookNo), boundScale), boundFormat)
                            items(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(lookNo), boundScale), boundFormat)
                        End If
                        items(6) = propPrefix + ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), propFormat)
                        ArgumentBridge.AppendNumberedValues(items(0), 0, items(2), 0, items(3), 0, items(4), 0, items(5), 0, items(6), 0, report, "", 0)
                    ' An unknown design code appends no row for this look, although rowCount has
                    ' already been increased.
                    Case Else

                End Select
            Next
        Else
            ' The error layout reuses the normal report title and adds an empty subheading, which
            ' spaces it above the message subheading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1955861), 0, report, 3)
        End If
        ' The layout settings are applied after content in both branches, including the case where
        ' the loop wrote nothing.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)


    End Sub

End Module
