' Builds one design-summary section of a report: it sets a title and headings, then appends label
' and value rows describing the design held in looks(0) and the current look, and finally applies
' layout settings to the report. Values come from the looks array, panelItems and the numeric and
' format arguments, and each reaches report through ArgumentBridge calls. GSDesign chooses which
' boundary groups (BE, BH, BFE, BFH) get rows. Rows appear in the order the calls are made, so
' reordering calls reorders the section.
Imports Pass2023.Enums


Partial Module BoundaryCalculator5


''' <summary>
''' Besides writing to report, it changes caller state through ByRef: counter becomes 0 and the
''' first BE.LoSpentCum entry of looks(look) becomes 0.0. looks must hold both index 0 and index
''' look. panelItems must reach index 1061 for any design whose skipped-look rows fire.
''' </summary>
Private Sub WriteDesignSection(ByRef scenarioCount As Integer, ByRef scenarioIndex As Integer, ByRef optionFlag As Integer, ByRef optionValue As Double, ByRef designValue As Integer, ByRef unusedValue As Integer, ByRef reportValue2 As Double, ByRef reportValue1 As Double, ByRef look As Integer, ByRef counter As Integer, ByRef looks() As DesignModel.LookType, ByRef testValue As Double, ByRef nameMode As Integer, ByRef testFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
' Because counter is ByRef, the caller sees 0 after the call.
counter = 0
' Only index 0 of LoSpentCum is cleared, and only for the current look's BE group. Other entries
' and other groups keep their values.
looks(look).BE.LoSpentCum(0) = 0.0

    'Write Report-----------------------------------------------------------------------------------------------------

    If scenarioCount = 1 Then
    Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
    Else
    Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & scenarioIndex.ToString, 0, report)
    End If

    ' Both headings are fetched first and then passed together in one call.
    Dim headings As String() = New String() {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
    Call ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, report)

    Call ArgumentBridge.WriteComboEntry(panelItems, report, "")
    ' The stage count is always taken from looks(0), whatever the current look.
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

    ' GSDesign decides which boundaries exist: 1 and 2 have BE only, 3 has BE and BH, 4 and 5 have
    ' BE and BFE, 6 has all four, 7 and 8 have BFE only, and 9 has BFE and BFH. Any other value
    ' writes no row here. A row is written only when that boundary's NumSkipped is above 0. Its
    ' value comes from panelItems 1058 for BE, 1059 for BH, 1060 for BFE and 1061 for BFH.
    Select Case looks(0).GSDesign
    Case 1
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
    Case 2
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
    ' When BE sits beside BH (designs 3 and 6), the BE row uses a different label than when BE
    ' appears without BH.
    Case 3
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
        If looks(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
    Case 4
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
    Case 5
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
    Case 6
        If looks(0).BE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
        If looks(0).BH.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
        If looks(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
    Case 7
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
    Case 8
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
    Case 9
        If looks(0).BFE.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
        If looks(0).BFH.NumSkipped > 0 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
    End Select

    ' The current look number is written as text.
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, look.ToString, 0, report, "", 0)
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

    ' With nameMode 0 each boundary present in the design gets its own name row, using the same
    ' design-to-boundary mapping as the skipped rows above. With any other nameMode a single fixed
    ' label and value pair is written instead.
    If nameMode = 0 Then
        Select Case looks(0).GSDesign
        Case 1
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
        Case 2
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
        Case 3
            ' Designs 3 and 6 again use their own labels for BE, and design 6 and 9 use their own
            ' label for BFE.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
        Case 4
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
        Case 5
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
        Case 6
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
        Case 7
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
        Case 8
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
        Case 9
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
        ' An unknown GSDesign writes no name rows, so the section simply has fewer lines.
        Case Else
        End Select
    Else
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
    End If

    ' Binding rows are written only for designs 4 to 9, which all have BFE. Designs 1 to 3 fall
    ' through with nothing.
    Select Case looks(0).GSDesign
    Case 1
    Case 2
    Case 3
    Case 4, 7
        ' Binding 0 picks one value text. Any other Binding value, not just 1, picks the other.
        If looks(0).BFE.Binding = 0 Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
        Else
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
        End If
    Case 5, 8
        If looks(0).BFE.Binding = 0 Then
             Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
        Else
             Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
        End If
    Case 6, 9
        ' For designs with both BFE and BFH, matching zeros give one combined row. A 0 and 1 mix
        ' gives two separate rows, one per boundary. Every other pair goes to the Else branch, for
        ' example both 1, or BFE 0 with BFH 2, and gives one combined row with the non-zero text.
        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
        Else
              Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
        End If
    End Select
    ' Only testValue is turned into text here, using the caller's testFormat. The rows that follow
    ' pass raw numbers to the report.
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(testValue, testFormat), 0, report, "", 0)
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, reportValue1, 0, report, "", 0)
    ' The two design means come from looks(0), not the current look.
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(86682), 0, looks(0).Mean1Design, 0, report, "", 0)
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1157486), 0, looks(0).Mean2Design, 0, report, "", 0)
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, designValue, 0, report, "", 0)

    ' The optionValue row appears only when optionFlag is exactly 1. Any other flag omits it.
    If optionFlag = 1 Then Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, optionValue, 0, report, "", 0)
    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, reportValue2, 0, report, "", 0)

    ' At the last stage (look equal to NumStages) two rows are written: InfoMaxVal(look) from
    ' looks(0) and from looks(look). Earlier looks write only the current look's value. For
    ' example, with 3 stages, look 3 gives two rows and look 2 gives one. Each InfoMaxVal must
    ' have an entry at index look.
    If look = looks(0).NumStages Then
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(look), infoFormat), 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(look).InfoMaxVal(look), infoFormat), 0, report, "", 0)
    Else
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(look).InfoMaxVal(look), infoFormat), 0, report, "", 0)
    End If

    ' This allows decimal places to vary within a column, which suits a column that mixes
    ' preformatted strings and raw numbers.
    report.AutoReport.VariableDecimalsWithinColumns = True

    ' Layout is applied once, after every row has been added, with a left layout and double
    ' precision. The remaining size arguments pass through unchanged.
    Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
End Sub

End Module
