' Builds a report of a group-sequential design as a table with one row per look, showing the
' formatted Z boundaries and information fractions for the test at testIndex. When errorFlag is
' nonzero it writes only a title and a message line instead of the table. The design type in
' looks(0).GSDesign decides both the column headings and which boundary arrays fill each row, so
' the heading and row branches must stay in step. Headings and the hypothesis direction come from
' looks(0), while the numbers come from looks(testIndex). Layout settings are applied to the
' report at the end on both paths.
Partial Module GroupSequentialReport2
    Private Sub WriteDesignReport(ByRef testIndex As Integer, ByRef stageCount As Integer, ByRef lookCount As Integer, ByRef errorFlag As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As HeType)
        Dim prefix As String
        ' Any nonzero errorFlag skips the whole table. stageCount is reset here and counts the
        ' rows written, so after return the caller's variable holds lookCount.
        If errorFlag = 0 Then
            stageCount = 0
            Dim headerWritten As Integer = 0
            ' Element zero of the cumulative array on the BE boundary set of the selected look
            ' entry is cleared before any row is written.
            looks(testIndex).BE.LoSpentCum(0) = 0
            For look = 1 To lookCount
                ' Both flags change on the first pass, so the header block runs only when look is
                ' 1. If lookCount is below 1 the loop body never runs, and the report gets no
                ' title or rows, only the closing layout settings.
                If stageCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    SetReportTitle(GetResourceString(1111332), 0, report)
                    ' The maximum information is read from looks(testIndex) at position testIndex,
                    ' formatted with maxInfoFormat.
                    AddFirstSubheading(GetResourceString(1941573), 0, FormatValue(looks(testIndex).InfoMaxVal(testIndex), maxInfoFormat), 0, report, 3)
                    AddFirstSubheading(GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                    PrepareLook(looks(0), report)

                    ' Each case writes two heading lines whose column count matches the row built
                    ' for that design below. Design 1 has three columns, designs 2, 3, 4 and 7
                    ' have four, and designs 5, 6, 8 and 9 have six. Any other GSDesign value gets
                    ' neither headings nor rows.
                    Select Case looks(0).GSDesign
                        Case 1
                            InvokeLateCall("", 0, GetResourceString(33828), 0, GetResourceString(74411), 0, report)
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1585809), 0, GetResourceString(1012407), 0, report)
                        Case 2, 3 '2=Use analysis means, 3=Use design means
                            ' Design 2 forces the upper direction. The change is written into
                            ' looks(0), so it is still there when the rows are built and after
                            ' this routine returns.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, report)
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941676), 0, GetResourceString(1012407), 0, report)
                        Case 4
                            InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, report)
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(33828), 0, GetResourceString(33872), 0, GetResourceString(1012407), 0, report)
                        Case 5, 6 '5=Use analysis means, 6=Use design means
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            InvokeLateCall("", 0, GetResourceString(1941697), 0, report)
                            ' The heading text depends on the direction, so it is chosen only
                            ' after the forced override for design 5 has been applied.
                            If looks(0).AlternativeHypo = 2 Then
                                InvokeLateCall("", 0, GetResourceString(1941738), 0, "", 0, GetResourceString(1941779), 0, "", 0, GetResourceString(74411), 0, report)
                            Else
                                InvokeLateCall("", 0, GetResourceString(1941820), 0, "", 0, GetResourceString(1941861), 0, "", 0, GetResourceString(74411), 0, report)
                            End If
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941902), 0, GetResourceString(1941676), 0, GetResourceString(1941923), 0, GetResourceString(1012407), 0, report)
                        Case 7
                            InvokeLateCall("", 0, GetResourceString(1941614), 0, "", 0, GetResourceString(74411), 0, report)
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(33828), 0, GetResourceString(33872), 0, GetResourceString(1012407), 0, report)
                        Case 8, 9 '8=Use analysis means, 9=Use design means
                            If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                            InvokeLateCall("", 0, GetResourceString(1941697), 0, report)
                            If looks(0).AlternativeHypo = 2 Then
                                InvokeLateCall("", 0, GetResourceString(1941738), 0, "", 0, GetResourceString(1941779), 0, "", 0, GetResourceString(74411), 0, report)
                            Else
                                InvokeLateCall("", 0, GetResourceString(1941820), 0, "", 0, GetResourceString(1941861), 0, "", 0, GetResourceString(74411), 0, report)
                            End If
                            InvokeLateCall(GetResourceString(74400), 0, GetResourceString(1941655), 0, GetResourceString(1941902), 0, GetResourceString(1941676), 0, GetResourceString(1941923), 0, GetResourceString(1012407), 0, report)
                    End Select
                End If
                '----- Define info for each stage
                stageCount = stageCount + 1
                '----- Setup info for each look
                ReDim rowValues(0 To 20)
                ' Each branch fills rowValues from index 0 with the look number as text, then the
                ' bounds, then the information fraction, and passes every value followed by a 0 to
                ' AppendNumberedValues.
                Select Case looks(0).GSDesign
                    Case 1
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' AlternativeHypo 2 takes the upper BE bound, and any other value
                            ' takes the lower one. For example, with AlternativeHypo 2 and look 3,
                            ' column 2 shows FormatBound(BE.HiBndZ(3), boundScale) formatted with
                            ' boundFormat.
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)     'hi. pos
                            Else 'one-sided down
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)     'low negative
                            End If
                            ' The information column shows InfoPropsAct for this look, formatted
                            ' with infoFormat.
                            rowValues(3) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                        End With
                    Case 2, 3 '2=Use analysis means, 3=Use design means
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' The same override as in the heading block is repeated here, so the
                            ' rows use the same direction as the headings even if the header block
                            ' was written on an earlier pass.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                ' The BH bound is taken from the side opposite the BE bound: low
                                ' when BE is high, high when BE is low.
                                rowValues(3) = FormatValue(FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            Else 'one-sided down
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            End If
                            rowValues(4) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 4
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' For design 4 the second bound comes from BFE, again from the side
                            ' opposite BE.
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)     'hi. pos
                                rowValues(3) = FormatValue(FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            Else 'one-sided down
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)     'low negative
                                rowValues(3) = FormatValue(FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            End If
                            rowValues(4) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 5, 6 '5=Use analysis means, 6=Use design means
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' The row direction matches the heading, because the forced override
                            ' is applied before AlternativeHypo is tested.
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                ' Four bounds per row. BE and BFH are read from the direction
                                ' side, and BFE and BH from the opposite side. In the upper case
                                ' that is BE high, BFE low, BH low and BFH high.
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(4) = FormatValue(FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                rowValues(5) = FormatValue(FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            Else 'one-sided down
                                ' The lower case mirrors the upper one: BE low, BFE high, BH high
                                ' and BFH low.
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                rowValues(4) = FormatValue(FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                rowValues(5) = FormatValue(FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            End If
                            rowValues(6) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            ' Six values go out, matching the six heading columns written for
                            ' designs 5 and 6.
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                        End With
                    Case 7
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' Design 7 fills the same four columns from the same arrays as design
                            ' 4.
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            Else 'one-sided down
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            End If
                            rowValues(4) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                        End With
                    Case 8, 9 '8=Use analysis means, 9=Use design means
                        With looks(testIndex)
                            rowValues(0) = look.ToString
                            ' Designs 8 and 9 repeat the six-column logic of designs 5 and 6, with
                            ' design 8 taking the place of 5 in forcing the upper direction.
                            If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                            If looks(0).AlternativeHypo = 2 Then 'one-sided up 
                                ' Columns follow the same side pattern as designs 5 and 6: BE and
                                ' BFH on the direction side, BFE and BH opposite.
                                rowValues(2) = FormatValue(FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(4) = FormatValue(FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                rowValues(5) = FormatValue(FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            Else 'one-sided down
                                rowValues(2) = FormatValue(FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                rowValues(3) = FormatValue(FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                rowValues(4) = FormatValue(FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                rowValues(5) = FormatValue(FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            End If
                            rowValues(6) = prefix + FormatValue(.InfoPropsAct(look), infoFormat)
                            AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                        End With
                End Select
            Next look
        Else
            ' On the error path the title is still written, followed by an empty subheading and a
            ' single message line, and no boundary rows.
            SetReportTitle(GetResourceString(1111332), 0, report)
            AddFirstSubheading("", 0, report, 3)
            AddFirstSubheading(GetResourceString(1955861), 0, report, 3)
        End If
        ' This runs after either branch, so the report receives its layout and precision settings
        ' whether or not a table was written.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
