Partial Module GroupSequentialReport
#Region "Functions - Common Error Studies"

    ''' <summary>
    ''' Write the table of the interim analyses
    ''' </summary>
    ''' <param name="lookIndex">Index of the look whose values are shown</param>
    ''' <param name="rowCount">Returns the number of rows written</param>
    ''' <param name="lookCount">Number of looks, one row each</param>
    ''' <param name="looks">Look data</param>
    ''' <param name="rulers">Ruler settings</param>
    ''' <param name="Ratio">Time ratio</param>
    ''' <param name="infoFormat">Format for the information values</param>
    ''' <param name="timeValueFormat">Format for the time values</param>
    ''' <param name="result2">Field Name 2</param>
    ''' <param name="result3">Field Name 3</param>
    ''' <param name="propFormat">Format for the proportions</param>
    ''' <param name="rowValues">Values of the current row</param>
    ''' <param name="timeRatio">Ratio shown in the heading</param>
    ''' <param name="ratioFormat">Format for the ratio shown in the heading</param>
    ''' <param name="countFormat">Format for the sample sizes</param>
    ''' <param name="timeFormat">Format for the information times and means</param>
    ''' <param name="report">Report handle</param>
    Private Sub FillTimingTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer,
                                ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef Ratio As Double,
                                ByRef infoFormat As String, ByRef timeValueFormat As String, ByRef result2 As String,
                                ByRef result3 As String, ByRef propFormat As String,
                                ByRef rowValues() As Object, ByRef timeRatio As Double, ByRef ratioFormat As String,
                                ByRef countFormat As String, ByRef timeFormat As String, ByRef report As PanelObjects.HeType)

        Dim actualInfo As Double
        Dim headerWritten As Integer = 0
        ' rowCount is ByRef, so after the loop the caller holds the number of rows written, which
        ' is lookCount when lookCount is at least 0.
        rowCount = 0
        For i = 1 To lookCount

            ' rowCount is reset above and rises by one per row, so the title, subheadings and
            ' column headings are written only before the first row. With lookCount below 1 the loop
            ' does not run and no headings appear.
            If (rowCount = 0) Or (headerWritten = 0) Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(timeRatio, ratioFormat), 0, report, 3)
                ArgumentBridge.InvokeLateCall(String.Empty, 0, StringTable.GetResourceString(247266), 0, String.Empty, 0, StringTable.GetResourceString(247266), 0, String.Empty, 0, StringTable.GetResourceString(1965108), 0, report)
                ArgumentBridge.InvokeLateCall(String.Empty, 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(303445), 0, report)
                ' Nine column headings, matching the nine values each row passes to
                ' AppendNumberedValues. The two must change together.
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, report)
            End If

            ' Write results
            ReDim rowValues(11)
            rowValues(1) = i.ToString()
            rowValues(2) = ValueFormatter.FormatValue(looks(0).InfoPropsActTime(i), timeFormat)
            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).TimeVal(i), timeValueFormat)
            rowValues(4) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(i), propFormat)
            rowValues(5) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(i), propFormat)
            ' Sentinel near the most negative Double, kept when the guard fails, so the column
            ' gets a placeholder rather than a product. Example: InfoPropsAct(i) = 0.5 and
            ' InfoMaxVal(lookIndex) = 200 give 100.
            actualInfo = -1.7E+308
            If (looks(0).InfoMaxVal(i) > 0) And (looks(0).InfoPropsAct(i) >= 0) Then actualInfo = looks(0).InfoPropsAct(i) * looks(0).InfoMaxVal(lookIndex)
            rowValues(6) = ValueFormatter.FormatValue(actualInfo, infoFormat)
            rowValues(7) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(i), infoFormat)
            rowValues(8) = ValueFormatter.FormatValue(looks(lookIndex).N1(i), countFormat)
            rowValues(9) = ValueFormatter.FormatValue(looks(lookIndex).N2(i), countFormat)
            rowValues(10) = ValueFormatter.FormatValue(looks(0).Mean1Design, timeFormat)
            rowValues(11) = ValueFormatter.FormatValue(looks(0).Mean2Design, timeFormat)
            rowCount = rowCount + 1
            ' The order of the arguments sets the order of the columns and must follow the
            ' headings written above.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, rowValues(10), 0, rowValues(11), 0, report, String.Empty, 0)
        Next
        ' Layout settings are applied once, after all rows, and even when no row was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, String.Empty, String.Empty, ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    ''' <summary>
    ''' Write the spending tables of the design stages
    ''' </summary>
    ''' <param name="currentLook">Index of the look whose values are shown</param>
    ''' <param name="lookCount">Number of looks, one row each</param>
    ''' <param name="looks">Look data</param>
    ''' <param name="rowCount">Returns the number of rows written</param>
    ''' <param name="status">Zero for the full set of tables</param>
    ''' <param name="headingValue">Value shown in the heading</param>
    ''' <param name="spentFormat">Format for the spent error</param>
    ''' <param name="extraFormat">Format passed on unused</param>
    ''' <param name="infoFormat">Format for the information fractions</param>
    ''' <param name="levelFormat">Format for the nominal levels</param>
    ''' <param name="percentFormat">Format for the spent shares</param>
    ''' <param name="rowValues">Values of the current row</param>
    ''' <param name="rulers">Ruler settings</param>
    ''' <param name="report">Report handle</param>
    Private Sub WriteDesignStages(ByRef currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType,
                                  ByRef rowCount As Integer, ByRef status As Integer, ByRef headingValue As Double,
                                  ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String,
                                  ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object,
                                  ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        Dim boundaryKind As Integer
        ' The design type decides how many spending tables are written. A GSDesign value outside 1
        ' to 9 writes none.
        Select Case looks(0).GSDesign

            Case 1
                ' Designs 1, 2, 4, 5, 7 and 8 write a single table with selector 0, whatever
                ' status holds.
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 2
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 3
                ' For designs 3, 6 and 9, status = 0 writes three tables with selectors 1, 2 and
                ' 3, in that order. Any other status writes only the table for selector 1.
                If status = 0 Then
                    boundaryKind = 1
                    ' The selector is assigned immediately before each call, so the value each
                    ' table receives does not depend on the previous call.
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If

            Case 4
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 5
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 6
                If status = 0 Then
                    boundaryKind = 1
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If

            Case 7
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 8
                boundaryKind = 0
                FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 9
                If status = 0 Then
                    boundaryKind = 1
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    FillSpendingTable(boundaryKind, currentLook, lookCount, looks, rowCount, status, headingValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If

        End Select
    End Sub

#End Region

End Module
