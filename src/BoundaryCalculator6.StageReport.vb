' Builds the report for one stage of a design by setting a title, writing a heading pair and a
' combo entry, and then appending labelled rows in a fixed order before applying layout settings
' last. Row order follows call order, so moving a call moves its row in the output. Design-wide
' fields are read from looks(0), while the per-stage maximum information also reads looks(stage).
' Every label comes from StringTable by resource id, and most values reach the report through
' ArgumentBridge.AppendNumberedValues.
Partial Module BoundaryCalculator6

    ''' <summary>
    ''' Although every parameter is ByRef, the only ones the body writes are rowIndex and
    ''' looks(stage).BE.LoSpentCum(0). Preconditions: looks must hold indices 0 and stage, and
    ''' looks(stage).InfoMaxVal and looks(0).InfoMaxVal must hold index stage. panelItems must reach
    ''' index 1061 whenever a NumSkipped row for BFH is written.
    ''' </summary>
    Private Sub WriteStageReport(ByRef analysisType As Integer, ByRef covariateCount As Integer, ByRef varianceOption As Integer, ByRef variance As Double, ByRef upperAlpha As Integer, ByRef lowerAlpha As Integer, ByRef difference As Double, ByRef information As Double, ByRef stage As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef statusValue As Double, ByRef designOption As Integer, ByRef statusFormat As String, ByRef boundFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

        Dim headings() As String

        ' The caller sees this reset to 0 through ByRef.
        rowIndex = 0
        ' This clears the first cumulative entry in the caller's array for this stage as a side
        ' effect of writing the report.
        looks(stage).BE.LoSpentCum(0) = 0
        ' An analysisType of 1 gets a fixed title. Any other value appends covariateCount, so a
        ' count of 2 yields the resource text followed by "2".
        If analysisType = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & covariateCount.ToString, 0, report)
        End If

        ' Both headings go to InvokeLateCall in a single call, so they stay a pair.
        headings = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}

        ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, report)

        ArgumentBridge.WriteComboEntry(panelItems, report, "")

        ' The stage count comes from looks(0) rather than looks(stage).
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' These are skipped-look rows. A row for a member appears only when its NumSkipped is
        ' above 0, and its value is Values2(0) of panelItems 1058, 1059, 1060 or 1061 for BE, BH,
        ' BFE or BFH. A GSDesign outside 1 to 9 writes none of these rows.
        Select Case looks(0).GSDesign
            Case 1
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                ' Designs 3 and 6 use a different BE label from designs 1, 2, 4 and 5, and they
                ' also add a BH row.
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (looks(0).BH.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                ' Designs 4, 5, 7 and 8 share one BFE label. Designs 7 and 8 show no BE row at
                ' all.
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
                If (looks(0).BE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (looks(0).BH.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
                ' Designs 6 and 9 use a BFE label different from designs 4, 5, 7 and 8, and they
                ' add a BFH row from panelItems(1061).
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If

                If (looks(0).BFH.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If

            Case 7
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If (looks(0).BFE.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If (looks(0).BFH.NumSkipped > 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' The stage passed in is written here, which can differ from NumStages written above.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, looks(0).NIM, 0, report, "", 0)

        ' With designOption 0, each member of the chosen design is named on its own row with a
        ' design-specific label. Any other designOption value replaces all those rows with one
        ' fixed label and value pair.
        If designOption = 0 Then
            Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 3
                    ' Designs 3 and 6 label BE and BH with their own resource ids, matching the
                    ' split used for the skipped-look rows.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)

                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)

                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)

                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)

                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)

                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)

            End Select
        Else

            ArgumentBridge.AppendNumberedValues _
                (StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)

        End If

        ' Designs 1 to 3 write no binding rows. In designs 4, 5, 7 and 8, a BFE.Binding of 0
        ' selects value 270393, and any other number selects 270408.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If (looks(0).BFE.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                If (looks(0).BFE.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            ' For designs 6 and 9, when both bindings are 0 the result is one combined row with
            ' 270393. Mixed 0 and 1 gives two rows, one per member, each with its own value. Any
            ' other pair, such as 1 and 1 or a value other than 0 or 1, falls to one combined row
            ' with 270408.
            Case 6, 9
                If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)

                ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        ' Only statusValue is pre-formatted here, using statusFormat. information, the two design
        ' means and both alpha values are passed unformatted.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(statusValue, statusFormat), 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1940987), 0, information, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(126344), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(126217), 0, looks(0).Mean2Design, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1964998), 0, upperAlpha, 0, report, "", 0)


        ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1965053), 0, lowerAlpha, 0, report, "", 0)

        ' The variance row appears only when varianceOption is exactly 1, and any other value
        ' omits it.
        If varianceOption = 1 Then
            ArgumentBridge.AppendNumberedValues _
                (StringTable.GetResourceString(1941305), 0, variance, 0, report, "", 0)
        End If

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, difference, 0, report, "", 0)

        ' At the final stage two rows appear, read from looks(0) and from looks(stage) at index
        ' stage. Earlier stages get one row from looks(stage) with a different label. With
        ' NumStages 3, stage 3 writes two rows while stage 2 writes one.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), boundFormat), 0, report, "", 0)

            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), boundFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues _
                (StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), boundFormat), 0, report, "", 0)
        End If

        ' This lets one column show values with differing decimal counts.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' The settings are applied after every row is appended, so they cover all rows written
        ' above. A row appended after this call might not receive them.
        ArgumentBridge.ApplyReportSettings _
            (report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _
            Pass2023.Enums._Precision.Double, 1.0, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
