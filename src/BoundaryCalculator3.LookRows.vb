' Fills a report object with tables built from an array of looks. WriteLookRows writes the heading
' and column labels once, then appends one formatted row per look, then applies the page settings.
' RunGsDesignSteps reads the method code in looks(0).GSDesign and decides how many times, and with
' which table kind, WriteTestRows fills the same report. Every parameter is passed by reference,
' so the report, rowValues and rowCount are shared state: the caller sees whatever the last call
' left in them.
Partial Module BoundaryCalculator3


#Region "Continuous Means Charts"

    'Continuous Means 
    '-------------------------------------------------------------------------------------------------------------
    Private Sub WriteLookRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef A As Double,
                              ByRef infoFormat As String, ByRef N1 As String, ByRef N2 As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef headingValue As Double, ByRef headingFormat As String, ByRef countFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)

        ' Writes the heading and design settings once, then one row per look from 1 to lookCount, then
        ' the page settings. With lookCount below 1, only the page settings are written.
        Dim maxInfoLabel As String
        ' maxInfoLabel is only assigned inside the heading block.
        Dim k, headerWritten As Integer

        ' rowCount counts the rows appended and is passed by reference, so the caller sees the
        ' count after the loop.
        rowCount = 0
        For k = 1 To lookCount

            ' headerWritten starts at 0, which compares equal to False, so the heading block runs
            ' only on the first look. By the end of that pass both flags are set, and no later
            ' look repeats it.
            If rowCount = 0 Or headerWritten = False Then

                ' Setting the flag first means a repeat of the heading is skipped even though
                ' rowCount is still 0 until the end of this pass.
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                maxInfoLabel = StringTable.GetResourceString(1941573)
                ' The maximum shown in the heading is read from looks(lookIndex) at position
                ' lookIndex. The scaled column below reads position lookIndex from looks(0)
                ' instead.
                ArgumentBridge.AddFirstSubheading(maxInfoLabel, 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ' The hypothesis text always comes from looks(0), whichever look lookIndex
                ' selects.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' headingValue is shown only in the heading and plays no part in the rows.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(headingValue, headingFormat), 0, report, 3)

                ' The three InvokeLateCall lines build the column labels as stacked heading lines.
                ' Some resource strings repeat at shifted positions so that labels line up over
                ' the same columns.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)


                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, report)

            End If

            ' ReDim without Preserve gives a fresh 11-slot array for each look, so no value leaks
            ' from the previous row. Because the array is ByRef, the caller is left holding the
            ' last look's array.
            ReDim rowValues(10)
            rowValues(1) = k.ToString
            ' The proportion comes from looks(0) at look k, so every row reads the first look's
            ' schedule.
            rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(k), propFormat)
            rowValues(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(k), propFormat)

            ' When the check below fails, x keeps the lowest Double and the formatter receives
            ' that instead of a product. Example: a proportion of 0.25 with a maximum at lookIndex
            ' of 400 gives 100.
            Dim x As Double = -1.7E+308
            ' The guard tests the maximum at look k, but the product uses the maximum at
            ' lookIndex. And evaluates both tests with no short-circuit. Example: a maximum of 0
            ' at look k leaves x at -1.7E+308 even when the proportion is valid.
            If looks(0).InfoMaxVal(k) > 0 And looks(0).InfoPropsAct(k) >= 0 Then x = looks(0).InfoPropsAct(k) * looks(0).InfoMaxVal(lookIndex)

            rowValues(4) = NumberFormatter.FormatValue(x, infoFormat)
            ' The information value and both counts are read from looks(lookIndex) at position k,
            ' unlike the proportion column.
            rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).InfoVal(k), infoFormat)
            rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).N1(k), countFormat)
            rowValues(7) = NumberFormatter.FormatValue(looks(lookIndex).N2(k), countFormat)
            ' The two design means are the same on every row.
            rowValues(8) = NumberFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            rowValues(9) = NumberFormatter.FormatValue(looks(0).Mean2Design, meanFormat)

            ' The count goes up before the append, so it equals k once the row has been written.
            rowCount = rowCount + 1
            ' Slots 1, 2, 4, 6, 7, 8 and 9 are appended in that order. Each is followed by a 0,
            ' and the report and a trailing "" and 0 are passed after them.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, report, "", 0)

        Next

        ' Runs after the loop whatever lookCount is, so the layout, number format and precision
        ' are set even on an empty table. The numeric arguments are passed through exactly as
        ' written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

    ''' <summary>
    ''' Picks how many times WriteTestRows runs, and with which tableKind, from the boundary
    ''' method in looks(0).GSDesign.
    ''' </summary>
    Private Sub RunGsDesignSteps(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef tableMode As Integer,
                                 ByRef headerValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' tableKind is passed ByRef, so WriteTestRows could change it. Each branch assigns it
        ' again before every call, so such a change never carries into the next call.
        Dim tableKind As Integer

        ' There is no Case Else. A GSDesign outside 1 to 9 writes nothing and leaves rowCount and
        ' the report as they were.
        Select Case looks(0).GSDesign
            ' Methods 1, 2, 4, 5, 7 and 8 make one call with tableKind 0.
            Case 1
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' For methods 3, 6 and 9, a zero tableMode calls WriteTestRows three times, with
                ' tableKind 1, 2 and 3 in that order. A nonzero tableMode makes only the first call.
                ' Every argument is passed by reference, so whatever one call changes reaches
                ' the next.
                If tableMode = 0 Then
                    ' tableMode is tested once, before the first call. Even if WriteTestRows
                    ' changes tableMode, all three calls still run, and later tests see the
                    ' changed value.
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' With a nonzero tableMode, only table kind 1 is written. Kinds 2 and 3 are
                    ' skipped.
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Same pattern as method 3: kinds 1, 2 and 3 when tableMode is 0, otherwise kind 1
                ' only.
                If tableMode = 0 Then
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                ' Same single call with kind 0 as methods 1, 2, 4 and 5.
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

            Case 8
                tableKind = 0
                WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Same pattern as methods 3 and 6. rowCount and rowValues are passed along between
                ' the three calls.
                If tableMode = 0 Then
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 2
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    tableKind = 3
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    tableKind = 1
                    WriteTestRows(tableKind, lookIndex, lookCount, looks, rowCount, tableMode, headerValue, spentFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select

    End Sub


#End Region

End Module
