' Builds the summary table for one stage of a group-sequential style design and hands it to the
' report object. It first titles the report according to whether there is one sample or several
' groups, writes headings and creates the main table. It then appends label/value rows through
' ArgumentBridge.AppendNumberedValues, so the table rows appear in the order of the calls. Most
' values come from designs(0), while designs(stage) supplies the per-stage maximum value and has
' its first cumulative entry cleared. Layout settings are applied last, after every row exists.
Partial Module BoundaryReport5
    ''' <summary>
    ''' All arguments are ByRef, so the reset of rowCount is seen by the caller. The designs array
    ''' must hold indexes 0 and stage. InfoMaxVal must hold index stage, and panels must reach index
    ''' 1061 whenever GSDesign selects that entry.
    ''' </summary>
    Private Sub WriteStageReport(ByRef numSamples As Integer, ByRef numGroups As Integer, ByRef showOptionalValue As Integer, ByRef optionalValue As Double, ByRef firstCount As Integer, ByRef secondCount As Integer, ByRef lastValue As Double, ByRef alphaValue As Double, ByRef stage As Integer, ByRef rowCount As Integer, ByRef designs As DesignModel.LookType(), ByRef targetPower As Double, ByRef testType As Integer, ByRef powerFormat As String, ByRef sizeFormat As String, ByRef rulers As PanelObjects.RulerType(), ByRef panels As PanelObjects.PanelObjType(), ByRef report As PanelObjects.HeType)

        ' The row counter starts from zero for each call, whatever value the caller passed in.
        rowCount = 0
        ' Element 0 of the stage design's LoSpentCum array is set to zero before reporting.
        ' Because it is an array element, the change stays in the caller's data after the method
        ' returns.
        designs(stage).BE.LoSpentCum(0) = 0

        ' Any numSamples other than 1 takes the group branch. There the title is the resource text
        ' followed by numGroups, so with numGroups = 3 the text ends in "3".
        If numSamples = 1 Then
            'One-sample study 
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            're-name the report to reflect the number of trt groups
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & numGroups.ToString, 0, report)
        End If

        ' Two resource strings form the heading pair passed on the next line.
        Dim headings() As String
        headings = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ' The heading texts go in positions one and three, with zero arguments between them.
        ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, report)

        'Create main table
        ArgumentBridge.WriteComboEntry(panels, report, "")

        'Row for the number of stages
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, designs(0).NumStages.ToString, 0, report, "", 0)

        ' The design kind picks which components may add a row, and each adds one only when its
        ' NumSkipped is above zero. The value always comes from Values2(0) of a fixed panel: BE
        ' uses 1058, BH 1059, BFE 1060 and BFH 1061. Values of GSDesign outside 1 to 9 add no rows
        ' here.
        Select Case designs(0).GSDesign
            Case 1
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
            ' Kinds 3 and 6 label the BE row with a different resource than kinds 1, 2, 4 and 5.
            Case 3
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If designs(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If

                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If

                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            ' For kind 6, all four components are checked in the order BE, BH, BFE, BFH. For
            ' example, with BE.NumSkipped = 2 and the others 0, only one row is added.
            Case 6
                If designs(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If designs(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                End If
                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
                If designs(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
                End If
            Case 7
                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
            ' Kinds 6 and 9 share the BFE label 1935592, while kinds 4, 5, 7 and 8 use 1935541.
            Case 9
                If designs(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                End If
                If designs(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' The stage number comes from the argument, not from the design record.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)

        'Row for one-sided or two-sided in alt hypothesis 
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, designs(0).AltHypoStr, 0, report, "", 0)

        'Row for the number of repetitions in the simulation
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, designs(0).NIM, 0, report, "", 0)

        'Rows for the study design
        If testType = 0 Then
            ' The component names are grouped by design kind as in the block above. Kind 6 adds
            ' its rows in the order BE, BFE, BH, BFH, which is not the order used for the skipped
            ' rows.
            Select Case designs(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, designs(0).BE.Name, 0, report, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, designs(0).BE.Name, 0, report, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, designs(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, designs(0).BH.Name, 0, report, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, designs(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, designs(0).BFE.Name, 0, report, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, designs(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, designs(0).BFE.Name, 0, report, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, designs(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, designs(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, designs(0).BH.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, designs(0).BFH.Name, 0, report, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, designs(0).BFE.Name, 0, report, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, designs(0).BFE.Name, 0, report, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, designs(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, designs(0).BFH.Name, 0, report, "", 0)
            End Select
        Else
            'for ANOVA
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If


        'Rows for boundary type
        Select Case designs(0).GSDesign
            ' Kinds 1, 2 and 3 add no binding row, and kinds outside 1 to 9 add none either.
            Case 1
            Case 2
            Case 3
            ' Kinds 4 and 7 give the same output as kinds 5 and 8. BFE.Binding = 0 chooses text
            ' 270393, and any other value chooses 270408.
            Case 4, 7
                'Nonadaptive boundary(ies) used
                If designs(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                'Nonadaptive boundary(ies) used
                If designs(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            ' For kinds 6 and 9, both bindings are read together. When they match at 0, one row
            ' holds 270393. Mixed 0 and 1 values give two rows with their own labels, where the
            ' component set to 0 gets 270393 and the one set to 1 gets 270408.
            Case 6, 9
                'Adaptive boundary(ies) used
                If designs(0).BFE.Binding = 0 And designs(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf designs(0).BFE.Binding = 0 And designs(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)

                ElseIf designs(0).BFE.Binding = 1 And designs(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ' Every other pair reaches this branch and gives one row with 270408. That
                    ' covers both set to 1, and any value other than 0 or 1, such as BFE = 2 with
                    ' BFH = 0.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

        End Select
        'Row with target powers for treatment comparisons
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(targetPower, powerFormat), 0, report, "", 0)

        'Rows for specified means and sig levels
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, alphaValue, 0, report, "", 0)

        ' The means, standard deviations, counts and later values are passed as raw numbers. Only
        ' the target power and the sample sizes go through NumberFormatter.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921232), 0, designs(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1075122), 0, designs(0).Mean2Design, 0, report, "", 0)

        'Output data in new row 
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(317409), 0, designs(0).Sig1K(0), 0, report, "", 0)
        ' Only element 0 of each Sig array is reported.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921212), 0, designs(0).Sig2K(0), 0, report, "", 0)

        ' Both counts are placed straight from the caller's arguments.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, firstCount, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, secondCount, 0, report, "", 0)

        ' The optional row appears only when the flag is exactly 1. Any other value, including 2,
        ' leaves it out.
        If showOptionalValue = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, optionalValue, 0, report, "", 0)
        End If

        ' This row is added in every case.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, lastValue, 0, report, "", 0)

        'Boundary values 
        'Row for maximum sample size and input values
        If stage = designs(0).NumStages Then
            'max sample size 
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(designs(0).InfoMaxVal(stage), sizeFormat), 0, report, "", 0)

            ' On the final stage (stage = NumStages), two rows are written. The first takes the
            ' value from the overall design and the second from the stage's own design, both at
            ' index stage. On any earlier stage, only the stage design's value is written, under a
            ' different label. For example, with NumStages = 3, stage 3 gives two rows and stage 2
            ' gives one.
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(designs(stage).InfoMaxVal(stage), sizeFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(designs(stage).InfoMaxVal(stage), sizeFormat), 0, report, "", 0)
        End If

        'Turn on and off auto decimals
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' Settings are applied only after all rows are appended and variable decimals are turned
        ' on. They therefore cover the whole table as built above.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
