' Builds report tables from an array of look records, writing into a report object through
' ArgumentBridge calls. WriteSeriesSheet writes a title block once and then one row per look, with
' an information proportion, a scaled information value, two sample sizes and two design means,
' and finally applies layout settings. DispatchDesignRows reads the design code held by the first
' look and decides how many times WriteSpendingTable runs, and with which first argument. All
' parameters are passed ByRef, so rowCount, the cells row buffer and the report are shared by
' these calls, and callers see the values they leave behind. Look 0 supplies the design-wide
' values, while looks(lookIndex) supplies most of the per-look series.
Partial Module BoundaryTableWriter


#Region "Methods"
    Private Sub WriteSeriesSheet(ByRef lookIndex As Integer,
                                 ByRef rowCount As Integer,
                                 ByRef lookCount As Integer,
                                 ByRef looks As DesignModel.LookType(),
                                 ByRef rulers As PanelObjects.RulerType(),
                                 ByRef designValue As Double,
                                 ByRef infoFormat As String,
                                 ByRef format1 As String,
                                 ByRef format2 As String,
                                 ByRef propFormat As String,
                                 ByRef cells() As Object,
                                 ByRef alpha As Double,
                                 ByRef alphaFormat As String,
                                 ByRef sizeFormat As String,
                                 ByRef meanFormat As String,
                                 ByRef report As PanelObjects.HeType)
        Dim unusedText As String
        ' Together with rowCount, which is reset on the next line, this flag makes the heading
        ' block run on the first pass only; after that pass both are 1, so the Or test is false.
        Dim headerShown As Integer = 0
        rowCount = 0
        unusedText = ""
        ' Looks are numbered from 1. If lookCount is below 1 the body never runs, so no heading or
        ' rows are added, but the report settings at the end are still applied.
        For look As Integer = 1 To lookCount
            Dim scaledValue As Double
            If rowCount = 0 Or headerShown = 0 Then
                headerShown = 1
                ' The heading has a title, then three subheadings: the maximum information stored
                ' for lookIndex, the alternative-hypothesis text of look 0, and alpha. Three
                ' column-header rows follow.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(alpha, alphaFormat), 0, report, 3)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, report)
            End If
            ' ReDim without Preserve discards the previous row's values and gives a fresh buffer
            ' with slots 0 to 10. Only slots 1 to 9 are filled.
            ReDim cells(10)
            cells(1) = look.ToString
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            ' The product is used only when this look's maximum is positive and its proportion is
            ' not negative. For example, proportion 0.25 and a maximum of 40 at lookIndex give 10.
            ' The test reads InfoMaxVal(look), but the product uses InfoMaxVal(lookIndex).
            If (looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0) Then
                scaledValue = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(lookIndex)
            Else
                ' When the test fails, a value near the most negative Double is formatted in place
                ' of the product.
                scaledValue = -1.7E+308
            End If
            cells(4) = ValueFormatter.FormatValue(scaledValue, infoFormat)
            ' The information value, N1 and N2 come from looks(lookIndex), while the proportion
            ' and the design means come from looks(0).
            cells(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(look), infoFormat)
            cells(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(look), sizeFormat)
            cells(7) = ValueFormatter.FormatValue(looks(lookIndex).N2(look), sizeFormat)
            cells(8) = ValueFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            cells(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' The count rises once per look, so when the loop ends rowCount equals lookCount, and
            ' the caller sees that value through ByRef.
            rowCount += 1
            ' Each row has seven columns: look number, proportion, scaled information, N1, N2 and
            ' the two design means. The trailing empty string and 0 are passed the same on every
            ' row.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
        Next
        ' This runs once, after the last row, so the centered layout and the margin and spacing
        ' values apply to the whole table, including one with no rows.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    Private Sub DispatchDesignRows(ByRef lookIndex As Integer,
                                   ByRef rowCount As Integer,
                                   ByRef looks As DesignModel.LookType(),
                                   ByRef lookCount As Integer,
                                   ByRef gsType As Integer,
                                   ByRef designValue As Double,
                                   ByRef format1 As String,
                                   ByRef format2 As String,
                                   ByRef format3 As String,
                                   ByRef format4 As String,
                                   ByRef format5 As String,
                                   ByRef cells() As Object,
                                   ByRef rulers() As PanelObjects.RulerType,
                                   ByRef report As PanelObjects.HeType)


        ' The design code comes from look 0 only. A value outside 1 to 9 matches no Case, so
        ' nothing is written and rowCount is left as it was.
        Select Case looks(0).GSDesign

            Case Is = 1
                ' Designs 1, 2, 4, 5, 7 and 8 each produce a single spending table, with 0 as the
                ' first argument.
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
            Case Is = 2
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)

            Case Is = 3
                If gsType = 0 Then
                    ' For designs 3, 6 and 9, a gsType of 0 gives three tables, numbered 1, 2 and
                    ' 3 in that order. They share rowCount, cells and report by reference, so each
                    ' call starts from the state the previous one left.
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(2, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(3, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    ' Any nonzero gsType writes table 1 only.
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                End If

            Case Is = 4
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)

            Case Is = 5
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
            Case Is = 6

                If gsType = 0 Then
                    ' Design 6 takes the same branches as design 3: three tables when gsType is 0,
                    ' otherwise only table 1.
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(2, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(3, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                End If


            Case Is = 7
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)

            Case Is = 8
                WriteSpendingTable(0, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)

            Case Is = 9
                ' Design 9 repeats the same rule, so a change to this split must be made in all
                ' three branches to keep them alike.
                If gsType = 0 Then
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(2, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                    WriteSpendingTable(3, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    WriteSpendingTable(1, lookIndex, rowCount, looks, lookCount, gsType, designValue, format1, format2, format3, format4, format5, cells, rulers, report)
                End If

        End Select

    End Sub
#End Region
End Module
