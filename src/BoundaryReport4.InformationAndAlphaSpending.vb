' Writes the information-and-spending section of a boundary report. WriteLookRows lays out a table
' with one row per look: it adds a title, three subheadings and column header rows once, then one
' formatted row per look, then applies page and layout settings. DispatchDesignCase reads the
' design code stored in the first look and calls WriteSpendingRows either once or once for each of
' three boundary sides. Both routines write into the same report object passed by reference, and
' every argument is ByRef, so changes to counters and the cells array reach the caller.
Partial Module BoundaryReport4
    ''' <summary>
    ''' Resets rowCount to zero and leaves it equal to the number of rows written, which is
    ''' lookCount when lookCount is at least 1. Most per-look values come from looks(0), but the
    ''' maximum information used for the scaled bound and the actual and sample values come from
    ''' looks(lookIndex).
    ''' </summary>
    Private Sub WriteLookRows( _
        ByRef lookIndex As Integer, _
        ByRef rowCount As Integer, _
        ByRef lookCount As Integer, _
        ByRef looks() As DesignModel.LookType, _
        ByRef rulers() As PanelObjects.RulerType, _
        ByRef value As Double, _
        ByRef valueFormat As String, _
        ByRef secondFormat As String, _
        ByRef thirdFormat As String, _
        ByRef propFormat As String, _
        ByRef cells() As Object, _
        ByRef totalValue As Double, _
        ByRef totalFormat As String, _
        ByRef sampleFormat As String, _
        ByRef meanFormat As String, _
        ByRef report As PanelObjects.HeType)

        ' Flag that, together with rowCount, ensures the header block runs once.
        Dim headerDone As Integer = 0
        rowCount = 0
        Dim text As String = ""
        Dim bound As Double
        For look = 1 To lookCount
            ' Both conditions are true only on the first pass, because after it headerDone is 1
            ' and rowCount is at least 1. If lookCount is below 1, the loop body never runs, so no
            ' header and no rows are written, but the layout settings below are still applied.
            If (rowCount = 0 Or headerDone = 0) Then
                headerDone = 1
                ' The title must come first, then the three subheadings, then the column header
                ' rows, because each call appends to the report in order.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(totalValue, totalFormat), 0, report, 3)
                ' These three calls build the stacked column header lines that sit above the
                ' numbered rows.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1045803), 0, report)
            End If
            ' ReDim without Preserve gives a fresh 11-slot array, indexes 0 to 10, with every slot
            ' empty. This prevents values from the previous look from carrying into this row.
            ReDim cells(10)
            cells(1) = look.ToString()
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            ' Sentinel written when no bound can be computed. This happens when the look's maximum
            ' information is not positive or its proportion is negative.
            bound = -1.7E+308
            If (looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0) Then
                ' The guard tests the InfoMaxVal entry for this look, but the product uses the
                ' entry at lookIndex. For example, a proportion of 0.5 times a maximum of 200
                ' gives a bound of 100, which is then formatted with valueFormat.
                bound = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(lookIndex)
            End If
            cells(4) = ValueFormatter.FormatValue(bound, valueFormat)
            cells(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(look), valueFormat)
            cells(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(look), sampleFormat)
            cells(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            rowCount += 1
            ' Only cells 1, 2, 4, 6 and 9 are sent to the row: the look number, the proportion,
            ' the bound, the sample size and the design mean. rowCount is raised before this
            ' append.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(9), 0, report, "", 0)
        Next
        ' Runs once after all rows, so the layout, precision and margin settings apply to the
        ' whole table rather than to each row.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    ''' <summary>
    ''' Chooses how many times WriteSpendingRows runs and which boundarySide it receives. Every
    ''' other argument is passed through unchanged.
    ''' </summary>
    Private Sub DispatchDesignCase( _
        ByRef lookIndex As Integer, _
        ByRef lookCount As Integer, _
        ByRef looks() As DesignModel.LookType, _
        ByRef rowCount As Integer, _
        ByRef sideOption As Integer, _
        ByRef headingValue As Double, _
        ByRef valueFormat As String, _
        ByRef spareFormat As String, _
        ByRef lookupFormat As String, _
        ByRef nominalFormat As String, _
        ByRef percentFormat As String, _
        ByRef cells() As Object, _
        ByRef rulers() As PanelObjects.RulerType, _
        ByRef report As PanelObjects.HeType)
        Dim boundarySide As Integer
        ' Design codes 1, 2, 4, 5, 7 and 8 each make a single call with side 0. Codes 3, 6 and 9
        ' depend on sideOption. Any other code writes nothing.
        Select Case looks(0).GSDesign
            Case 1
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
            Case 2
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
            Case 3
                ' With sideOption 0, three passes run in order with sides 1, 2 and 3, each
                ' appending its own rows to the same report. Any other sideOption makes a single
                ' pass with side 1.
                If (sideOption = 0) Then
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 2
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 3
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If
            Case 4
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
            Case 5
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
            Case 6
                ' Same split as design code 3: three passes for sideOption 0, otherwise only side
                ' 1.
                If (sideOption = 0) Then
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 2
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 3
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If
            Case 7
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
            Case 8
                boundarySide = 0
                WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 9
                ' Same split as codes 3 and 6, so a maintainer adding a code with this behaviour
                ' needs the same three-pass and one-pass branches.
                If (sideOption = 0) Then
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 2
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    boundarySide = 3
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    boundarySide = 1
                    WriteSpendingRows(boundarySide, lookIndex, lookCount, looks, rowCount, sideOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If
        End Select
    End Sub
End Module
