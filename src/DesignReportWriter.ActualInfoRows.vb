' Fills a report object with tabular rows built from an array of looks. WriteRows writes a heading
' block on its first pass, then turns each look into a row of formatted text and appends it. After
' the loop it applies layout settings to the report. DispatchDesign reads the design number from
' looks(0) and calls FillSpentLevelRows once or three times, each time with a level number.
' Per-look values are indexed from 1 to lookCount, and some are read from looks(lookIndex) while
' others come from looks(0).
Partial Module DesignReportWriter

    ''' <summary>
    ''' Writes the heading rows once, then one row for each look from 1 to lookCount. rowCount is
    ''' reset here and comes back as the number of rows written. rowValues comes back holding the
    ''' last row's values.
    ''' </summary>
    Private Sub WriteRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef alpha As Double, ByRef infoFormat As String, ByRef format2 As String, ByRef format3 As String, ByRef fractionFormat As String, ByRef rowValues() As Object, ByRef criticalValue As Double, ByRef criticalFormat As String, ByRef sampleSizeFormat As String, ByRef sigmaFormat As String, ByRef dfFormat As String, ByRef report As PanelObjects.HeType)

        Dim WfStr As String
        Dim ActVal As Double
        Dim HeaderDone As Integer
        Dim Idx As Integer

        HeaderDone = 0
        rowCount = 0
        WfStr = ""
        ' Idx is both the row number shown in slot 1 and the index into the per-look arrays. Those
        ' arrays therefore need an upper bound of at least lookCount.
        For Idx = 1 To lookCount
            ' HeaderDone is set on the first pass and rowCount grows on every pass, so the
            ' heading is written only once. If lookCount is below 1, neither the heading nor any
            ' rows are written.
            If rowCount = 0 Or HeaderDone = 0 Then
                HeaderDone = 1
                'Column Headers
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The heading's information figure is the InfoMaxVal at position lookIndex of
                ' looks(lookIndex). The AltHypoStr text beside it comes from looks(0), whatever
                ' lookIndex is.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(criticalValue, criticalFormat), 0, report, 3)

                ' The call after these two supplies eight column labels, one for each value
                ' AppendNumberedValues writes per row. A column added to the rows needs a matching
                ' label there.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)

                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317404), 0, StringTable.GetResourceString(322692), 0, StringTable.GetResourceString(1956199), 0, report)
            End If

            ' Object(10) gives slots 0 to 10. Slot 0 is left as Nothing, and slots 1 to 10 receive
            ' formatted text.
            rowValues = New Object(10) {}
            ' Inside this With block, the dotted members InfoVal, N1, N2 and df are read from
            ' looks(lookIndex). Every member written out as looks(0) is read from the first
            ' element.
            With looks(lookIndex)
                rowValues(1) = Idx.ToString
                ' Slots 2 and 3 receive the same formatted proportion for look Idx.
                rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(Idx), fractionFormat)
                rowValues(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(Idx), fractionFormat)

                ' ActVal keeps this value unless look Idx has a positive InfoMaxVal and a
                ' non-negative InfoPropsAct. For example, InfoPropsAct(Idx) = 0.5 with
                ' InfoMaxVal(lookIndex) = 120 gives 60, while InfoMaxVal(Idx) = 0 passes -1.7E+308
                ' to FormatValue. The test reads InfoMaxVal at Idx, but the product uses
                ' InfoMaxVal at lookIndex.
                ActVal = -1.7E+308
                If looks(0).InfoMaxVal(Idx) > 0.0# And looks(0).InfoPropsAct(Idx) >= 0.0# Then
                    ActVal = looks(0).InfoPropsAct(Idx) * looks(0).InfoMaxVal(lookIndex)
                End If
                rowValues(4) = NumberFormatter.FormatValue(ActVal, infoFormat)
                rowValues(5) = NumberFormatter.FormatValue(.InfoVal(Idx), infoFormat)
                rowValues(6) = NumberFormatter.FormatValue(.N1(Idx), sampleSizeFormat)
                rowValues(7) = NumberFormatter.FormatValue(.N2(Idx), sampleSizeFormat)
                ' Both sigma columns read element 0, so the same two values repeat on every row.
                rowValues(8) = NumberFormatter.FormatValue(looks(0).Sig1K(0), sigmaFormat)
                rowValues(9) = NumberFormatter.FormatValue(looks(0).Sig2K(0), sigmaFormat)
                rowValues(10) = NumberFormatter.FormatValue(.df(Idx), dfFormat)
            End With
            ' rowCount rises before the append, so after the loop it equals lookCount whenever
            ' lookCount is at least 1.
            rowCount = rowCount + 1
            ' Eight of the ten slots reach the report, in the order 1, 2, 4, 6, 7, 8, 9, 10. Slots
            ' 3 and 5 are filled but reach the caller only through rowValues.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, rowValues(10), 0, report, "", 0)
        Next

        ' These settings are applied once, after the loop, and also when lookCount is below 1 and
        ' nothing else was written.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

    ''' <summary>
    ''' Chooses which levels to report from looks(0).GSDesign and hands each one to
    ''' FillSpentLevelRows. lookIndex, lookCount and rowValues pass through by reference, so later
    ''' calls see what earlier calls left in them. A design value outside 1 to 9 writes nothing.
    ''' </summary>
    Private Sub DispatchDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        Dim boundKind As Integer

        ' Designs 1, 2, 4, 5, 7 and 8 report level 0 only. Designs 3, 6 and 9 report levels 1
        ' to 3 when errorCode is 0, and level 1 alone otherwise.
        Select Case looks(0).GSDesign
            ' Cases 1, 2, 4, 5, 7 and 8 have identical bodies, so a change to the level-0 call has
            ' to be made in all six.
            Case 1
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' errorCode is tested once, before any call. If a call below changes it, the
                ' remaining levels still run, because this If is not evaluated again.
                If errorCode = 0 Then
                    ' boundKind is passed by reference, so it is set again before each call.
                    ' Levels are written in ascending order: 1, then 2, then 3.
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 2
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 3
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                Else
                    ' With a nonzero errorCode only level 1 is written, so levels 2 and 3 do not
                    ' appear in the report.
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Design 6 repeats the design 3 branch exactly, including the single errorCode
                ' test and the ascending order of levels.
                If errorCode = 0 Then
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 2
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 3
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 8
                boundKind = 0
                FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Design 9 is the third copy of the same branch. All three branched cases have to
                ' be kept in step when the set of levels changes.
                If errorCode = 0 Then
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 2
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    boundKind = 3
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' This is the same single-level fallback used for designs 3 and 6.
                    boundKind = 1
                    FillSpentLevelRows(boundKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select

    End Sub

End Module
