' Writes the per-look rows of a report table and picks which boundary tables a design produces.
' WriteLookRows writes the title, three subheadings and the column headings into output once,
' before the first row. It then fills the shared cells array with one formatted row per look,
' appends each row, and applies the layout settings to output at the end. DispatchByGsDesign reads
' the design type from looks(0) and calls WriteBoundaryTable once or three times, changing only
' the table kind between calls. WriteLookRows takes its arguments ByRef and leaves rowCount and
' cells changed for its caller.
Partial Module BoundaryCalculator6
    ''' <summary>
    ''' Builds one table whose rows are looks 1 to lookCount. Per-row proportions and both means
    ''' come from results(0), while the information value and the two sample sizes come from
    ''' results(lookIndex). Every value becomes text through NumberFormatter.FormatValue, using the
    ''' format string passed in for its kind.
    ''' </summary>
    Private Sub WriteLookRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef results() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef otherValue As Double, ByRef infoFormat As String, ByRef otherFormat1 As String, ByRef otherFormat2 As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef headerValue As Double, ByRef headerFormat As String, ByRef sampleSizeFormat As String, ByRef meanFormat As String, ByRef output As PanelObjects.HeType)
        ' Set to 1 inside the heading block. Together with rowCount, which is reset just below and
        ' raised on each pass, this makes the Or test true only on the first look.
        Dim headerDone As Integer = 0
        Dim lookNumber As Integer
        Dim information As Double
        ' rowCount is ByRef, so on return it holds the number of rows appended, for example 5 when
        ' lookCount is 5. When lookCount is below 1 the loop does not run, no heading is written,
        ' and rowCount stays 0.
        rowCount = 0
        For lookNumber = 1 To lookCount
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, output)
                ' The three subheadings carry, in order, the InfoMaxVal entry at lookIndex from
                ' results(lookIndex), the AltHypoStr text from results(0), and headerValue, each
                ' formatted with its own format string.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(results(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, results(0).AltHypoStr, 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(headerValue, headerFormat), 0, output, 3)
                ' These three calls write heading rows stacked above the data. The last call
                ' passes seven column labels, matching the seven cells appended for each row
                ' below.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, output)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, output)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, output)
            End If
            ' ReDim without Preserve gives a fresh eleven-slot array for each look, so no value
            ' from the previous row survives. Only indices 1 to 9 are filled, and after the loop
            ' the caller sees the last row's array.
            ReDim cells(10)
            cells(1) = lookNumber.ToString
            cells(2) = NumberFormatter.FormatValue(results(0).InfoPropsAct(lookNumber), proportionFormat)
            cells(3) = NumberFormatter.FormatValue(results(0).InfoPropsAct(lookNumber), proportionFormat)
            ' Starts at a very large negative value that is kept and formatted whenever the test
            ' below fails. A look with no positive maximum or a negative proportion therefore
            ' still yields a cell.
            information = -1.7000000000000001E+308
            ' Example: a proportion of 0.5 with InfoMaxVal(lookIndex) at 200 gives an information
            ' of 100. A proportion of exactly 0 passes the test and gives 0.
            If results(0).InfoMaxVal(lookNumber) > 0.0# And results(0).InfoPropsAct(lookNumber) >= 0.0# Then
                information = results(0).InfoPropsAct(lookNumber) * results(0).InfoMaxVal(lookIndex)
            End If
            cells(4) = NumberFormatter.FormatValue(information, infoFormat)
            cells(5) = NumberFormatter.FormatValue(results(lookIndex).InfoVal(lookNumber), infoFormat)
            cells(6) = NumberFormatter.FormatValue(results(lookIndex).N1(lookNumber), sampleSizeFormat)
            cells(7) = NumberFormatter.FormatValue(results(lookIndex).N2(lookNumber), sampleSizeFormat)
            cells(8) = NumberFormatter.FormatValue(results(0).Mean1Design, meanFormat)
            cells(9) = NumberFormatter.FormatValue(results(0).Mean2Design, meanFormat)
            rowCount = rowCount + 1
            ' Only cells 1, 2, 4, 6, 7, 8 and 9 are passed. The row therefore shows the look
            ' number, proportion, information, both sample sizes and both means.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, output, "", 0)
        Next
        ' Layout, margins and precision are applied once, after all rows. This call runs even when
        ' no row was added.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
    ''' <summary>
    ''' Chooses which boundary tables to write from the design type. Designs 3, 6 and 9 with
    ''' errorCode 0 write tables 1, 2 and 3 in that order. With any other errorCode they write
    ''' table 1 only. Designs 1, 2, 4, 5, 7 and 8 write table 0. Any other GSDesign value writes
    ''' nothing.
    ''' </summary>
    Private Sub DispatchByGsDesign(ByRef currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' tableKind is set again before every call. Each WriteBoundaryTable call therefore gets
        ' the kind chosen for it, whatever an earlier call did with the variable.
        Dim tableKind As Integer
        ' Only the first element of looks decides the design; the other elements are just passed
        ' through.
        Select Case looks(0).GSDesign
            Case 1
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 2
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 3
                ' The same variables go to each of the three calls. Whatever an earlier table
                ' leaves in rowCount or cells is what the next table receives, so the order 1, 2,
                ' 3 matters.
                If errorCode = 0 Then
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 2
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 3
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                Else
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                End If
            Case 4
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 5
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 6
                If errorCode = 0 Then
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 2
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 3
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                Else
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                End If
            Case 7
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 8
                tableKind = 0
                WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
            Case 9
                ' Design 9 follows the same errorCode rule as designs 3 and 6. Any nonzero
                ' errorCode, of either sign, yields table 1 alone.
                If errorCode = 0 Then
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 2
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                    tableKind = 3
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                Else
                    tableKind = 1
                    WriteBoundaryTable(tableKind, currentLook, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, cells, rulers, report)
                End If
        End Select
    End Sub
End Module
