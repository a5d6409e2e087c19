' Formats per-stage look data into report tables held in a shared report object. WriteOutputTable
' writes a title and heading block once, then one row per stage from the look arrays, and finally
' applies layout settings to the whole report. RunGsStages reads the design code on the first look
' and decides whether WriteLevelRows runs once at level 0, once at level 1, or three times for
' levels 1 to 3. Both routines take the report, the row counter and the cell buffer by reference,
' so changes to them reach the caller.
Partial Module ReportWriter

    ''' <summary>
    ''' Proportions and significance come from looks(0), while information values and counts come
    ''' from looks(lookIndex). Stages run from 1 to stageCount, so each per-stage array read here
    ''' must hold indices up to stageCount. If stageCount is below 1, no heading or row is written,
    ''' but the settings at the end are still applied.
    ''' </summary>
    Private Sub WriteOutputTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef value As Double, ByRef valueFormat As String, ByRef textFormat1 As String, ByRef textFormat2 As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef percent As Double, ByRef percentFormat As String, ByRef countFormat As String, ByRef sigFormat As String, ByRef report As PanelObjects.HeType)
        Dim ByteSeg As Integer = 0
        ' rowCount is reset here and goes back to the caller as the number of stages written.
        rowCount = 0
        Dim product As Double
        For stage As Integer = 1 To stageCount
            ' ByteSeg and rowCount are both zero only on the first stage, so the heading block is
            ' written once, above the first row. After that, rowCount grows and ByteSeg stays 1.
            If rowCount = 0 Or ByteSeg = 0 Then
                ByteSeg = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The value in this heading is the lookIndex entry of InfoMaxVal on
                ' looks(lookIndex), while the hypothesis text below it comes from looks(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(percent, percentFormat), 0, report, 3)
                ' These three calls add heading lines built only from resource strings, and they
                ' appear in the order the calls are made.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, report)
            End If
            ' ReDim without Preserve gives a fresh 11-slot array for each stage, so no value from
            ' the previous row carries over. Because cells is ByRef, the caller's array is
            ' replaced.
            ReDim cells(10)
            cells(1) = stage.ToString
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)
            ' The product starts at a very large negative value and keeps it unless this stage's
            ' maximum on looks(0) is positive and its actual proportion is not negative. For
            ' example, a proportion of 0.25 with a lookIndex maximum of 400 gives 100, while a
            ' proportion of -1 leaves the starting value.
            product = -1.7E+308
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                product = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(lookIndex)
            End If
            cells(4) = ValueFormatter.FormatValue(product, valueFormat)
            cells(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(stage), valueFormat)
            cells(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(stage), countFormat)
            ' The significance cell reads the first element of Sig1K on looks(0), so every row
            ' shows the same value.
            cells(7) = ValueFormatter.FormatValue(looks(0).Sig1K(0), sigFormat)
            rowCount = rowCount + 1
            ' The row is built from the stage, proportion, product, count and significance cells,
            ' in that order.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, report, "", 0)
        Next

        ' Layout settings are applied once, after the last row, and cover the heading and every
        ' row written above.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

    ''' <summary>
    ''' Codes 1, 2, 4, 5, 7 and 8 run one pass at level 0. Codes 3, 6 and 9 run levels 1, 2 and 3
    ''' when levelOption is 0, and level 1 alone otherwise. Any other code writes nothing. All
    ''' passes share rowCount, cells and report by reference.
    ''' </summary>
    Private Sub RunGsStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef levelOption As Integer, ByRef headingValue As Double, ByRef valueFormat As String, ByRef spareFormat As String, ByRef lookupFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim level As Integer
        Select Case looks(0).GSDesign
            Case 1
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 2
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 3
                ' With levelOption 0, the three passes run in order 1, 2, 3, and each one sees the
                ' rowCount and report left by the pass before it.
                If levelOption = 0 Then
                    ' level is passed ByRef, so it is set again before every call instead of
                    ' relying on whatever the previous call left in it.
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 2
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 3
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If

            Case 4
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 5
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 6
                ' Same level choice as design code 3.
                If levelOption = 0 Then
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 2
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 3
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If

            Case 7
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 8
                level = 0
                WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)

            Case 9
                ' Same level choice as design codes 3 and 6.
                If levelOption = 0 Then
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 2
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                    level = 3
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                Else
                    level = 1
                    WriteLevelRows(level, lookIndex, lookCount, looks, rowCount, levelOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, cells, rulers, report)
                End If
        End Select
    End Sub
End Module
