' Writes the design section of the spending report into the shared report target he through
' ArgumentBridge. WriteDesignTable writes a header block once, then one numbered row for each
' stage from 1 to stageCount, taking values from looks(index) and looks(0), and applies the report
' settings last. WriteStageTables reads looks(0).GSDesign and tableOption to decide how many times
' WriteSpendingTable is called and which stage number each call gets. Every argument is passed
' ByRef, so the caller of WriteDesignTable sees rowCount and the values array as they stand after
' the last row.
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports Nevron.Presentation
Imports TXTextControl

Partial Module SpendingReport

    ''' <summary>
    ''' Builds the rows one stage at a time. If stageCount is below 1 the loop never runs, so
    ''' neither header nor rows are written, but the settings call after the loop still runs.
    ''' </summary>
    Private Sub WriteDesignTable(ByRef index As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef targetValue As Double, ByRef valueFormat As String, ByRef timeFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef values() As Object, ByRef costValue As Double, ByRef costFormat As String, ByRef countFormat As String, ByRef meanFormat As String, ByRef he As PanelObjects.HeType)
        ' Flag that is 0 until the header block has been written.
        Dim first As Integer = 0
        rowCount = 0
        Dim cost As Double
        For stage As Integer = 1 To stageCount
            ' Both tests are true only on the first pass: after it first is 1 and rowCount has
            ' grown by one. The header therefore appears exactly once, above the first row.
            If rowCount = 0 Or first = 0 Then
                first = 1
                ' Title first, then three subheadings: looks(index).InfoMaxVal(index) in
                ' valueFormat, the text looks(0).AltHypoStr, and costValue in costFormat.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, he)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(index).InfoMaxVal(index), valueFormat), 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(costValue, costFormat), 0, he, 3)
                ' These three calls write the column heading lines from string table entries,
                ' passing empty text for some positions. Their order sets the order of the heading
                ' lines.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, he)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, "", 0, he)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1936291), 0, he)
            End If
            ' A new array (slots 0 to 11) is made for every row, so no text from the previous
            ' stage carries over. Slots 0, 9 and 10 are never filled.
            values = New Object(11) {}
            ' Members written with a leading dot (.TimeVal, .InfoVal, .N1) come from looks(index).
            ' The per-stage proportions and times are read from looks(0).
            With looks(index)
                values(1) = stage.ToString()
                values(2) = ValueFormatter.FormatValue(looks(0).InfoPropsActTime(stage), meanFormat)
                values(3) = ValueFormatter.FormatValue(.TimeVal(stage), timeFormat)
                values(4) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)
                values(5) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)
                ' Sentinel kept when the test below fails. It is then formatted like any other
                ' value.
                cost = -1.7E+308
                ' VB And evaluates both sides, so both arrays must have an entry at stage.
                ' Example: a proportion of 0.25 and a looks(0).InfoMaxVal(index) of 40 give a cost
                ' of 10.
                If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                    cost = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(index)
                End If
                values(6) = ValueFormatter.FormatValue(cost, valueFormat)
                values(7) = ValueFormatter.FormatValue(.InfoVal(stage), valueFormat)
                values(8) = ValueFormatter.FormatValue(.N1(stage), countFormat)
            End With
            values(11) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            ' Counts the rows written. After the loop it equals stageCount whenever stageCount is
            ' 1 or more.
            rowCount += 1
            ' Passes slots 1, 2, 3, 4, 7, 8 and 11 in this order. A change to the column order
            ' must match the heading lines written above.
            ArgumentBridge.AppendNumberedValues(values(1), 0, values(2), 0, values(3), 0, values(4), 0, values(7), 0, values(8), 0, values(11), 0, he, "", 0)
        Next
        ' Runs once after the loop, even when no rows were written, and applies centered layout
        ' and double precision to the whole table in he.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    ''' <summary>
    ''' Dispatches on the design code in looks(0).GSDesign. For codes outside 1 to 9, no case
    ''' matches and nothing is written.
    ''' </summary>
    Private Sub WriteStageTables(ByRef index As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef stageCount As Integer, ByRef tableOption As Integer, ByRef targetValue As Double, ByRef valueFormat As String, ByRef timeFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef he As PanelObjects.HeType)

        Select Case (looks(0).GSDesign)

            ' Codes 1, 2, 4, 5, 7 and 8 make one WriteSpendingTable call with stage 0.
            Case 1
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            Case 2
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            ' Codes 3, 6 and 9 make three calls with stages 1, 2 and 3, in that order, when
            ' tableOption is 0. Any other tableOption gives a single call with stage 1.
            Case 3
                If tableOption = 0 Then
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    ' stage is reassigned before each call, so the next call gets 2 and then 3
                    ' whatever the callee does with its first argument.
                    stage = 2
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    stage = 3
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                Else
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                End If
            Case 4
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            Case 5
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            ' Same three-call or one-call choice as code 3.
            Case 6
                If tableOption = 0 Then
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    stage = 2
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    stage = 3
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                Else
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                End If
            Case 7
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            Case 8
                Dim stage As Integer = 0
                WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
            ' Same three-call or one-call choice as codes 3 and 6.
            Case 9
                If tableOption = 0 Then
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    stage = 2
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                    stage = 3
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                Else
                    Dim stage As Integer = 1
                    WriteSpendingTable(stage, index, rowCount, looks, stageCount, tableOption, targetValue, valueFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, values, rulers, he)
                End If
        End Select
    End Sub
End Module
