' Builds a tabular spending report into a shared output object, one row per interim look.
' WriteSheet resets the caller's row counter and writes the title, three subheadings and the
' column headings once. It then appends a formatted row for each look from 1 to lookCount and
' applies the page settings last. RunByGsDesign picks a mode from the first look's design type and
' the side option, then hands every other argument unchanged to WriteSpendingRows, once or three
' times.
Imports System.Math

Partial Module SpendingTableWriter

    ''' <summary>
    ''' Every parameter is ByRef, so the caller sees the final rowCount and the values array built
    ''' for the last row. If lookCount is at least 1, rowCount ends equal to lookCount; otherwise it
    ''' stays 0, no header or rows are written, and only the report settings are applied.
    ''' </summary>
    Private Sub WriteSheet(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef value As Double, ByRef infoFormat As String, ByRef format2 As String, ByRef format3 As String, ByRef propFormat As String, ByRef values As Object(), ByRef boundValue As Double, ByRef boundFormat As String, ByRef sampleFormat As String, ByRef sigFormat As String, ByRef output As PanelObjects.HeType)

        ' Works as a flag: 0 until the heading block is written, then 1.
        Dim headerWritten As Integer = 0

        rowCount = 0

        For lookNumber As Integer = 1 To lookCount

            ' Both tests are true only on the first pass, because rowCount was just reset and is
            ' raised at the end of every pass; so the heading block is written exactly once, above
            ' the first row.
            If rowCount = 0 Or headerWritten = 0 Then

                headerWritten = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, output)
                ' The first subheading takes its value from the look selected by lookIndex, not
                ' from the row being built.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(boundValue, boundFormat), 0, output, 3)

                ' Three heading lines are written in order, each into output; the order decides
                ' how they stack above the rows.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, output)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, output)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, output)

            End If

            ' A new 11-slot array (indexes 0 to 10) is made on every pass, so no cell carries over
            ' from the previous look; indexes 1 to 9 are filled below.
            values = New Object(10) {}
            values(1) = lookNumber.ToString
            values(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), propFormat)
            values(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), propFormat)

            ' Default used when the guard below fails; it is formatted like any other value.
            Dim addedValue As Double = -1.7E+308

            ' The product is formed only when the look's maximum information is positive and its
            ' actual proportion is not negative.
            If looks(0).InfoMaxVal(lookNumber) > 0 And looks(0).InfoPropsAct(lookNumber) >= 0 Then

                ' Example: a proportion of 0.4 and a maximum of 250 at lookIndex give 0.4 * 250 =
                ' 100.
                addedValue = looks(0).InfoPropsAct(lookNumber) * looks(0).InfoMaxVal(lookIndex)

            End If

            values(4) = ValueFormatter.FormatValue(addedValue, infoFormat)
            values(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(lookNumber), infoFormat)
            values(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(lookNumber), sampleFormat)
            values(7) = ValueFormatter.FormatValue(looks(lookIndex).N2(lookNumber), sampleFormat)
            ' Both cells read index 0 of the first look, so every row shows the same two values.
            values(8) = ValueFormatter.FormatValue(looks(0).Sig1K(0), sigFormat)
            values(9) = ValueFormatter.FormatValue(looks(0).Sig2K(0), sigFormat)

            ' Raised before the append, so the counter already counts the row being written.
            rowCount += 1

            ' Each row is added to the same output object the headings went into, after them.
            ArgumentBridge.AppendNumberedValues(values(1), 0, values(2), 0, values(4), 0, values(6), 0, values(7), 0, values(8), 0, values(9), 0, output, "", 0)

        Next

        ' Applied once, after all rows exist, so the layout and formatting settings cover the
        ' whole table.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

    ''' <summary>
    ''' Only the design types listed below cause any rows to be written; for any other value of
    ''' GSDesign the Select matches nothing and output is left as it was.
    ''' </summary>
    Private Sub RunByGsDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef sideOption As Integer, ByRef value As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef values As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef output As PanelObjects.HeType)

        ' The first argument of WriteSpendingRows is the mode: 0 for NC, NC_2, BF, CF, BF_2 and
        ' CF_3, which ignore sideOption.
        Select Case looks(0).GSDesign
            Case GSDesignType.NC
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            Case GSDesignType.NC_2
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            ' For TS, CF_2 and TS_2, sideOption 0 writes three passes with modes 1, 2 and 3, in
            ' that order into the same output; any other sideOption writes only mode 1.
            Case GSDesignType.TS
                If sideOption = 0 Then
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(2, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(3, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                Else
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                End If
            Case GSDesignType.BF
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            Case GSDesignType.CF
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            Case GSDesignType.CF_2
                If sideOption = 0 Then
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(2, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(3, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                Else
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                End If
            Case GSDesignType.BF_2
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            Case GSDesignType.CF_3
                WriteSpendingRows(0, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
            Case GSDesignType.TS_2
                If sideOption = 0 Then
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(2, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                    WriteSpendingRows(3, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                Else
                    WriteSpendingRows(1, lookIndex, lookCount, looks, rowCount, sideOption, value, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, values, rulers, output)
                End If
        End Select

    End Sub

End Module
