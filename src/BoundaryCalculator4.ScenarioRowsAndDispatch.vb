' Builds the text of a sequential-design report into a shared report object. WriteScenarioRows
' writes a header block once and then one formatted row per look, taking figures from the first
' look record and from the record at lookIndex. It finishes by applying fixed layout settings.
' DispatchDesignCase reads the design code of the first look record and calls WriteItemRows one or
' three times with a selector, so the passes add to the same report and row counter in a fixed
' order.
Partial Module BoundaryCalculator4

#Region "PrintGSInfo"
    Private Sub WriteScenarioRows(ByRef lookIndex As Integer,
                                  ByRef rowCount As Integer,
                                  ByRef lastLook As Integer,
                                  ByRef looks As DesignModel.LookType(),
                                  ByRef rulers As PanelObjects.RulerType(),
                                  ByRef alpha As Double,
                                  ByRef valueFormat As String,
                                  ByRef effectLabel As String,
                                  ByRef actionLabel As String,
                                  ByRef proportionFormat As String,
                                  ByRef items As Object(),
                                  ByRef sampleSize As Double,
                                  ByRef sampleFormat As String,
                                  ByRef countFormat As String,
                                  ByRef meanFormat As String,
                                  ByRef report As PanelObjects.HeType)
        ' Flag that keeps the header block from being written more than once in a single call.
        Dim headerWritten As Integer = 0
        ' The row counter is reset here, so it counts only the rows added by this call; the caller
        ' sees the final count through the ByRef argument.
        rowCount = 0
        For look As Integer = 1 To lastLook
            ' This is true only on the first pass, because rowCount and headerWritten are both
            ' still zero there. After that, rowCount rises and the flag is 1, so the header is
            ' written once. If lastLook is below 1, the loop body never runs and no header is
            ' written.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The maximum value in the header is read from the record at lookIndex, using the
                ' same lookIndex as the position in its array. Per-look figures below come mostly
                ' from record 0.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(sampleSize, sampleFormat), 0, report, 3)
                ' These three late-bound calls add the column heading lines, built only from
                ' resource strings and blanks, before any data row.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1157486), 0, report)
            End If
            ' A fresh 11-slot array is made for each row, so no value carries over from the
            ' previous look. Because items is ByRef, the caller is left holding the last row's
            ' array.
            items = New Object(10) {}
            items(1) = look.ToString
            items(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)
            ' Slot 3 gets the same formatted proportion as slot 2. Only slots 1, 2, 4, 6 and 9 are
            ' passed on when the row is appended.
            items(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), proportionFormat)
            ' This large negative value is the default when the condition below fails, and it is
            ' formatted as it stands.
            Dim maxValue As Double = -1.7E+308
            ' The guard tests the maximum for the current look, but the product below uses the
            ' maximum at lookIndex. For example, a proportion of 0.5 and InfoMaxVal(lookIndex) =
            ' 200 give 100. A zero or negative maximum, or a negative proportion, keeps the
            ' default.
            If looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0 Then
                maxValue = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(lookIndex)
            End If
            items(4) = ValueFormatter.FormatValue(maxValue, valueFormat)
            items(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(look), valueFormat)
            items(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(look), countFormat)
            ' The design mean is the same on every row, because it comes from record 0 and does
            ' not depend on the look.
            items(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' After a full loop, rowCount equals lastLook.
            rowCount += 1
            ArgumentBridge.AppendNumberedValues(items(1), 0, items(2), 0, items(4), 0, items(6), 0, items(9), 0, report, "", 0)
        Next
        ' Layout, precision and spacing settings are applied once, after all rows. This also
        ' happens when no rows were written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

    ''' <summary>
    ''' Chooses how many WriteItemRows passes to make and which selector each one gets. All
    ''' arguments, including the shared row counter and report, are handed through by reference.
    ''' </summary>
    Private Sub DispatchDesignCase(ByRef lookIndex As Integer,
                                   ByRef lookCount As Integer,
                                   ByRef looks As DesignModel.LookType(),
                                   ByRef rowCount As Integer,
                                   ByRef sideOption As Integer,
                                   ByRef alpha As Double,
                                   ByRef spentFormat As String,
                                   ByRef boundFormat As String,
                                   ByRef infoFormat As String,
                                   ByRef nominalFormat As String,
                                   ByRef percentFormat As String,
                                   ByRef items As Object(),
                                   ByRef rulers As PanelObjects.RulerType(),
                                   ByRef report As PanelObjects.HeType)

        ' Codes 1 to 9 each have a case. Any other code writes nothing and leaves rowCount and the
        ' report unchanged.
        Select Case looks(0).GSDesign
            Case 1
                ' Codes 1, 2, 4, 5, 7 and 8 each make a single pass with selector 0.
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 2
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 3
                ' For codes 3, 6 and 9, a sideOption of 0 makes three passes with selectors 1, 2
                ' and 3, in that order, into the same report. Any other sideOption makes only the
                ' selector 1 pass.
                If sideOption = 0 Then
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(2, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(3, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                Else
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                End If
            Case 4
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 5
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 6
                If sideOption = 0 Then
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(2, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(3, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                Else
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                End If
            Case 7
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 8
                WriteItemRows(0, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
            Case 9
                If sideOption = 0 Then
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(2, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                    WriteItemRows(3, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                Else
                    WriteItemRows(1, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, boundFormat, infoFormat, nominalFormat, percentFormat, items, rulers, report)
                End If
        End Select
    End Sub
#End Region

End Module
