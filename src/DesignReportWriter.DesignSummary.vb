' Builds a single-stage design summary report by pushing label and value rows, in a fixed order,
' through ArgumentBridge into the report host he, then applying layout settings once all rows
' exist. Labels come from StringTable by numeric key. Design-wide data is read from looks(0),
' while per-stage values come from looks(stage). The GSDesign value of looks(0) chooses which of
' the BE, BH, BFE and BFH components get skipped-count, name and binding rows. The routine zeroes
' rowCount and the first cumulative spent entry of the current stage before writing.
Partial Module DesignReportWriter

#Region "SSD: Report"
    ''' <summary>
    ''' All parameters are passed ByRef, but only rowCount and looks(stage).BE.LoSpentCum(0) are
    ''' written here; the rest are read. The caller must supply a stage that indexes looks, and a
    ''' panelItems array reaching index 1061 whenever the skipped-count rows can fire.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef reportMode As Integer, ByRef reportNumber As Integer, ByRef showOptional As Integer, ByRef optionalValue As Double, ByRef firstCount As Integer, ByRef secondCount As Integer, ByRef secondValue As Double, ByRef firstValue As Double, ByRef stage As Integer, ByRef sideOption As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef mainValue As Double, ByRef nameMode As Integer, ByRef mainFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)
        ' Both resets go back to the caller through ByRef, so the caller sees rowCount as 0 and
        ' the stage's first cumulative spent entry as 0 after the call, whatever they held before.
        rowCount = 0
        looks(stage).BE.LoSpentCum(0) = 0
        ' A reportMode of 1 gives a fixed title; any other value appends reportNumber to a
        ' different title string, so reportNumber 3 yields that title followed by "3".
        If reportMode = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, he)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & reportNumber.ToString, 0, he)
        End If

        ' The two headings are built into a two-element array and passed together as one pair in a
        ' single call.
        Dim headings(1) As String
        headings(0) = StringTable.GetResourceString(124842)
        headings(1) = StringTable.GetResourceString(281129)

        ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, he)
        ArgumentBridge.WriteComboEntry(panelItems, he, "")
        ' The stage-count row reads NumStages from looks(0), the design-level entry, not from
        ' looks(stage).
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, he, "", 0)


        ' Each skipped-count row is written only when that component's NumSkipped is above zero,
        ' and its value is always Values2(0) of a fixed panel item: BE uses 1058, BH uses 1059,
        ' BFE uses 1060, BFH uses 1061. Designs 3, 6 and 9 use different label keys than 1, 2, 4,
        ' 5, 7 and 8. A GSDesign outside 1 to 9 writes no skipped rows.
        Select Case looks(0).GSDesign
            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, he, "", 0)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, he, "", 0)
            Case 3
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, he, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, he, "", 0)
            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, he, "", 0)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, he, "", 0)
            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, he, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, he, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, he, "", 0)
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, he, "", 0)
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, he, "", 0)
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, he, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, he, "", 0)
        End Select

        ' The current stage number is written as text, after the design-level rows.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, he, "", 0)

        ' A sideOption of 0 picks one value string; any nonzero value picks the other, under the
        ' same label.
        If sideOption = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1973825), 0, StringTable.GetResourceString(1973848), 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1973825), 0, StringTable.GetResourceString(1973939), 0, he, "", 0)
        End If
        ' When nameMode is 0, component names are listed using the same GSDesign grouping as the
        ' skipped-count rows, with labels chosen per design. Any other nameMode writes a single
        ' fixed label and value row instead of names.
        If nameMode = 0 Then

            Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, he, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, he, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, he, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, he, "", 0)
        End If

        ' Binding rows appear only for designs 4 to 9; cases 1 to 3 are deliberately empty, and
        ' values outside 1 to 9 also write nothing. Designs 4, 5, 7 and 8 report only BFE.Binding:
        ' 0 gives the 270393 value, and anything else gives 270408.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            ' When the two bindings match at 0, one shared row is written. When they differ as 0
            ' and 1, two rows are written, one per component. For example, BFE.Binding 1 and
            ' BFH.Binding 0 gives the first row the 270408 value and the second the 270393 value.
            ' Every other combination, including both 1 or values outside 0 and 1, falls to a
            ' single shared 270408 row.
            Case 6, 9
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
        End Select

        ' Only mainValue is run through NumberFormatter with a caller-supplied format; firstValue
        ' on the next line is passed as a raw Double.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(mainValue, mainFormat), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, firstValue, 0, he, "", 0)

        ' The two design means come from looks(0), so they stay the same whatever stage is being
        ' reported.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921232), 0, looks(0).Mean1Design, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1075122), 0, looks(0).Mean2Design, 0, he, "", 0)

        ' Only element 0 of Sig1K and Sig2K is reported. The extra parentheses on the second
        ' argument do not change the value passed.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(317409), 0, looks(0).Sig1K(0), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921212), 0, (looks(0).Sig2K(0)), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, firstCount, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, secondCount, 0, he, "", 0)

        ' The optional row appears only when showOptional is exactly 1; any other value omits it
        ' and leaves optionalValue unused. The secondValue row is always written.
        If showOptional = 1 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, optionalValue, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, secondValue, 0, he, "", 0)

        ' At the final stage, stage equals NumStages and two rows are written: InfoMaxVal(stage)
        ' from looks(0) and from looks(stage), both formatted with infoFormat. Any earlier stage
        ' writes a single row from looks(stage) under a different label. With NumStages 3, stage 3
        ' gives two rows and stage 2 gives one.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
        End If

        ' This flag is set before ApplyReportSettings, so the layout pass runs with it already on.
        ' It lets the decimal count vary within each column.
        he.AutoReport.VariableDecimalsWithinColumns = True

        ' Layout is applied last, after every row has been appended, so it covers the full report.
        ' The numeric arguments are fixed values and do not depend on any input.
        Call ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub


#End Region

End Module
