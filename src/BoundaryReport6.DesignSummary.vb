Partial Friend Module BoundaryReport6

    Private Sub WriteDesignReport(ByRef above As Integer, ByRef interimNumber As Integer, ByRef design As Integer, ByRef targetDifference As Double, ByRef conditionalPower As Integer, ByRef nx As Integer, ByRef parameterUnderNull As Double, ByRef actualDifference As Double, ByRef stage As Integer, ByRef stageTotal As Integer, ByRef mc As Integer, ByRef LookArray() As DesignModel.LookType, ByRef savePower As Double, ByRef Significance As Integer, ByRef FutilityMaxHR As String, ByRef EfficacyMaxHR As String, ByRef RulerArray() As PanelObjects.RulerType, ByRef PanelArray() As PanelObjects.PanelObjType, ByRef output As PanelObjects.HeType)
        ' mc is passed ByRef, so the caller's counter is reset to zero as well.
        mc = 0
        ' stage indexes LookArray directly, so it must lie within the array's bounds. The
        ' cumulative lower spending at position 0 of this stage's look is reset to zero before
        ' anything is written.
        LookArray(stage).BE.LoSpentCum(0) = 0.0#
        ' Only above = 1 gives the final-analysis heading. Any other value gives the interim
        ' heading with interimNumber appended, so interimNumber 2 yields the interim text followed
        ' by "2".
        If (above = 1) Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, output)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & interimNumber.ToString, 0, output)
        End If

        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(124842), 0, StringTable.GetResourceString(281129), 0, output)
        ArgumentBridge.WriteComboEntry(PanelArray, output, "")
        ' LookArray(0) holds the settings for the whole design: stage count, design type,
        ' hypothesis and boundaries. LookArray(stage) supplies only the per-stage values read
        ' further down.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, LookArray(0).NumStages.ToString, 0, output, "", 0)

        ' GSDesign decides which boundaries exist. Designs 1 and 2 have BE only. Design 3 has BE
        ' and BH. Designs 4 and 5 have BE and BFE. Design 6 has all four. Designs 7 and 8 have BFE
        ' only. Design 9 has BFE and BFH. A skipped-look line appears only when that boundary's
        ' NumSkipped is above zero, and its text is read from PanelArray entries 1058 to 1061 in
        ' BE, BH, BFE, BFH order.
        Select Case LookArray(0).GSDesign
            Case 1
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
            Case 2
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
            Case 3
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelArray(1059).Values2(0), 0, output, "", 0)
                End If
            Case 4
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
            Case 5
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
            Case 6
                If LookArray(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelArray(1058).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelArray(1059).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelArray(1061).Values2(0), 0, output, "", 0)
                End If
            Case 7
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
            Case 8
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
            Case 9
                If LookArray(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelArray(1060).Values2(0), 0, output, "", 0)
                End If
                If LookArray(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelArray(1061).Values2(0), 0, output, "", 0)
                End If
        End Select

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, LookArray(0).AltHypoStr, 0, output, "", 0)

        ' When Significance is 0, the boundary names are listed using the same per-design boundary
        ' sets as above. Any other value writes one fixed line in place of all the names.
        If Significance = 0 Then
            Select Case LookArray(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, LookArray(0).BE.Name, 0, output, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, LookArray(0).BE.Name, 0, output, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, LookArray(0).BE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, LookArray(0).BH.Name, 0, output, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, LookArray(0).BE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, LookArray(0).BE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, LookArray(0).BE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, LookArray(0).BH.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, LookArray(0).BFH.Name, 0, output, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, LookArray(0).BFE.Name, 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, LookArray(0).BFH.Name, 0, output, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, output, "", 0)
        End If

        ' Designs 1, 2 and 3 match empty cases, so no binding line is written for them. Only
        ' designs with a futility boundary (BFE, and also BFH for 6 and 9) report whether it is
        ' binding.
        Select Case LookArray(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If LookArray(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
                End If
            Case 5, 8
                If LookArray(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
                End If
            ' Designs 6 and 9 carry two futility boundaries. When both share binding state 0, one
            ' combined line is written. When they differ, two lines are written, one per boundary,
            ' each with its own state. Every other pair, including both set to 1, falls through to
            ' the combined line with the alternate text.
            Case 6, 9
                If LookArray(0).BFE.Binding = 0 And LookArray(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
                ElseIf LookArray(0).BFE.Binding = 0 And LookArray(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
                ElseIf LookArray(0).BFE.Binding = 1 And LookArray(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
                End If
        End Select

        ' savePower is formatted with FutilityMaxHR, while the information levels below
        ' use EfficacyMaxHR.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(savePower, FutilityMaxHR), 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, actualDifference, 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, LookArray(0).Mean1Design, 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, LookArray(0).Mean2Design, 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, LookArray(0).Sig1K(0), 0, output, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, conditionalPower, 0, output, "", 0)
        ' The target difference line appears only when design is 1.
        If (design = 1) Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetDifference, 0, output, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, parameterUnderNull, 0, output, "", 0)
        ' At the last stage two maximum-information lines are written: one from look 0 and one
        ' from the current look, both taken at index stage. Earlier stages write only the current
        ' look's value. InfoMaxVal on both looks must therefore have at least stage + 1 entries.
        If (stage = LookArray(0).NumStages) Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(LookArray(0).InfoMaxVal(stage), EfficacyMaxHR), 0, output, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(LookArray(stage).InfoMaxVal(stage), EfficacyMaxHR), 0, output, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(LookArray(stage).InfoMaxVal(stage), EfficacyMaxHR), 0, output, "", 0)
        End If

        ' Rows in one column may carry different decimal counts, as the values above mix integers
        ' and doubles.
        output.AutoReport.VariableDecimalsWithinColumns = True

        ' Layout settings are applied last, after every row for this section has been appended to
        ' output.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
