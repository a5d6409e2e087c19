' Builds report tables for a sequence of looks and writes them to a report object through
' ArgumentBridge calls. FillLookTable writes a heading block once, then one numbered row for each
' look from 1 to lookCount, and finally applies layout settings to the report. DispatchByDesign
' uses the design code held in looks(0) to decide how many times WriteSpendingTable runs and with
' which table kind. Both methods take their data, formats and output targets ByRef from the
' caller.
Partial Module BoundaryReport7

    ''' <summary>
    ''' Resets rowCount to zero and counts rows as they are appended. When lookCount is below 1 the
    ''' loop body never runs, so no heading or rows are written, but the layout settings at the end
    ''' are still applied.
    ''' </summary>
    Private Sub FillLookTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef value As Double, ByRef valueFormat As String, ByRef textFormat As String, ByRef extraFormat As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef summaryValue As Double, ByRef summaryFormat As String, ByRef sampleFormat As String, ByRef sigFormat As String, ByRef he As PanelObjects.HeType)


        Dim headerWritten As Integer = 0
        Dim actualValue As Double
        rowCount = 0

        For look = 1 To lookCount

            ' True only on the first pass. After that pass headerWritten is 1 and rowCount is at
            ' least 1, so the heading block is written once per call.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1

                ' The maximum value in the heading comes from looks(lookIndex), while the
                ' hypothesis text comes from looks(0). The three InvokeLateCall lines that follow
                ' lay out the column headings.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, he)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(summaryValue, summaryFormat), 0, he, 3)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, he)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, he)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, he)
            End If


            ' ReDim without Preserve gives a fresh 11-element array for each row, so no cell
            ' carries a value over from the previous look.
            ReDim cells(10)
            cells(1) = look.ToString
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)

            ' The sentinel -1.7E+308 stays when the look's own maximum is not positive or its
            ' proportion is negative. Otherwise the proportion scales the maximum at lookIndex.
            ' For example, a proportion of 0.25 and a maximum of 400 give 100.
            actualValue = -1.7E+308
            If looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0 Then
                actualValue = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(lookIndex)
            End If
            cells(4) = ValueFormatter.FormatValue(actualValue, valueFormat)

            ' The information value and sample size come from looks(lookIndex), while the
            ' proportions and significance come from looks(0). cells(7) always reads Sig1K(0), so
            ' it is the same on every row.
            cells(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(look), valueFormat)
            cells(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(look), sampleFormat)
            cells(7) = ValueFormatter.FormatValue(looks(0).Sig1K(0), sigFormat)

            ' rowCount is raised before the row is appended, so it equals the number of rows
            ' written once the loop ends.
            rowCount = rowCount + 1
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, he, "", 0)

        Next
        ' Runs once after all rows, with a centered layout and fixed numeric settings, whether or
        ' not any row was written.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)


    End Sub


    ''' <summary>
    ''' Writes nothing when GSDesign is outside 1 to 9. errorCode is tested once, before the calls
    ''' in its branch. So if one WriteSpendingTable call changes it through its ByRef parameter, the
    ''' later calls in that branch still run.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        Dim tableKind As Integer


        Select Case looks(0).GSDesign

            ' Designs 1, 2, 4, 5, 7 and 8 each write a single kind 0 table.
            Case Is = 1

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 2

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 3

                ' When errorCode is 0, kinds 1, 2 and 3 are written in that order. tableKind is
                ' set again before each call, so a value left in it by one call never reaches the
                ' next.
                If errorCode = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else


                    ' For any nonzero errorCode, only the kind 1 table is written.
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If

            Case Is = 4

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 5

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 6

                ' Follows the same rule as design 3: kinds 1, 2 and 3 when errorCode is 0,
                ' otherwise kind 1 alone.
                If errorCode = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else


                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If


            Case Is = 7

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 8

                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case Is = 9

                ' Design 9 follows the same rule as designs 3 and 6.
                If errorCode = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else


                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If


        End Select

    End Sub

End Module
