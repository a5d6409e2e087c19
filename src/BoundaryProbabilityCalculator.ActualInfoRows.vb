' Builds report tables for a group-sequential design, one row per look. WriteSimulationRows writes
' a header block once and then one row for each look from 1 to lookCount, filling the shared
' rowValues buffer. It appends each row to the report and applies the layout settings only after
' the last row. DispatchByDesign reads the design code from the first look record and forwards its
' arguments unchanged to FillSpendingRows. Both routines take everything ByRef, so rowCount,
' rowValues and the report carry state back to the caller and between successive calls.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Writes one row per look, and on return rowCount equals lookCount. If lookCount is below 1
    ''' the loop never runs, so no header and no rows are written, rowCount ends at 0, and the
    ''' layout settings are still applied. Header values come from looks(lookIndex) or looks(0),
    ''' while row values are indexed by the loop counter.
    ''' </summary>
    Private Sub WriteSimulationRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef designValue As Double, ByRef valueFormat As String, ByRef textFormat As String, ByRef labelFormat As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef power As Double, ByRef powerFormat As String, ByRef sampleSizeFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)
        Dim headerWritten As Integer = 0
        ' Resetting rowCount makes the header test true on the first pass. Both terms of the test
        ' are then set or incremented during that pass, so the header is written exactly once.
        rowCount = 0
        For look As Integer = 1 To lookCount
            ' Or does not short-circuit, so both comparisons are always evaluated. Either flag
            ' alone is enough to trigger the header.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' Uses lookIndex both to choose the look record and as the index into InfoMaxVal.
                ' This value is the same for every row.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3) 'Max ejemplares a muestrear
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3) 'Postulado alternativo
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(power, powerFormat), 0, report, 3)
                ' These three calls add the column-heading lines to the report before any data row
                ' is appended.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1157486), 0, report)
            End If
            ' Re-dimensioning without Preserve clears the buffer on every look, so no value
            ' carries over from the previous row. Slots 0, 7, 8 and 10 stay Nothing.
            ReDim rowValues(10)

            rowValues(1) = look.ToString
            rowValues(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)
            rowValues(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)
            ' The sentinel stays in place whenever the guard below fails, and it is formatted as
            ' it stands.
            Dim scaledValue As Double = -1.7E+308
            ' And does not short-circuit, so both tests are evaluated. The guard checks InfoMaxVal
            ' at the current look, but the product uses InfoMaxVal at lookIndex. For example, a
            ' proportion of 0.25 and InfoMaxVal(lookIndex) of 400 give 100. A negative proportion,
            ' or a non-positive maximum at this look, leaves the sentinel.
            If (looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0) Then scaledValue = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(lookIndex)
            rowValues(4) = ValueFormatter.FormatValue(scaledValue, valueFormat)
            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(look), valueFormat)
            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(look), sampleSizeFormat)
            rowValues(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)

            rowCount = rowCount + 1
            ' Only slots 1, 2, 4, 6 and 9 are passed, so this call decides which filled values
            ' appear in the row. rowCount is incremented before the append, so it already counts
            ' the current row.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(9), 0, report, "", 0)

        Next look

        ' Runs once, after all rows are in place, and sets the centred layout, the decimal format
        ' and the spacing for the whole report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

    ''' <summary>
    ''' Picks the spending tables by design. Designs 1, 2, 4, 5, 7 and 8 write table 0. Designs 3, 6
    ''' and 9 write tables 1, 2 and 3 in that order when errorCode is 0, otherwise only table
    ''' 1. Any other design value writes nothing.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Only the first look record decides the design, even though lookIndex may point to
        ' another record.
        Select Case looks(0).GSDesign
            Case 1
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                If errorCode = 0 Then
                    ' All three calls share the same rowCount, rowValues and report by reference.
                    ' Each table therefore appends after the previous one, and each sees the
                    ' rowCount and errorCode left by the call before it.
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(3, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' When errorCode is nonzero, only table 1 is written, using the errorCode
                    ' value that came in.
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If
            Case 4
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                If errorCode = 0 Then
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(3, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If

            Case 7
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                FillSpendingRows(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                If errorCode = 0 Then
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    FillSpendingRows(3, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    FillSpendingRows(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If
        End Select

    End Sub

End Module
