' Fills a report object with group sequential look tables. WriteRows writes a title, three
' subheadings and three heading rows once, then one formatted row per look from 1 to lookCount,
' and ends by applying layout settings to the report. RunDesignStages reads the GSDesign code from
' the first look record to decide how many times BuildSpendRows runs and with which boundary kind.
' Both methods read GSDesign, AltHypoStr, proportions and Sig1K from element 0 of looks, and
' per-design information and sample sizes from element designIndex. rowCount is passed by
' reference, so the caller sees how many rows were written.
Partial Module GroupSequentialPlotBuilder2
    ''' <summary>
    ''' Resets rowCount to zero and leaves it equal to the number of looks written, so lookCount 4
    ''' gives rowCount 4. When lookCount is below 1 the loop body never runs, and only the final
    ''' settings call touches the report. cells is replaced on each pass, so the caller's array
    ''' comes back holding the last row's values.
    ''' </summary>
    Private Sub WriteRows(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef designValue As Double, ByRef infoFormat As String, _
                                                ByRef format2 As String, ByRef format3 As String, ByRef propFormat As String, ByRef cells() As Object, ByRef summaryValue As Double, ByRef summaryFormat As String, ByRef sampleFormat As String, ByRef sigFormat As String, ByRef report As HeType)
        Dim headerWritten As Integer
        rowCount = 0
        Dim firstLook As Integer = 1
        For lookNumber = firstLook To lookCount
            ' headerWritten and rowCount both start at 0, so this block runs for the first look
            ' only. After that pass both are nonzero, and later looks go straight to the row
            ' cells.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The first subheading shows InfoMaxVal at position designIndex of the designIndex
                ' record, formatted with infoFormat. The next two show the alternative hypothesis
                ' text and summaryValue.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, (ValueFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), infoFormat)), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, (ValueFormatter.FormatValue(summaryValue, summaryFormat)), 0, report, 3)
                ' These three calls add the heading rows that sit above the per-look rows. They
                ' must run before the first AppendNumberedValues so the headings come first in the
                ' report.
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, report)
            End If
            ' A fresh eleven-element array is made on each pass. Only positions 1 to 7 are filled,
            ' and position 0 stays empty.
            ReDim cells(10)
            cells(1) = lookNumber.ToString()
            cells(2) = (ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), propFormat))
            cells(3) = (ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), propFormat))
            ' The -1.7E+308 starting value is kept when the look's own InfoMaxVal is not positive
            ' or its proportion is negative. Otherwise the value is the proportion times the
            ' designIndex maximum, so proportion 0.25 and maximum 80 give 20. VB's And evaluates
            ' both sides, so both array reads always happen.
            Dim infoValue As Double = -1.7E+308
            If looks(0).InfoMaxVal(lookNumber) > 0 And looks(0).InfoPropsAct(lookNumber) >= 0 Then infoValue = looks(0).InfoPropsAct(lookNumber) * looks(0).InfoMaxVal(designIndex)

            cells(4) = (ValueFormatter.FormatValue(infoValue, infoFormat))
            cells(5) = (ValueFormatter.FormatValue(looks(designIndex).InfoVal(lookNumber), infoFormat))
            cells(6) = (ValueFormatter.FormatValue(looks(designIndex).N1(lookNumber), sampleFormat))
            ' Sig1K(0) comes from the first record, so every row gets the same value here.
            cells(7) = (ValueFormatter.FormatValue(looks(0).Sig1K(0), sigFormat))
            rowCount = rowCount + 1
            ' Each row carries the look number, proportion, derived information, sample size and
            ' the Sig1K value, in that order.
            Call ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, report, "", 0)
        Next lookNumber
        ' This runs once, after the loop, so the settings apply to the header and to every row
        ' written above.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
    ''' <summary>
    ''' The same rowCount, errorFlag, rowValues, rulers and report variables are passed by reference
    ''' to every BuildSpendRows call. boundaryKind is the only argument that differs between calls.
    ''' </summary>
    Private Sub RunDesignStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef spentFormat As String, _
                                     ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As RulerType, ByRef report As HeType)
        Dim boundaryKind As Integer
        ' Designs 1, 2, 4, 5, 7 and 8 build a single kind-0 table. Designs 3, 6 and 9 build kinds
        ' 1, 2 and 3 in that order when errorFlag is 0, and only kind 1 otherwise. Any other
        ' GSDesign value builds nothing and leaves rowCount untouched.
        Select Case looks(0).GSDesign
            Case 1
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' errorFlag is tested once, before the three calls. If the kind 1 call changes it
                ' through the reference, kinds 2 and 3 still run in this branch.
                If errorFlag = 0 Then
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' errorFlag gets the same single test as in design 3, made before any of the three
                ' calls.
                If errorFlag = 0 Then
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                boundaryKind = 0
                Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' As in designs 3 and 6, the branch is chosen once, and kinds 2 and 3 do not
                ' re-check errorFlag.
                If errorFlag = 0 Then
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 3
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    Call BuildSpendRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub
End Module
