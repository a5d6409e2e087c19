' Builds parts of a group sequential report. WriteLookRows writes one table row per stage of look
' data, heads it once with a title, three subheadings and three column-heading calls, then applies
' a single layout. DispatchByDesign chooses, from looks(0).GSDesign and an error code, which
' spent-report kinds go to WriteSpentReport and in what order. Both routines write into a
' caller-supplied report object through ArgumentBridge and take every argument ByRef, so changes
' to counters and arrays reach the caller. Labels come from StringTable by numeric key, and
' numbers from NumberFormatter with the format strings passed in.
Imports Pass2023.Enums
Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Design-level fields are read from looks(0) and scenario-specific fields from
    ''' looks(scenarioIndex). So scenarioIndex must be a valid index into looks, and every per-stage
    ''' array read here must reach at least index stageCount.
    ''' </summary>
    Private Sub WriteLookRows(ByRef scenarioIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef numericOption As Double, ByRef infoFormat As String, ByRef timeFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef targetValue As Double, ByRef targetFormat As String, ByRef sizeFormat As String, ByRef meanFormat As String, ByRef output As PanelObjects.HeType)
        ' rowCount is reset here and, being ByRef, leaves equal to stageCount when stageCount is
        ' at least 1, or 0 otherwise.
        Dim headerWritten As Integer = 0 : rowCount = 0
        For stage = 1 To stageCount
            ' With both counters zero on entry, the header block runs only on stage 1. After that
            ' rowCount is positive and headerWritten is 1, so neither half of the Or is true. If
            ' stageCount is below 1 the loop never runs and no header is written.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, output)
                ' This subheading formats InfoMaxVal at scenarioIndex, not at a stage, so it shows
                ' one value for the whole table.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(scenarioIndex).InfoMaxVal(scenarioIndex), infoFormat), 0, output, 3)
                ' The alternative hypothesis text is taken from looks(0) as it stands, with no
                ' formatting applied.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(targetValue, targetFormat), 0, output, 3)
                ' These three InvokeLateCall lines run in this order, and all of them run before
                ' any row is appended through AppendNumberedValues.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1965108), 0, output)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(303445), 0, output)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, output)
            End If


            ' cells is re-dimensioned on every stage, which discards the previous row's strings;
            ' slot 0 is never filled. Because cells is ByRef, the caller ends up holding the last
            ' row's array. infoValue starts at -1.7E+308 and keeps that value unless the test
            ' below passes.
            ReDim cells(11) : cells(1) = stage.ToString : cells(2) = NumberFormatter.FormatValue(looks(0).InfoPropsActTime(stage), meanFormat) : cells(3) = NumberFormatter.FormatValue(looks(scenarioIndex).TimeVal(stage), timeFormat) : cells(4) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat) : cells(5) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat) : Dim infoValue As Double = -1.7E+308
            ' Example: with InfoMaxVal(stage) = 150, InfoPropsAct(stage) = 0.5 and
            ' InfoMaxVal(scenarioIndex) = 200, infoValue = 0.5 × 200 = 100. A zero or negative
            ' InfoMaxVal(stage), or a negative proportion, leaves the starting value in place.
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then infoValue = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(scenarioIndex)
            ' Sample sizes come from the scenario look, while the two design means come from
            ' looks(0) and repeat unchanged on every row.
            cells(6) = NumberFormatter.FormatValue(infoValue, infoFormat) : cells(7) = NumberFormatter.FormatValue(looks(scenarioIndex).InfoVal(stage), infoFormat) : cells(8) = NumberFormatter.FormatValue(looks(scenarioIndex).N1(stage), sizeFormat) : cells(9) = NumberFormatter.FormatValue(looks(scenarioIndex).N2(stage), sizeFormat) : cells(10) = NumberFormatter.FormatValue(looks(0).Mean1Design, meanFormat) : cells(11) = NumberFormatter.FormatValue(looks(0).Mean2Design, meanFormat)


            rowCount = rowCount + 1
            ' Cells 1 to 4 and then 7 to 11 are passed, each followed by 0, so the row's column
            ' order follows this argument order.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(7), 0, cells(8), 0, cells(9), 0, cells(10), 0, cells(11), 0, output, "", 0)
        Next
        ' Runs once after the loop, even when no stage was written, and applies a centred layout
        ' with fixed numeric settings to the whole report.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
    ''' <summary>
    ''' Picks which spending reports to write from looks(0).GSDesign and errorCode. A GSDesign value
    ''' outside 1 to 9 writes nothing.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' reportKind is assigned right before each WriteSpentReport call, since it is the first
        ' argument and names the kind being written.
        Dim reportKind As Integer = 0
        ' Only looks(0) decides the design; lookIndex, lookCount and the formats pass through
        ' unchanged to every call.
        Select Case looks(0).GSDesign
            Case 1
                ' Designs 1, 2, 4, 5, 7 and 8 always write a single report of kind 0, whatever
                ' errorCode is.
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' In this single-line If, every statement between Then and Else belongs to the
                ' true branch. With errorCode 0, kinds 1, 2 and 3 are written in that order. Any
                ' other errorCode writes kind 1 only. Keep that grouping if this is split into a
                ' block If.
                If errorCode = 0 Then reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 2 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 3 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) Else reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 4
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Same rule as design 3: three reports when errorCode is 0, otherwise only kind 1.
                If errorCode = 0 Then reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 2 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 3 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) Else reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 7
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 8
                reportKind = 0 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Design 9 follows the same rule as designs 3 and 6: kinds 1, 2 and 3 in order
                ' when errorCode is 0, otherwise kind 1 alone.
                If errorCode = 0 Then reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 2 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) : reportKind = 3 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report) Else reportKind = 1 : WriteSpentReport(reportKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
        End Select
    End Sub
End Module
