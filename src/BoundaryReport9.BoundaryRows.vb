' Builds a boundary table in the report by walking looks 1 to lookCount once. On the first pass it
' writes a title, two subheadings and column headings whose count depends on the design code in
' looks(0).GSDesign. Every pass, the first included, then writes one row of bound values from
' looks(lookIndex), chosen by that same design code and by looks(0).AlternativeHypo. Designs 2, 5
' and 8 overwrite AlternativeHypo with 2 on looks(0), so the caller's array changes. After the
' loop, one fixed set of layout settings is applied to the report, whatever the number of rows.
Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one table row per look, from 1 to lookCount. The header is written once, before
    ''' the first row. The design and hypothesis come from looks(0), but bounds and information
    ''' proportions come from looks(lookIndex). rowCount is reset here and ends equal to the number of rows
    ''' written, for example 5 when lookCount is 5, or 0 when lookCount is below 1.
    ''' </summary>
    Private Sub FillBoundaryRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundLimit As Double, ByRef maxInfoFormat As String, ByRef sizeFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)

        Dim k As Integer
        ' rowCount and headerWritten both start at 0 so that the header block below runs on the first pass
        ' only.
        rowCount = 0
        Dim strTail As String
        Dim headerWritten As Integer = 0


        ' Slot 0 comes before look 1. The rows below read only indices 1 to lookCount, so
        ' every bound array needs at least lookCount + 1 elements.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' If lookCount is below 1, this loop writes neither the header nor any row, but the
        ' layout settings are still applied after it.
        For k = 1 To lookCount
            ' Both flags are 0 only on the first pass, because headerWritten is set here and rowCount is
            ' incremented after it.
            If rowCount = 0 Or headerWritten = 0 Then

                headerWritten = 1


                ' The title is set first and only once, since this whole block runs on the first
                ' pass alone.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value is indexed by lookIndex twice: once to pick the
                ' look and once inside InfoMaxVal. It is then formatted with maxInfoFormat rather
                ' than with infoFormat, which the rows use.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' Unlike the line above, the hypothesis text always comes from looks(0), even when
                ' lookIndex is not 0.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)


                ' PrepareLook gets looks(0) and the report after both subheadings are written and
                ' before any column heading call.
                DesignModel.PrepareLook(looks(0), report)

                Select Case looks(0).GSDesign

                    Case 1

                        ' Design 1 has one bound column. The second heading call passes three
                        ' strings, matching the three values each design 1 row sends: look number,
                        ' bound and information proportion.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3

                        ' Design 2 forces AlternativeHypo to 2 on looks(0), so the change is
                        ' visible to the caller. It must happen before the header is chosen,
                        ' because the header wording depends on AlternativeHypo.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        ' Designs 2 and 3 send four values per row, and the second heading call
                        ' below passes four strings to match. If a column is added to the rows,
                        ' these calls must grow with it.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 4

                        ' Design 4 and design 7 write the same two heading calls, with the same
                        ' resource ids, and the same four-value rows.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

                    Case 5, 6

                        ' Design 5 forces AlternativeHypo to 2 just as design 2 does, while design
                        ' 6 keeps the caller's value. The test on the next line therefore sees the
                        ' forced value.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        ' Designs 5, 6, 8 and 9 add a heading call with a single string before the
                        ' two-branch heading line. Their second heading call then carries six
                        ' strings for the six row values.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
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

                        ' Designs 8 and 9 repeat the design 5 and 6 header exactly, with design 8
                        ' forcing AlternativeHypo to 2.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)

                    ' An unknown design writes no header, and its rows are skipped below. The
                    ' loop counter rowCount still advances.
                    Case Else

                End Select
            End If

            ' Once rowCount is nonzero, the header block is skipped for all later looks.
            rowCount = rowCount + 1

            ' ReDim without Preserve allocates a new 21-element array, indices 0 to 20, for each
            ' look, so no cell carries over from the previous row. Because rowValues is ByRef, the
            ' caller ends up holding the last row's array.
            ReDim rowValues(20)

            Select Case looks(0).GSDesign

                Case 1
                    ' Column 0 holds the look number as text, for example "3" on the third pass.
                    ' Index 1 is never filled and is never passed to AppendNumberedValues.
                    rowValues(0) = k.ToString
                    ' With AlternativeHypo 2 the BE upper bound is shown; any other value shows
                    ' the BE lower bound. Either way the value goes through FormatBound with
                    ' boundLimit, then through FormatValue with boundFormat.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                    End If
                    ' The information proportion for look k is always the last cell of the row,
                    ' formatted with infoFormat.
                    rowValues(3) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

                Case 2, 3
                    rowValues(0) = k.ToString
                    ' This repeats the header's forcing for design 2. For example, at k = 3 the
                    ' row holds BE.HiBndZ(3) in column 2 and BH.LoBndZ(3) in column 3.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' The two bound columns always take opposite sides. An upper BE bound pairs
                    ' with a lower BH bound, and a lower BE bound pairs with an upper BH bound.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), boundLimit), boundFormat)
                    End If
                    rowValues(4) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)


                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)


                Case 4
                    rowValues(0) = k.ToString
                    ' Design 4 pairs BE with BFE instead of BH, using the same opposite-side rule.
                    ' With AlternativeHypo 2 at look 2, for example, column 2 holds BE.HiBndZ(2)
                    ' and column 3 holds BFE.LoBndZ(2).
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), boundLimit), boundFormat)
                    End If
                    rowValues(4) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)


                Case 5, 6
                    rowValues(0) = k.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' Four bound columns in the order BE, BFE, BH, BFH. With AlternativeHypo 2 the
                    ' sides run upper, lower, lower, upper, and in the other branch lower, upper,
                    ' upper, lower, so each column's side flips with the hypothesis.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(k), boundLimit), boundFormat)
                    End If
                    ' The information proportion moves to index 6 here because indices 2 to 5 hold
                    ' bounds.
                    rowValues(6) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                Case 7
                    rowValues(0) = k.ToString
                    ' Same cells and sources as design 4, without any forcing of AlternativeHypo.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), boundLimit), boundFormat)
                    End If
                    rowValues(4) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)


                Case 8, 9
                    rowValues(0) = k.ToString
                    ' Design 8 forces AlternativeHypo to 2 again on each row, as design 5 does.
                    ' Design 9 uses the caller's value.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(k), boundLimit), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), boundLimit), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), boundLimit), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(k), boundLimit), boundFormat)
                    End If
                    rowValues(6) = strTail & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)

                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)


                ' An unknown design leaves the freshly allocated rowValues untouched and sends
                ' nothing to the report for this look.
                Case Else

            End Select
        Next k

        ' This runs exactly once per call, after every row, with a centered layout, double
        ' precision and a fixed list of numeric arguments that do not depend on the design or on
        ' lookCount.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
