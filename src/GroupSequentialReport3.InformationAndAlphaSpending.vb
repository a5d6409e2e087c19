' Builds the per-stage information table of a group sequential report and chooses which stage
' blocks to write for each design type. WriteRows writes the heading block once and then one row
' per stage, reading values from the looks array and adding each formatted row to report.
' DispatchDesignStages reads GSDesign from looks(0) and calls WriteSpendingRows once or three
' times, each time with a different boundaryType. Every call receives the same ByRef rowCount,
' rowValues and report.
Imports FarPoint.Win.Spread
Imports VB=Microsoft.VisualBasic

Partial Module GroupSequentialReport3

    ''' <summary>
    ''' Writes the results table once: the title and heading lines, then one row per stage from 1 to
    ''' stageCount, then the layout settings. rowCount is reset here and ends equal to stageCount, so callers can read
    ''' the number of rows written.
    ''' </summary>
    Private Sub WriteRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef HIDE_OC As Double, ByRef valueFormat As String, ByRef Before As String, ByRef After As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef headerValue As Double, ByRef headerFormat As String, ByRef sampleFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)

        ' Set to 1 once the heading block has been written, so later stages in the same call skip
        ' it.
        Dim headerDone As Integer
        Dim sl As String = ""
        ' Starts each stage at the sentinel -1.7E+308 and is replaced only when the stage passes
        ' the positivity test below.
        Dim scaledInformation As Double
        headerDone = 0
        rowCount = 0

        For K As Integer = 1 To stageCount
            ' rowCount and headerDone are both zero only when K is 1, so the heading block is written once
            ' per call. When stageCount is below 1, no heading and no rows are written, but the settings
            ' are still applied.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' The title, the three subheadings and the three heading lines are added in this
                ' fixed order, which is the order they appear above the rows.
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The information maximum is read from block lookIndex at element lookIndex, not
                ' at stage K.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(headerValue, headerFormat), 0, report, 3)
                ' Three multi-column heading lines follow, and each string argument is paired with
                ' a 0.
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, report)

            End If

            ' Each row gets a fresh array, so no cell carries over from the previous stage.
            ' Because rowValues is ByRef, the caller is left holding the last row's values.
            ReDim rowValues(10)

            rowValues(1) = (K).ToString
            ' Cells 2 and 3 hold the same formatted proportion. The append below passes cells 1,
            ' 2, 4, 6, 7, 8 and 9, and cell 0 is never set.
            rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(K), proportionFormat)
            rowValues(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(K), proportionFormat)
            ' If looks(0).InfoMaxVal(K) is not positive, or the proportion is negative, the
            ' sentinel stays and is formatted as is.
            scaledInformation = -1.7E+308

            ' The test reads block 0 at stage K, while the product below uses block lookIndex at index
            ' lookIndex.
            If looks(0).InfoMaxVal(K) > 0 And looks(0).InfoPropsAct(K) >= 0 Then

                ' Example: with a proportion of 0.5 at stage K and InfoMaxVal(lookIndex) of 200,
                ' the cell shows 100 under valueFormat.
                scaledInformation = looks(0).InfoPropsAct(K) * looks(0).InfoMaxVal(lookIndex)

            End If

            rowValues(4) = NumberFormatter.FormatValue(scaledInformation, valueFormat)
            ' Information and the two sample sizes come from block lookIndex at stage K, while the
            ' two design means come from block 0 and are the same on every row.
            rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).InfoVal(K), valueFormat)
            rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).N1(K), sampleFormat)
            rowValues(7) = NumberFormatter.FormatValue(looks(lookIndex).N2(K), sampleFormat)
            rowValues(8) = NumberFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            rowValues(9) = NumberFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' Counted before the append, so after the loop rowCount equals stageCount, or 0 when
            ' stageCount is below 1.
            rowCount = rowCount + 1

            ' The row is added to report only after every cell has been filled, so it reflects
            ' this stage's values.
            Call ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, report, "", 0)

        Next

        ' Runs once after the loop, whether or not any rows were written.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

    ''' <summary>
    ''' Chooses which stage blocks to write for the design type. Types 3, 6 and 9 write blocks 1, 2
    ''' and 3 in that order when errorCode is 0, and only block 1 otherwise. The other listed types write
    ''' block 0. Any other GSDesign value writes nothing.
    ''' </summary>
    Private Sub DispatchDesignStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headingValue As Double, ByRef valueFormat As String, ByRef spareFormat As String, ByRef lookupFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' The block number handed to WriteSpendingRows: 0 for the single-block types and 1 to 3
        ' for types 3, 6 and 9.
        Dim boundaryType As Integer

        ' Only block 0's GSDesign decides the branch, whatever lookIndex is.
        Select Case looks(0).GSDesign

            ' Cases 1, 2, 4, 5, 7 and 8 make the same single call with boundaryType 0.
            Case 1

                boundaryType = 0
                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 2

                boundaryType = 0
                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 3

                ' errorCode is tested once before the calls. Because it is passed ByRef, any value
                ' a call sets in it does not change how many calls this branch makes.
                If errorCode = 0 Then

                    ' Blocks are written in the order 1, 2, 3. Because rowCount and rowValues are
                    ' ByRef, whatever one call leaves in them is what the next call receives.
                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    boundaryType = 2
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)


                    boundaryType = 3
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else

                    ' When errorCode is nonzero, only block 1 is written.
                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If

            ' Type 4 behaves like types 1 and 2.
            Case 4

                boundaryType = 0
                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 5

                boundaryType = 0
                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)


            Case 6

                ' Type 6 follows the same errorCode rule and block order as type 3.
                If errorCode = 0 Then

                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    boundaryType = 2
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    boundaryType = 3
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else

                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If

            ' Type 7 makes a single call with boundaryType 0.
            Case 7

                boundaryType = 0

                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 8

                boundaryType = 0
                Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 9

                ' Type 9 repeats the type 3 branch: blocks 1, 2 and 3 when errorCode is 0, and
                ' only block 1 otherwise.
                If errorCode = 0 Then

                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    boundaryType = 2
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                    boundaryType = 3
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                Else

                    boundaryType = 1
                    Call WriteSpendingRows(boundaryType, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If

        End Select


    End Sub
End Module
