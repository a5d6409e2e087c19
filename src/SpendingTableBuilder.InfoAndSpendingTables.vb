' Builds report tables from per-stage design data held in the looks array. FillDesignRows writes a
' title, subheadings and three header calls once, then appends one formatted row per stage and
' applies the report's layout settings at the end. DispatchDesignRows reads the design code in
' looks(0).GSDesign and calls WriteSpendingTable once with andi 0, or one to three times with andi
' 1 to 3. Both methods pass rowCount, cells and report ByRef, so callers and callees share and
' update the same counters, row buffer and report object.
Option Strict Off
Option Explicit On

Partial Module SpendingTableBuilder

    ''' <summary>
    ''' Header content comes partly from looks(designIndex) and partly from looks(0), so both
    ''' entries must be filled before the call; stages are read from index 1 through stageCount.
    ''' </summary>
    Private Sub FillDesignRows(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef dblValue As Double, ByRef valueFormat As String, ByRef timeFormat As String, ByRef extraFormat As String, ByRef otherFormat As String, ByRef propFormat As String, ByRef cells() As Object, ByRef maxValue As Double, ByRef maxFormat As String, ByRef nFormat As String, ByRef meanFormat As String, ByRef report As HeType)
        Dim PhasePDF As Integer
        Dim stage As Integer
        Dim ActualN As Double

        ' PhasePDF and rowCount both start at zero so that the header block is written on the
        ' first stage.
        PhasePDF = 0
        rowCount = 0
        For stage = 1 To stageCount
            ' After the first stage sets PhasePDF to 1 and rowCount to 1, this test is false, so
            ' the header is written only once per call. When stageCount is below 1 the loop never
            ' runs: no header and no rows are written, but the settings at the end are still
            ' applied.
            If rowCount = 0 Or PhasePDF = 0 Then
                PhasePDF = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(maxValue, maxFormat), 0, report, 3)

                ' These three calls run in fixed order after the subheadings and before any data
                ' row, each passing seven text values with the report.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, "", 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1936291), 0, report)
            End If

            ' A new 12-slot array (indices 0 to 11) is made for every stage, so no value from the
            ' previous row carries over. Slots left unset stay Nothing. Because cells is ByRef,
            ' the caller is left holding the last row's array.
            cells = New Object(11) {}
            cells(1) = stage.ToString()
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsActTime(stage), meanFormat)
            cells(3) = ValueFormatter.FormatValue(looks(designIndex).TimeVal(stage), timeFormat)
            cells(4) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), propFormat)
            cells(5) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), propFormat)
            ' The sentinel is formatted in place of a product when the gate below fails.
            ActualN = -1.7E+308
            ' The product is computed only when looks(0).InfoMaxVal at this stage is positive and
            ' the proportion is non-negative. For example, a proportion of 0.5 with
            ' InfoMaxVal(designIndex) of 200 gives 100.
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                ActualN = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(designIndex)
            End If
            cells(6) = ValueFormatter.FormatValue(ActualN, valueFormat)
            cells(7) = ValueFormatter.FormatValue(looks(designIndex).InfoVal(stage), valueFormat)
            cells(8) = ValueFormatter.FormatValue(looks(designIndex).N1(stage), nFormat)
            cells(11) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' rowCount counts written rows and is returned to the caller through ByRef.
            rowCount = rowCount + 1

            ' Only the stage number, cells 2, 3, 4, 7, 8 and 11 are passed to the report, in that
            ' order, together with a blank label.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(7), 0, cells(8), 0, cells(11), 0, report, "", 0)

        Next stage

        ' Layout settings are applied once, after every row has been appended.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0#, 0.25!, 0.5!, 1.0#, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

    ''' <summary>
    ''' The number of tables depends on the design code and subset. For codes 3, 6 and 9, subset 0
    ''' writes three tables with andi 1, 2 and 3, and any other subset writes only the andi 1 table.
    ''' For codes 1, 2, 4, 5, 7 and 8, a single table is written with andi 0.
    ''' </summary>
    Private Sub DispatchDesignRows(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef looks() As LookType, ByRef selection As Integer, ByRef subset As Integer, ByRef dblValue As Double, ByRef valueFormat As String, ByRef timeFormat As String, ByRef extraFormat As String, ByRef otherFormat As String, ByRef propFormat As String, ByRef cells() As Object, ByRef rulers() As RulerType, ByRef report As HeType)
        Dim andi As Integer
        ' A GSDesign value outside 1 to 9 matches no case, so nothing is written and rowCount is
        ' left unchanged.
        Select Case looks(0).GSDesign

            Case 1, 2
                andi = 0
                WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)

            Case 3
                If subset = 0 Then
                    ' The three calls share the same rowCount, cells and report by reference, so
                    ' each later call sees whatever the earlier ones left in them.
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 2 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 3 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                Else
                    ' A nonzero subset limits this design to its first table.
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                End If

            Case 4
                andi = 0 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)

            Case 5
                andi = 0 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)

            Case 6
                ' This uses the same three-table or one-table split as case 3.
                If subset = 0 Then
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 2 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 3 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                Else
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                End If
            Case 7
                andi = 0 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)

            Case 8
                andi = 0 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)

            Case 9
                ' This is the same split again: subset 0 writes the andi 1, 2 and 3 tables in
                ' order.
                If subset = 0 Then
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 2 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                    andi = 3 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                Else
                    andi = 1 : WriteSpendingTable(andi, designIndex, rowCount, looks, selection, subset, dblValue, valueFormat, timeFormat, extraFormat, otherFormat, propFormat, cells, rulers, report)
                End If

        End Select

    End Sub

End Module
