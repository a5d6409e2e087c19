' Builds a report table with one row per stage from the looks design array, and hands
' design-specific output to WriteSpendingRows. WriteRows writes a heading block once. It then
' formats values for each stage from 1 to stageCount into the shared cells buffer and appends them
' to report, and applies layout settings at the end. DispatchDesignLooks reads the GSDesign of the
' first look, together with lookMode, to decide how many times WriteSpendingRows is called and
' with which spend kind. Every argument is passed ByRef, so after a call the caller sees rowCount
' and cells as the last row left them.
Partial Module BoundaryReport5

    Private Sub WriteRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef scaleValue As Double, ByRef boundaryFormat As String, ByRef percentFormat As String, ByRef spendFormat As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef maxInformation As Double, ByRef informationFormat As String, ByRef sampleFormat As String, ByRef sigmaFormat As String, ByRef report As PanelObjects.HeType)



        ' Starts at 0 so the heading block is written before the first row only; after that both
        ' rowCount and headerShown are non-zero.
        Dim headerShown As Integer = 0

        ' Reset here rather than trusted from the caller. On return it equals the number of rows
        ' appended, which is stageCount when that is 1 or more. If stageCount is below 1 the loop
        ' never runs, no heading is written, and only the final settings call affects report.
        rowCount = 0

        For idg = 1 To stageCount

            If rowCount = 0 Or headerShown = 0 Then
                headerShown = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)

                ' The maximum shown in the heading is indexed by lookIndex twice, as both the look
                ' and the array slot, and formatted with boundaryFormat. The next heading line
                ' always takes its text from the first look.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), boundaryFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(maxInformation, informationFormat), 0, report, 3)
                ' The three calls differ in size. The first two each pass four text slots, and the
                ' last passes seven, one for each of the seven values appended per row below.
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, report)
            End If

            ' ReDim without Preserve gives a fresh array with slots 0 to 10 for each stage, so no
            ' value from the previous row survives. Slots 0 and 10 stay Nothing. Because cells is
            ' ByRef, the caller's reference ends up on the last row's array.
            ReDim cells(10)
            cells(1) = idg.ToString()
            cells(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(idg), proportionFormat)
            cells(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(idg), proportionFormat)

            With looks(lookIndex)
                Dim pdtSuperior As Double = -1.7E+308R
                ' The default is a huge negative sentinel that is formatted as is when the test
                ' fails. The product is used only when the first look's InfoMaxVal at this stage
                ' is positive and its proportion is non-negative. `And` evaluates both sides. For
                ' example, a proportion of 0.25 and an InfoMaxVal(lookIndex) of 400 give 100.
                If looks(0).InfoMaxVal(idg) > 0 And looks(0).InfoPropsAct(idg) >= 0 Then pdtSuperior = CDbl(looks(0).InfoPropsAct(idg) * looks(0).InfoMaxVal(lookIndex))
                cells(4) = NumberFormatter.FormatValue(pdtSuperior, boundaryFormat)
                ' The With block reads InfoVal, N1 and N2 from the selected look. The proportion
                ' and sigma values are always read from looks(0).
                cells(5) = NumberFormatter.FormatValue(.InfoVal(idg), boundaryFormat)
                cells(6) = NumberFormatter.FormatValue(.N1(idg), sampleFormat)
                cells(7) = NumberFormatter.FormatValue(.N2(idg), sampleFormat)
                ' Both sigma cells use slot 0 of the first look, so they show the same value on
                ' every row of the table.
                cells(8) = NumberFormatter.FormatValue(looks(0).Sig1K(0), sigmaFormat)
                cells(9) = NumberFormatter.FormatValue(looks(0).Sig2K(0), sigmaFormat)
            End With

            ' The count is raised before the row is appended. This keeps the heading test false
            ' for every later stage, even if the append call fails to add a row.
            rowCount = rowCount + 1
            ' Seven cells are passed in the order stage number, proportion, bound, two sample
            ' sizes and two sigmas, each followed by a 0 argument. That order must match the seven
            ' headings set above.
            Call ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
        Next

        ' Layout is applied once, after all rows exist, so it covers the heading and every
        ' appended row.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

    Private Sub DispatchDesignLooks(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef stageCount As Integer, ByRef lookMode As Integer, ByRef scaleValue As Double, ByRef boundaryFormat As String, ByRef percentFormat As String, ByRef spendFormat As String, ByRef proportionFormat As String, ByRef sampleFormat As String, ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        Dim spendKind As Integer
        ' Designs 1, 2, 4, 5, 7 and 8 produce a single call with spend kind 0. Designs 3, 6 and 9
        ' branch on lookMode. GSDesign values outside 1 to 9 match no case, so nothing is written
        ' and rowCount keeps the value it had on entry.
        Select Case looks(0).GSDesign
            Case 1
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            Case 2
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            Case 3
                ' With lookMode 0, three calls are made in the fixed order of spend kinds 1, 2 and
                ' 3, all writing into the same report and sharing rowCount and cells. Any other
                ' lookMode makes only the kind 1 call.
                If lookMode = 0 Then
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    ' spendKind is passed ByRef, so it is set again before each call rather than
                    ' relying on its value after the previous call.
                    spendKind = 2
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    spendKind = 3
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                Else
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                End If
            Case 4
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            Case 5
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            ' Same branching as design 3: lookMode 0 gives kinds 1, 2 and 3 in sequence, and any
            ' other mode gives kind 1 alone.
            Case 6
                If lookMode = 0 Then
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    spendKind = 2
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    spendKind = 3
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                Else
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                End If
            Case 7
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            Case 8
                spendKind = 0
                Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
            ' Design 9 repeats the pattern of designs 3 and 6. Because rowCount and cells are
            ' shared ByRef across the three calls, each call may start from the state the previous
            ' one left.
            Case 9
                If lookMode = 0 Then
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    spendKind = 2
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                    spendKind = 3
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                Else
                    spendKind = 1
                    Call WriteSpendingRows(spendKind, lookIndex, rowCount, looks, stageCount, lookMode, scaleValue, boundaryFormat, percentFormat, spendFormat, proportionFormat, sampleFormat, cells, rulers, report)
                End If
        End Select


    End Sub


End Module
