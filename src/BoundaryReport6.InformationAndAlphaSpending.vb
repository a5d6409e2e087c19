' Writes table content into a PanelObjects.HeType report from per-look arrays held in
' DesignModel.LookType records. WriteReport builds one table: a title, subheadings and column
' headings once, then one row per stage, each formatted through NumberFormatter from looks(0) and
' looks(lookIndex) values, then a fixed layout call. DispatchByDesign reads the design code in
' looks(0).GSDesign and calls FillReportRows once or three times, passing a table selector i
' together with all of its own arguments unchanged. Option Strict Off permits the implicit
' conversions used when Object row cells are passed on.
Option Strict Off
Option Explicit On

Partial Module BoundaryReport6

#Region "PowerPoint functions"

    ''' <summary>
    ''' Each stage index j from 1 to stageCount is read from InfoPropsAct and InfoMaxVal of looks(0)
    ''' and from InfoVal, N1 and df of looks(lookIndex). Those arrays therefore need upper bounds of
    ''' at least stageCount, and looks needs an element at lookIndex. The report receives all output
    ''' through ArgumentBridge calls, and the caller sees rowCount and rowValues changed through
    ''' ByRef.
    ''' </summary>
    Private Sub WriteReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundLimit As Double, ByRef valueFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef proportionFormat As String, ByRef rowValues As Object(), ByRef headerValue As Double, ByRef headerFormat As String, ByRef sampleFormat As String, ByRef sigmaFormat As String, ByRef dfFormat As String, ByRef report As PanelObjects.HeType)
        'Table data

        Dim headerDone As Integer = 0
        ' rowCount is ByRef and counts the rows written, so the caller gets stageCount back, or 0 when stageCount is
        ' below 1.
        rowCount = 0
        ' When stageCount is below 1, no header and no rows are written, but the layout settings after
        ' the loop are still applied.
        For j As Integer = 1 To stageCount

            ' headerDone becomes 1 and rowCount grows on the first pass, so the title, subheadings and
            ' column-heading lines are written once, above the first row only.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' The title and subheading text come from StringTable resource ids. The first
                ' subheading shows element lookIndex of looks(lookIndex).InfoMaxVal, formatted
                ' with valueFormat.
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ' headerValue and headerFormat are used only here, so they affect this heading and
                ' none of the rows.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(headerValue, headerFormat), 0, report, 3)
                ' These three calls lay out the column-heading lines from resource strings, with
                ' id 247266 filling several cells. The call with the most cells comes last,
                ' directly above the data rows.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(1956199), 0, report)
            End If

            'Number
            ReDim rowValues(10)
            ' The ReDim above makes a fresh 11-slot array on each pass, so no cell carries over
            ' from the previous row. Slot 0 stays Nothing, and because rowValues is ByRef the
            ' caller ends up holding the last row's array.
            rowValues(1) = j.ToString
            rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(j), proportionFormat)
            rowValues(3) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(j), proportionFormat)
            ' This very large negative value stays as the cell value whenever the stage maximum is
            ' not positive or the proportion is negative, and it is then formatted like any other
            ' value. VB's And evaluates both sides, so both array reads happen even when the first
            ' test already fails.
            Dim v1 As Double = -1.7E+308
            If looks(0).InfoMaxVal(j) > 0 And looks(0).InfoPropsAct(j) >= 0 Then
                ' For example, a proportion of 0.5 and a maximum of 200 at lookIndex give 100.
                v1 = looks(0).InfoPropsAct(j) * looks(0).InfoMaxVal(lookIndex)
            End If
            rowValues(4) = NumberFormatter.FormatValue(v1, valueFormat)
            rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).InfoVal(j), valueFormat)
            rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).N1(j), sampleFormat)
            ' Sigma comes from element 0 of looks(0).Sig1K, so every row shows the same figure.
            rowValues(7) = NumberFormatter.FormatValue(looks(0).Sig1K(0), sigmaFormat)
            rowValues(8) = NumberFormatter.FormatValue(looks(lookIndex).df(j), dfFormat)
            rowCount = rowCount + 1

            ' The row sent to the report carries slots 1, 2, 4, 6, 7 and 8 in that order, each
            ' followed by a 0.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, report, "", 0)
        Next j
        ' The layout, title kind, precision and spacing arguments are all fixed, so every table
        ' written by this method gets the same centred layout.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

#End Region



    ''' <summary>
    ''' looks(0).GSDesign decides how many times FillReportRows runs and with which selector i.
    ''' Every other argument is passed straight through, so FillReportRows does all of the writing.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headingValue As Double, ByRef valueFormat As String, ByRef spareFormat As String, ByRef lookupFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' i is assigned just before every call, so no call starts from a value left by an earlier
        ' one.
        Dim i As Integer

        ' There is no Case Else, so a design code outside 1 to 9 writes nothing and this method
        ' leaves rowCount and errorCode as the caller passed them.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 behave identically, each making a single call with i =
            ' 0.
            Case 1  'BEZ
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2  'BCZ
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3  'BTZ
                ' For designs 3, 6 and 9, errorCode = 0 prints three tables in the order i = 1, 2, 3.
                ' Any other errorCode prints only the table for i = 1.
                If errorCode = 0 Then
                    ' errorCode is tested once before the first call, so the second and third
                    ' calls still run even if an earlier call changes errorCode.
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 2
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 3
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4  'BEB
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5  'BCB
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6  'BTB
                ' This follows the same branching as design 3: three calls when errorCode is 0,
                ' otherwise only the call with i = 1.
                If errorCode = 0 Then
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 2
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 3
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7 'BEQ
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8  'BCQ
                i = 0
                FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9  'BTQ
                ' This is the same three-or-one pattern as designs 3 and 6, decided by the single
                ' errorCode test.
                If errorCode = 0 Then
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 2
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    i = 3
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    i = 1
                    FillReportRows(i, lookIndex, lookCount, looks, rowCount, errorCode, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select

    End Sub

End Module
