' Fills a report object with tables built from an array of per-look records, where looks(0)
' supplies values shared by every row and looks(lookIndex) supplies the values of the look being
' reported. WriteReport formats each look's numbers into a row array and appends them as numbered
' rows under a header block written once, then applies layout settings a single time.
' DispatchByDesign writes nothing itself: it reads the design code in looks(0) and forwards all
' its arguments to WriteSpendingRows once, three times, or not at all. Neither method calls the
' other here, and all state moves through ByRef parameters rather than module fields.
Imports GroupSequential.ArgumentBridge
Imports ValueFormatter

Partial Module BoundaryReport2

    ''' <summary>
    ''' Writes one table of lookCount rows, numbered from 1, so every per-look array used here must
    ''' reach index lookCount. Row data comes from looks(lookIndex) and looks(0). The caller's rowValues
    ''' ends up holding the last row written.
    ''' </summary>
    Private Sub WriteReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef dValue As Double, ByRef infoFormat As String, ByRef strFmt2 As String, ByRef strFmt3 As String, ByRef strPropFmt As String, ByRef rowValues As Object(), ByRef dAlpha As Double, ByRef strAlphaFmt As String, ByRef strNFmt As String, ByRef strSigFmt As String, ByRef report As PanelObjects.HeType)
        Dim strCmd As String
        Dim iJ As Integer
        Dim headerDone As Integer
        ' dSum holds the column-4 product for the current row and is reassigned on every pass.
        Dim dSum As Double

        ' rowCount is reset here, so the caller sees the row count of this table only.
        rowCount = 0
        headerDone = 0
        strCmd = ""
        For iJ = 1 To lookCount

            ' Both flags are zero only on the first pass, so the title, subheadings and column
            ' headers are written once, above row 1. If lookCount is below 1, neither headers nor rows
            ' are written.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The first subheading shows InfoMaxVal at lookIndex from looks(lookIndex),
                ' formatted with infoFormat, so lookIndex must be a valid index of both looks and
                ' that array.
                AddFirstSubheading(StringTable.GetResourceString(1941573), 0, FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat),
                                   0, report, 3)
                ' looks(0).AltHypoStr is placed as is, without formatting.
                AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                AddFirstSubheading(StringTable.GetResourceString(841731), 0, FormatValue(dAlpha, strAlphaFmt), 0, report, 3)
                InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0,
                               StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, report)
            End If

            ' ReDim without Preserve makes a new 11-slot array (indexes 0 to 10) for each row, so
            ' nothing from the previous row survives. Because rowValues is ByRef, the caller's
            ' variable is replaced too. Slots 0 and 10 stay Nothing.
            ReDim rowValues(10)

            ' InfoPropsAct is read at the row index, so it needs entries 1 through lookCount.
            rowValues(1) = iJ.ToString() : rowValues(2) = FormatValue(looks(0).InfoPropsAct(iJ), strPropFmt) : rowValues(3) = FormatValue(looks(0).InfoPropsAct(iJ), strPropFmt)
            ' -1.7E+308 is a sentinel close to the most negative Double. It is kept when the guard
            ' below fails, and column 4 then shows that sentinel formatted with infoFormat instead
            ' of a product.
            dSum = -1.7E+308
            ' The guard tests InfoMaxVal at the row index iJ, but the product uses the entry at
            ' lookIndex. With And, both comparisons are always evaluated. Example:
            ' InfoPropsAct(iJ) = 0.25 and InfoMaxVal(lookIndex) = 400 give 100, provided
            ' InfoMaxVal(iJ) > 0.
            If looks(0).InfoMaxVal(iJ) > 0 And looks(0).InfoPropsAct(iJ) >= 0 Then
                dSum = looks(0).InfoPropsAct(iJ) * looks(0).InfoMaxVal(lookIndex)
            End If
            rowValues(4) = FormatValue(dSum, infoFormat)
            ' Columns 5 to 7 come from the reported look rather than looks(0), each read at the
            ' row index iJ.
            rowValues(5) = FormatValue(looks(lookIndex).InfoVal(iJ), infoFormat)
            rowValues(6) = FormatValue(looks(lookIndex).N1(iJ), strNFmt)
            rowValues(7) = FormatValue(looks(lookIndex).N2(iJ), strNFmt)
            ' Sig1K and Sig2K are read at index 0 whatever iJ is, so columns 8 and 9 hold the same
            ' pair of values on every row.
            rowValues(8) = FormatValue(looks(0).Sig1K(0), strSigFmt)
            rowValues(9) = FormatValue(looks(0).Sig2K(0), strSigFmt)

            rowCount = rowCount + 1


            ' Seven row slots are passed in the order 1, 2, 4, 6, 7, 8, 9, each followed by a 0
            ' argument, and then the report and two trailing arguments.
            AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, report, "", 0)
        Next iJ
        ' Runs once after the loop. It also runs when lookCount is below 1 and no headers or rows
        ' were written, so the settings are applied to whatever the report already holds.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "",
               "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!,
                0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub


    ''' <summary>
    ''' Uses looks(0).GSDesign to choose how many calls to WriteSpendingRows to make and which
    ''' boundType each gets. Every other argument is forwarded as ByRef, so any change
    ''' WriteSpendingRows makes to rowCount, status, rowValues or report reaches this method's
    ''' caller. A GSDesign outside 1 to 9 matches no Case, so nothing is written and no argument is
    ''' touched.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(),
                                 ByRef rowCount As Integer, ByRef status As Integer, ByRef totalAlpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String,
                                 ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)


        ' boundType is a local passed ByRef: 0 marks the single-call designs, and 1 to 3 mark the
        ' groups of the multi-call designs.
        Dim boundType As Integer

        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 each make the same single call with boundType 0,
            ' whatever the status.
            Case 1
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            Case 2
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            Case 3
                ' Any nonzero status writes group 1 alone, whatever its value, and zero writes
                ' groups 1, 2 and 3 in that order.
                If status = 0 Then
                    ' boundType is set again before every call, so a value the ByRef call leaves behind
                    ' never carries into the next group.
                    boundType = 1
                    ' status is tested once at the If, so all three calls run even if the first
                    ' one changes status through its ByRef parameter.
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 2
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 3
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    boundType = 1
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If

            Case 4
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            Case 5
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            ' Design 6 repeats the status split of design 3: groups 1, 2 and 3 when status is 0,
            ' otherwise group 1 alone.
            Case 6
                If status = 0 Then
                    boundType = 1
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 2
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 3
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    boundType = 1
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If

            Case 7
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            Case 8
                boundType = 0
                WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)

            ' Design 9 uses the same split as designs 3 and 6.
            Case 9
                If status = 0 Then
                    boundType = 1
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 2
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                    boundType = 3
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                Else
                    boundType = 1
                    WriteSpendingRows(boundType, lookIndex, lookCount, looks, rowCount, status, totalAlpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, pctFormat, rowValues, rulers, report)
                End If

        End Select

    End Sub


End Module
