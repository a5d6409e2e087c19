' Builds one summary block of label and value rows in a report for a single look stage, then
' applies the report's layout settings. The title depends on headingMode, and the boundary rows
' depend on GSDesign values 1 to 9, which pick which of the BE, BH, BFE and BFH records are
' reported. Header data is read from looks(0), while stage-specific values come from looks(stage).
' Rows appear in the order the calls are made, so moving a call moves its row in the output.
Partial Module SpendingTableWriter
    ''' <summary>
    ''' All arguments are ByRef, but only firstStageValue, looks(stage).BE.LoSpentCum(0) and report
    ''' are changed here; the rest are only read. looks must have indices 0 and stage, and panels
    ''' must reach 1061 whenever a skipped count for BFH is positive.
    ''' </summary>
    Private Sub WriteDesignSummary(ByRef headingMode As Integer, ByRef headingNumber As Integer, ByRef previousFlag As Integer, ByRef previousSpent As Double, ByRef firstOption As Integer, ByRef secondOption As Integer, ByRef cumulativeValue As Double, ByRef currentValue As Double, ByRef stage As Integer, ByRef firstStageValue As Integer, ByRef looks() As DesignModel.LookType, ByRef spendValue As Double, ByRef boundaryMode As Integer, ByRef spendFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panels() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

        ' The caller sees this zero through the ByRef argument, whatever value it passed in.
        firstStageValue = 0

        ' This writes into the stage's own record, not looks(0). An out-of-range stage fails here,
        ' before any row has been added to the report.
        looks(stage).BE.LoSpentCum(0) = 0.0

        '*** LABELS IN OUTPUT
        If (headingMode = 1) Then
            ' With headingMode exactly 1 the title is a fixed text. Any other value appends
            ' headingNumber, so headingNumber 3 gives the second resource text followed by "3".
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & headingNumber.ToString(), 0, report)
        End If

        ' The two column titles are built as a pair and passed together, in this order, as the
        ' report's header.
        Dim columnTitles() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        Call ArgumentBridge.InvokeLateCall(columnTitles(0), 0, columnTitles(1), 0, report)
        Call ArgumentBridge.WriteComboEntry(panels, report, "")

        ' The stage count always comes from looks(0), even when stage points to a later record.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString(), 0, report, "", 0)

        ' Skipped-look rows by design: 1 and 2 show BE; 3 shows BE and BH; 4 and 5 show BE and
        ' BFE; 6 shows all four; 7 and 8 show BFE; 9 shows BFE and BFH. Each row appears only when
        ' its NumSkipped is above zero, and its value is the first Values2 entry of a fixed panel:
        ' BE 1058, BH 1059, BFE 1060, BFH 1061. A GSDesign outside 1 to 9 adds no row.
        Select Case looks(0).GSDesign
            Case 1
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    ' Designs 3 and 6 label the BE row with a different resource than designs 1,
                    ' 2, 4 and 5, even though the value comes from the same panel.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then 'skipped alt
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
                If looks(0).BE.NumSkipped > 0 Then 'skipped null
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then 'skipped alt
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    ' Designs 6 and 9 label the BFE row with a different resource than designs 4,
                    ' 5, 7 and 8.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then 'skipped alt fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
                End If
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then 'skipped null fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then 'skipped alt fut
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        '*** LOOK STAGE
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString(), 0, report, "", 0)

        '*** ALTERNATIVE HYPOTHESIS
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        '*** NIM
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, report, "", 0)

        '*** NAMES OF BOUNDARIES
        If boundaryMode = 0 Then
            ' The names follow the same design grouping and label variants as the skipped rows.
            ' Design 6 writes them in the order BE, BFE, BH, BFH, which differs from its
            ' skipped-row order.
            Select Case looks(0).GSDesign
                Case 1
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 2
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 3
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
            End Select
        Else
            ' Any nonzero boundaryMode replaces every name row with one fixed label and value
            ' pair, whatever the GSDesign.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If

        ' Designs 1 to 3 add no binding row. Cases 4, 7 and 5, 8 have identical bodies:
        ' BFE.Binding 0 picks the first status text, and any other value picks the second.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If (looks(0).BFE.Binding = 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                If (looks(0).BFE.Binding = 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 6, 9
                ' For 6 and 9, equal bindings give one shared row. Mixed 0 and 1 give two rows,
                ' the first for BFE and the second for BFH, each with its own status. For BFE 0
                ' and BFH 1, the first row shows the Binding-0 text and the second shows the other
                ' text. Any pair not matched above falls to Else, so BFE 0 with BFH 2 also gives
                ' one row with the second text.
                If (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 1) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf (looks(0).BFE.Binding = 1) And (looks(0).BFH.Binding = 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        '*** ALPHA SPEND
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, ValueFormatter.FormatValue(spendValue, spendFormat), 0, report, "", 0)

        ' currentValue is passed unformatted, unlike spendValue on the row above.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, currentValue, 0, report, "", 0)

        '*** 1ST GROUP MEAN
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921232), 0, looks(0).Mean1Design, 0, report, "", 0)

        '*** 2ND GROUP MEAN
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1075122), 0, looks(0).Mean2Design, 0, report, "", 0)

        '*** 1ST STANDARD DEVIATION
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(317409), 0, looks(0).Sig1K(0), 0, report, "", 0)

        '*** 2ND STANDARD DEVIATION
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921212), 0, looks(0).Sig2K(0), 0, report, "", 0)

        ' firstOption and secondOption are written as raw integers, each on its own row.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, firstOption, 0, report, "", 0)

        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, secondOption, 0, report, "", 0)

        ' The row appears only when previousFlag is exactly 1. Any other value, such as 0 or 2,
        ' leaves previousSpent out of the report.
        If (previousFlag = 1) Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, previousSpent, 0, report, "", 0)
        End If

        ' cumulativeValue is always written, whether or not the previous-spent row was added.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, cumulativeValue, 0, report, "", 0)

        ' At the last stage two rows are written: looks(0).InfoMaxVal(stage) and
        ' looks(stage).InfoMaxVal(stage). For an earlier stage only the looks(stage) value is
        ' written, under a third label. With NumStages 4, stage 4 gives two rows and stage 2 gives
        ' one. Both arrays must be indexable by stage.
        If (stage = looks(0).NumStages) Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, ValueFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, ValueFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        Else
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, ValueFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        End If

        ' This is the only report property set directly rather than through ArgumentBridge. It is
        ' assigned before the settings call below.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' This call comes last so that every row already exists when the layout, decimal kind,
        ' title kind, precision and the trailing numeric settings are applied.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

End Module
