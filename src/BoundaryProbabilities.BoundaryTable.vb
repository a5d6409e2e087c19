' Writes the boundary table for one design entry into a report. When the error code is zero, a
' title and heading block is written on the first pass only, followed by one row per look with the
' look number, scaled boundary values and an information value; any other code writes only the
' title and a message. The column layout is chosen from the design number in looks(0), while
' boundaries and information values are read from looks(index), so both entries must be filled
' first. Report settings are applied at the end on both paths. The routine also resets rowCount,
' zeroes a cumulative entry and, for some designs, overwrites AlternativeHypo on looks(0).
Partial Module BoundaryProbabilities
    ''' <summary>
    ''' All arguments are ByRef, so changes show through to the caller: rowCount,
    ''' looks(0).AlternativeHypo, looks(index).BE.LoSpentCum(0) and cells, which after the loop
    ''' holds the array built for the last row.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef index As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef errorCode As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef scaleFactor As Double, ByRef maxFormat As String, ByRef extraFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        ' Zero is the only value that produces the table; every other value takes the message
        ' branch below.
        If errorCode = 0 Then
            Dim headerDone As Integer
            ' rowCount is reset only on this path; the other branch leaves the caller's value
            ' untouched.
            rowCount = 0
            headerDone = 0
            ' Only element 0 of the cumulative array is cleared here; the entries for looks 1
            ' onward are not touched by this routine.
            looks(index).BE.LoSpentCum(0) = 0.0#
            ' Looks are numbered from 1. If lookCount is below 1 the body never runs, so neither
            ' the heading block nor any row is written, and only the settings call at the end
            ' reaches the report.
            For look As Integer = 1 To lookCount
                ' True only on the first pass: both rowCount and headerDone become non-zero during
                ' that pass, so the heading block is written exactly once before the first row.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
                    Dim desc As String
                    Dim revBeg As Integer
                    Dim maxText As String
                    desc = StringTable.GetResourceString(1941573)
                    revBeg = 0
                    ' The maximum shown in the subheading is read from InfoMaxVal at position
                    ' index of looks(index) and formatted with maxFormat.
                    maxText = NumberFormatter.FormatValue(looks(index).InfoMaxVal(index), maxFormat)
                    ArgumentBridge.AddFirstSubheading(desc, revBeg, maxText, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                    ' PrepareLook runs after the subheadings and before the column headings below.
                    DesignModel.PrepareLook(looks(0), report)
                    ' Heading rows must match the cell count of the data rows written by the
                    ' second Select on the same design number. Design 1 gives three cells per row,
                    ' designs 2, 3, 4 and 7 give four, and designs 5, 6, 8 and 9 add a spanning
                    ' row and then give six.
                    Select Case looks(0).GSDesign
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 2, 3
                            ' Design 2 forces AlternativeHypo to 2 before the heading text is
                            ' picked. Because looks is passed ByRef, the caller sees the changed
                            ' value afterwards, and the row code repeats the same override.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 5, 6
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            ' The heading pair depends on AlternativeHypo, the same flag that
                            ' decides below whether each bound is read from its high or its low
                            ' array.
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
                ' rowCount counts written data rows, so on this path it ends equal to lookCount
                ' when lookCount is positive.
                rowCount = rowCount + 1
                ' ReDim without Preserve gives a fresh 21-element array for every row, so no value
                ' from the previous look carries over into the next one.
                ReDim cells(20)
                ' Each row reads position look of the arrays in looks(index). Every bound passes
                ' through FormatBound with scaleFactor and is then formatted with boundFormat.
                Select Case looks(0).GSDesign
                    Case 1
                        cells(0) = look.ToString
                        ' AlternativeHypo 2 reads the high boundary and any other value reads the
                        ' low one. For example, with look 3 and AlternativeHypo 1, the row is "3",
                        ' the scaled BE.LoBndZ(3) and the information value for look 3.
                        If looks(0).AlternativeHypo = 2 Then
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                        End If
                        ' The information value is formatted with infoFormat and placed after
                        ' prefix.
                        cells(3) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                    Case 2, 3
                        cells(0) = look.ToString
                        ' Repeats the design-2 override so the row branch below agrees with the
                        ' heading chosen earlier.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                            ' BH is always read from the side opposite to BE: low when BE is high,
                            ' and high when BE is low.
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.LoBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.HiBndZ(look), scaleFactor), boundFormat)
                        End If
                        cells(4) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    Case 4
                        cells(0) = look.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                            ' As with BH in designs 2 and 3, BFE is read from the side opposite to
                            ' BE.
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.LoBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.HiBndZ(look), scaleFactor), boundFormat)
                        End If
                        cells(4) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    Case 5, 6
                        cells(0) = look.ToString
                        ' Design 5 forces AlternativeHypo to 2 here as well, matching the heading
                        ' branch.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ' With AlternativeHypo 2 the four bounds are BE high, BFE low, BH low
                            ' and BFH high; the Else branch flips every side. For example, design
                            ' 6 with AlternativeHypo 1 at look 2 gives "2", BE.LoBndZ(2),
                            ' BFE.HiBndZ(2), BH.HiBndZ(2), BFH.LoBndZ(2) and the information value
                            ' in the sixth cell.
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.LoBndZ(look), scaleFactor), boundFormat)
                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFH.HiBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.HiBndZ(look), scaleFactor), boundFormat)
                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.HiBndZ(look), scaleFactor), boundFormat)
                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFH.LoBndZ(look), scaleFactor), boundFormat)
                        End If
                        cells(6) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ' Six values are passed, matching the six heading cells written for these
                        ' designs.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                    ' Design 7 reads the same arrays and sides as design 4.
                    Case 7
                        cells(0) = look.ToString
                        If looks(0).AlternativeHypo = 2 Then
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.LoBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.HiBndZ(look), scaleFactor), boundFormat)
                        End If
                        cells(4) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                    ' Designs 8 and 9 follow the same layout as designs 5 and 6, with design 8
                    ' forcing AlternativeHypo to 2.
                    Case 8, 9
                        cells(0) = look.ToString
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.HiBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.LoBndZ(look), scaleFactor), boundFormat)
                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFH.HiBndZ(look), scaleFactor), boundFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BE.LoBndZ(look), scaleFactor), boundFormat)
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFE.HiBndZ(look), scaleFactor), boundFormat)
                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BH.HiBndZ(look), scaleFactor), boundFormat)
                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(index).BFH.LoBndZ(look), scaleFactor), boundFormat)
                        End If
                        cells(6) = prefix & NumberFormatter.FormatValue(looks(index).InfoPropsAct(look), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                End Select
            Next look
        Else
            ' On the message path no rows are written and neither cells nor rowCount is changed.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1111332), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1955861), 0, report, 3)
        End If
        ' Runs on both paths, so the layout settings apply whether the report holds the table or
        ' only the message.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
