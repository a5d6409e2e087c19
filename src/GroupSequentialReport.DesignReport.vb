' Builds one design report by appending labelled rows to the report object passed in, then
' applying its layout settings. The order is fixed: title, header pair, a combo entry, then rows
' that depend on the design and boundary settings, then numeric inputs and results, and finally
' the maximum-information rows. Nearly every design-level value is read from looks(0), while
' looks(stage) supplies the per-stage data. The routine also writes to its ByRef arguments:
' lookIndex is set to zero and looks(stage) has its first cumulative entry cleared, so the caller
' sees both changes.
Partial Module GroupSequentialReport
    Private Sub WriteDesignReport(ByRef numReports As Integer, ByRef reportNumber As Integer, ByRef stageCount As Integer, ByRef confCoeff As Double, ByRef sampleSize1 As Integer, ByRef sampleSize2 As Integer, ByRef resultValue As Double, _
        ByRef designValue As Double, ByRef stage As Integer, ByRef lookIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef infoValue As Double, ByRef computeMode As Integer, ByRef sigmaValue As Double, _
        ByRef inputMode As Integer, ByRef inputValue As Double, ByRef effectSize As Double, ByRef ratioValue As Double, ByRef diffValue As Double, ByRef sdValue As Double, ByRef infoFormat As String, ByRef maxInfoFormat As String, _
        ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

        ' Because lookIndex is ByRef, resetting it here changes the caller's variable, not just a
        ' local copy.
        lookIndex = 0

        ' Writes through the ByRef array into element stage, so looks must have at least stage+1
        ' elements. The caller's data is changed, not only the report.
        looks(stage).BE.LoSpentCum(0) = 0

        ' A single report gets a plain title. When there are several, the report number is
        ' appended as text, so reportNumber 3 adds "3" to the end of the string.
        If numReports = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & reportNumber.ToString, 0, report)
        End If

        Dim headers() As String
        ' Both header strings are collected first and then passed together to one call.
        headers = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(headers(0), 0, headers(1), 0, report)

        ArgumentBridge.WriteComboEntry(panelObjects, report, "")
        ' The stage count comes from looks(0), which holds the design-wide settings. looks(stage)
        ' is used later for per-stage values.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' For each boundary whose NumSkipped is above zero, appends a row taken from a fixed
        ' panelObjects slot: BE uses 1058, BH 1059, BFE 1060 and BFH 1061. panelObjects must
        ' therefore reach index 1061. A GSDesign value outside 1 to 9 adds no row here.
        Select Case looks(0).GSDesign
            Case 1
                ' Single stage
                ' Only Efficacy boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ' Cases 1 and 2 produce the same row. Cases 3 and 6 use a different label for
                    ' the BE row than cases 1, 2, 4 and 5.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                ' Single Stage
                ' Only Futility boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                ' Single Stage
                ' Both Efficacy and Futility boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                ' Multiple Stage
                ' Only Efficacy boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)

                End If
                ' Cases 4 and 5 share identical code: a BE row and a BFE row, each written only
                ' when its skip count is above zero.
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                ' Multiple Stage
                ' Only Futility boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            ' Case 6 is the only case that checks all four boundaries. Each row is independent, so
            ' any mix of the four may appear.
            Case 6
                ' Multiple Stage
                ' Both Efficacy and Futility Boundaries
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, report, "", 0)
                End If
            ' Cases 7 to 9 never look at BE or BH and report only the BFE and BFH skip rows.
            Case 7
                ' Adaptive Rescue design
                ' Only Efficacy boundaries
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                ' Adaptive Rescue design
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                ' Adaptive Rescue design
                ' Both Efficacy and futility boundaries
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, report, "", 0)
                End If

        End Select

        ' Writes the current stage number, then the hypothesis text and NIM from looks(0),
        ' whatever the stage.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, looks(0).NIM, 0, report, "", 0)

        'Doing per compute userflags for design type
        If computeMode = 0 Then
            ' Uses the same case groups as the skip rows above, but without the NumSkipped checks,
            ' so each boundary name is written whenever its case applies.
            Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 3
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
            'In this case we have to assume efficacy and futility boundaries are binding
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If

        ' Cases 1 to 3 add no binding row. Cases 4/7 and 5/8 test only BFE.Binding.
        Select Case looks(0).GSDesign
            Case 1
                'Single Stage, only one figure plotted

            Case 2
                'Single stage only one figure plotted

            Case 3

            Case 4, 7
                ' Zero picks one value string. Any other Binding value, not just 1, picks the
                ' other string.
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            Case 6, 9
                ' Equal or unmatched flags give one combined row. Mixed flags give two rows with
                ' separate labels. For example, BFE=1 and BFH=0 writes the first label with 270408
                ' and the second with 270393. A value such as 2 in either flag matches none of the
                ' tests and reaches the final Else.
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        ' Only infoValue is formatted here, using infoFormat. The numbers that follow are passed
        ' unformatted, and their decimals are handled by the column setting applied near the end.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(infoValue, infoFormat), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, designValue, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964798), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964843), 0, looks(0).Mean2Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964888), 0, diffValue, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964943), 0, sdValue, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941110), 0, sigmaValue, 0, report, "", 0)

        ' When inputMode is zero, inputValue is written before effectSize. For any other mode only
        ' effectSize appears, so the row count varies by one.
        If inputMode = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941145), 0, inputValue, 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, effectSize, 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, effectSize, 0, report, "", 0)
        End If

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941231), 0, ratioValue, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, sampleSize1, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, sampleSize2, 0, report, "", 0)

        'add Conf Coeff and n only for one stage
        If stageCount = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, confCoeff, 0, report, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, resultValue, 0, report, "", 0)

        ' At the final stage, two rows are written, both indexed by stage: one from the design
        ' entry looks(0) and one from looks(stage). For any earlier stage, only the looks(stage)
        ' value is shown, under a different label. For example, with NumStages 3, stage 3 writes
        ' two rows and stage 2 writes one.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), maxInfoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), maxInfoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), maxInfoFormat), 0, report, "", 0)
        End If

        ' Set before the layout call so that the unformatted numeric rows above can show different
        ' decimal counts within the same column.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' Applied last, after every row has been appended, so the layout and spacing values cover
        ' the whole report. The trailing single-precision numbers are passed straight through to
        ' ApplyReportSettings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
