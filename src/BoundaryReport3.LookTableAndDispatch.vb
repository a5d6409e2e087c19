' Writes two kinds of tables into a report object of type PanelObjects.HeType. FillLookTable adds
' one header block and then one row per look. Each row's values come from the first and the
' maxLook entries of the looks array, and each value is formatted with a caller-supplied format
' string. DispatchByDesign reads the design code held in looks(0) and decides how many times
' WriteSpendingRows runs and for which section numbers. Both methods take their arguments ByRef,
' so the counters, the cells array and the report are shared with the caller and carry over
' between calls.
Partial Module BoundaryReport3

    ''' <summary>
    ''' Sets rowCount to zero, writes the title and heading lines, appends one row for each look
    ''' from 1 to lookCount, and then applies fixed layout settings. When it returns, rowCount
    ''' equals lookCount, and the caller's cells holds the last row's array. Several parameters,
    ''' such as rulers, level, format1 and format2, are not read here.
    ''' </summary>
    Private Sub FillLookTable(ByRef maxLook As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType,
                              ByRef rulers() As PanelObjects.RulerType, ByRef level As Double, ByRef infoFormat As String, ByRef format1 As String, ByRef format2 As String, ByRef propFormat As String,
                              ByRef cells() As Object, ByRef targetValue As Double, ByRef targetFormat As String, ByRef nFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)
        ' headerDone and the rowCount reset together make the header block run on the first pass
        ' only. If lookCount is zero, no header and no rows are written, and only the settings
        ' call runs.
        Dim headerDone As Integer = 0
        Dim infoAmount As Double
        rowCount = 0
        For look = 1 To lookCount
            ' The first pass has rowCount = 0 and headerDone = 0. After it, headerDone is 1 and
            ' rowCount is at least 1, so neither test holds again.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' This subheading reads the maximum from looks(maxLook) at position maxLook. It is
                ' formatted with the same infoFormat used for the per-row amounts.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(maxLook).InfoMaxVal(maxLook), infoFormat), 0, report, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(targetValue, targetFormat), 0, report, 3)

                ' These three calls add the column heading lines, all built from resource strings,
                ' before any data row is appended.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1045803), 0, report)
            End If

            ' A fresh 11-element array (indices 0 to 10) is made for each row, so values from the
            ' previous look do not carry into this one.
            cells = New Object(10) {}
            cells(1) = look.ToString()
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            ' This very large negative value is the default that is formatted when the test below
            ' fails.
            infoAmount = -1.7E+308
            ' The amount is computed only if looks(0) has a positive maximum at this look and a
            ' non-negative proportion. As an example, a proportion of 0.25 and
            ' looks(0).InfoMaxVal(maxLook) = 400 give 100.
            If looks(0).InfoMaxVal(look) > 0.0# And looks(0).InfoPropsAct(look) >= 0.0# Then
                infoAmount = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(maxLook)
            End If
            cells(4) = ValueFormatter.FormatValue(infoAmount, infoFormat)
            cells(5) = ValueFormatter.FormatValue(looks(maxLook).InfoVal(look), infoFormat)
            cells(6) = ValueFormatter.FormatValue(looks(maxLook).N1(look), nFormat)
            cells(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)

            ' The row is counted before it is appended, and only cells 1, 2, 4, 6 and 9 are passed
            ' to the report.
            rowCount = rowCount + 1
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(9), 0, report, "", 0)
        Next

        ' Layout, decimal style, precision and the spacing values are applied once, after all rows
        ' have been added.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    ''' <summary>
    ''' Calls WriteSpendingRows one or more times, depending on the design code. Every call gets the
    ''' same ByRef variables, so any change it makes to rowCount, cells or report carries into the
    ''' next call.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef index As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef sideOption As Integer,
                                 ByRef level As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String, ByRef format4 As String, ByRef format5 As String,
                                 ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim section As Integer
        ' Codes 1, 2, 4, 5, 7 and 8 write a single pass with section 0. Codes 3, 6 and 9 use
        ' sections 1 to 3. Any other code writes nothing.
        Select Case looks(0).GSDesign
            Case 1
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 2
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 3
                ' When sideOption is 0, three passes run in the order 1, 2, 3. Any other
                ' sideOption value writes only section 1.
                If sideOption = 0 Then
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 2
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 3
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
            Case 4
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 5
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 6
                ' This is the same branching on sideOption as for code 3.
                If sideOption = 0 Then
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 2
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 3
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
            Case 7
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 8
                section = 0
                WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 9
                ' Code 9 follows the same rule: three ordered sections when sideOption is 0,
                ' otherwise section 1 only.
                If sideOption = 0 Then
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 2
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                    section = 3
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    section = 1
                    WriteSpendingRows(section, index, lookCount, looks, rowCount, sideOption, level, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
        End Select

    End Sub

End Module
