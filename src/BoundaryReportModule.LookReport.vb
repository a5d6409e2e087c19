' Writes per-point report tables for the looks array. WriteLookReport emits one heading block and
' one row per analysis point, then applies fixed layout settings. DispatchDesignWrite picks which
' boundary numbers to pass to WriteSpentRows, using the design code stored on the first look. Both
' routines work only through ByRef parameters and shared helpers, writing through the heading
' object that each ArgumentBridge call receives. The E alias supplies the precision enum used in
' the final settings call.
Imports E = Pass2023.Enums

Partial Module BoundaryReportModule
    ''' <summary>
    ''' Rows are numbered 1 through pointCount. Proportions and design means come from looks(0),
    ''' while information values and sample sizes come from looks(lookIndex). rowCount is reset here
    ''' and, when pointCount is positive, ends equal to pointCount. With pointCount zero or
    ''' negative, no heading or row is written, but the settings call at the end still runs.
    ''' </summary>
    Private Sub WriteLookReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef pointCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef number As Double, ByRef valueFormat As String, ByRef format2 As String, ByRef format3 As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef percentile As Double, ByRef percentileFormat As String, ByRef sizeFormat As String, ByRef meanFormat As String, ByRef heading As PanelObjects.HeType)
        ' hdr records that the heading block has been written; together with rowCount, it limits
        ' that block to the first pass of the loop.
        Dim hdr As Integer = 0
        rowCount = 0
        Dim product As Double

        For pts = 1 To pointCount
            ' On the first pass both conditions hold. Afterwards hdr is 1 and rowCount is at least
            ' 1, so the block is skipped. Or evaluates both sides, which has no side effects here.
            If rowCount = 0 Or hdr = 0 Then
                hdr = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, heading)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, heading, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, heading, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(percentile, percentileFormat), 0, heading, 3)
                ' These three calls add the column-heading rows; the last one lists seven
                ' captions, the same count as the values appended per row below.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, heading)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, heading)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, heading)
            End If
            ' A fresh eleven-slot array (indexes 0 to 10) is built for each row, so no value from
            ' the previous point survives into this one; slots 0 and 10 stay Nothing.
            rowValues = New Object(10) {}
            rowValues(1) = pts.ToString
            rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(pts), propFormat)
            rowValues(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(pts), propFormat)
            ' This value near the negative Double limit is what gets formatted whenever the guard
            ' below fails.
            product = -1.7E+308
            ' The product is formed only when the point's InfoMaxVal entry is positive and its
            ' actual proportion is non-negative, and it scales that proportion by the lookIndex
            ' entry of InfoMaxVal. For example, a proportion of 0.25 with InfoMaxVal(lookIndex) =
            ' 400 gives 100. And evaluates both comparisons even when the first is false.
            If looks(0).InfoMaxVal(pts) > 0 And looks(0).InfoPropsAct(pts) >= 0 Then product = looks(0).InfoPropsAct(pts) * looks(0).InfoMaxVal(lookIndex)
            rowValues(4) = NumberFormatter.FormatValue(product, valueFormat)
            rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).InfoVal(pts), valueFormat)
            rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).N1(pts), sizeFormat)
            rowValues(7) = NumberFormatter.FormatValue(looks(lookIndex).N2(pts), sizeFormat)
            rowValues(8) = NumberFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            rowValues(9) = NumberFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' The count is raised before appending, so the next iteration's heading check already
            ' sees a nonzero value.
            rowCount += 1
            ' Seven formatted values go to the report, followed by the heading and an empty
            ' trailing text argument.
            ArgumentBridge.AppendNumberedValues(
                rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, heading,
                "", 0)
        Next

        ' Runs once after the loop, whatever pointCount was; the Single literals are fixed figures
        ' passed unchanged to the layout helper.
        ArgumentBridge.ApplyReportSettings(heading,
                                           MatrixPrinter.ReportLayout.Center,
                                           ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                           ArgumentBridge.ReportTitleKind.Kind0,
                                           E._Precision.Double, 1, 0.25!, 0.5!, 1, 0.5!, _
                                   0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
    ''' <summary>
    ''' Only looks(0).GSDesign and errorCode decide which calls are made. Every other argument is
    ''' forwarded unchanged, including rowCount by reference, so WriteSpentRows can update the
    ''' caller's count.
    ''' </summary>
    Private Sub DispatchDesignWrite(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
        Dim boundary As Integer
        ' Design types 3, 6 and 9 write boundaries 1, 2 and 3 when errorCode is 0, and only
        ' boundary 1 otherwise. Types 1, 2, 4, 5, 7 and 8 write boundary 0. Any other GSDesign
        ' value writes nothing.
        Select Case looks(0).GSDesign
            Case 1
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 2
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 3
                ' A nonzero errorCode cuts the three-call sequence down to boundary 1 alone.
                If errorCode = 0 Then
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    ' boundary is reassigned before each call, so a change WriteSpentRows makes to
                    ' it through ByRef cannot alter the next call's value. For GSDesign 3 with
                    ' errorCode 0, the calls run with 1, then 2, then 3, in that order.
                    boundary = 2
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    boundary = 3
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                End If
            Case 4
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 5
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 6
                If errorCode = 0 Then
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    boundary = 2
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    boundary = 3
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                End If
            Case 7
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 8
                boundary = 0
                WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
            Case 9
                If errorCode = 0 Then
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    boundary = 2
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                    boundary = 3
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteSpentRows(boundary, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, heading)
                End If
        End Select
    End Sub
End Module
