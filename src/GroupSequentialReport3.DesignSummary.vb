' Builds the input-summary section of a group sequential report for one scenario and look,
' appending labelled rows to the report object in a fixed order through ArgumentBridge. Settings
' shared by all looks are read from Design(0), while the current look's values come from
' Design(Stage). Branches on the GSDesign value, Sided, the Binding flags, PowerFlag and whether
' Stage is the last look decide which optional rows appear. Layout settings are applied to the
' report only at the end, after every row has been written.
Partial Module GroupSequentialReport3

    ''' <summary>
    ''' Writes the input summary rows into report. Design(0) supplies the design settings and
    ''' Design(Stage) the values for the current look, so both indices must be in range of Design.
    ''' </summary>
    Private Sub WriteDesignSummary(
            ByRef NumScenarios As Integer,
            ByRef Scenario As Integer,
            ByRef PowerFlag As Integer,
            ByRef CurrPower As Double,
            ByRef AlphaAtn As Integer,
            ByRef BetaAtn As Integer,
            ByRef CalcAlpha As Double,
            ByRef SampSize As Double,
            ByRef Stage As Integer,
            ByRef RowC As Integer,
            ByRef Design() As DesignModel.LookType,
            ByRef PriorAlpha As Double,
            ByRef Sided As Integer,
            ByRef NumStr As String,
            ByRef DenStr As String,
            ByRef rulers() As PanelObjects.RulerType,
            ByRef panelItems() As PanelObjects.PanelObjType,
            ByRef report As PanelObjects.HeType)

        ' RowC is passed by reference, so this reset makes the caller's row counter start from
        ' zero for this section.
        RowC = 0
        ' This writes into the caller's design array. The first cumulative spent value of the
        ' current look's BE boundary is forced to zero before any row is written, and the caller
        ' still sees the change after the call returns.
        Design(Stage).BE.LoSpentCum(0) = 0

        ' A single scenario gets the plain title. With more scenarios the scenario number is
        ' appended to the title text, so Scenario 3 gives that resource string followed by "3".
        If NumScenarios = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) + Scenario.ToString, 0, report)
        End If

        ' The two labels are fetched into an array and passed to InvokeLateCall as a label pair.
        Dim Labels() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(Labels(0), 0, Labels(1), 0, report)

        ' Rows appear in the report in the order they are appended here. The combo entry therefore
        ' comes before the stage-count row.
        ArgumentBridge.WriteComboEntry(panelItems, report, "")
        ' The stage count is read from Design(0), not from the current look.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, Design(0).NumStages.ToString, 0, report, "", 0)

        ' Each GSDesign case lists the boundaries that can have skipped looks. A row is written
        ' only when that boundary's NumSkipped is positive, so a design with no skipped looks adds
        ' nothing here. Values outside 1 to 9 match no case and also add nothing. Cases 1 and 2
        ' have identical bodies, as do 4 and 5, and 7 and 8, so a change to one should be checked
        ' against its pair.
        Select Case Design(0).GSDesign
            Case 1
                If Design(0).BE.NumSkipped > 0 Then
                    ' panelItems(1058) to panelItems(1061) pair with BE, BH, BFE and BFH in that order.
                    ' Keep this pairing if indices change.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If Design(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                If Design(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If Design(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If Design(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
                If Design(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
            Case 7
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If Design(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If Design(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' Stage is written as given. It is not checked against NumStages here.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, Stage.ToString, 0, report, "", 0)

        ' The alternative hypothesis text is written for every sidedness, before the branch on
        ' Sided.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, Design(0).AltHypoStr, 0, report, "", 0)
        ' With Sided = 0, each boundary the design uses gets its own name row. Any other Sided
        ' value replaces all of them with one fixed label and value row. The label for BE in cases
        ' 3 and 6, where BH is also listed, differs from the one used in cases 1, 2, 4 and 5.
        If Sided = 0 Then
            Select Case Design(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Design(0).BE.Name, 0, report, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Design(0).BE.Name, 0, report, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Design(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Design(0).BH.Name, 0, report, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Design(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Design(0).BFE.Name, 0, report, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Design(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Design(0).BFE.Name, 0, report, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Design(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Design(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Design(0).BH.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Design(0).BFH.Name, 0, report, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Design(0).BFE.Name, 0, report, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Design(0).BFE.Name, 0, report, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Design(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Design(0).BFH.Name, 0, report, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If


        ' Binding rows are written only for designs that have a BFE boundary; cases 1 to 3 write
        ' nothing. A Binding of 0 selects one value string, and any other value selects the other.
        Select Case Design(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If Design(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                If Design(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            ' With both BFE and BFH present, equal flags give a single combined row. The mixed
            ' pairs 0/1 and 1/0 give two rows with separate labels, one per boundary. Else also
            ' catches values other than 0 and 1: BFE.Binding = 2 with BFH.Binding = 0 prints the
            ' combined row with the nonzero-binding string.
            Case 6, 9
                If Design(0).BFE.Binding = 0 And Design(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf Design(0).BFE.Binding = 0 And Design(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf Design(0).BFE.Binding = 1 And Design(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select


        ' PriorAlpha is formatted with NumStr, while the information rows below use DenStr. Both
        ' format strings come from the caller.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(PriorAlpha, NumStr), 0, report, "", 0)

        ' SampSize, the design means, AlphaAtn, BetaAtn, CurrPower and CalcAlpha are passed as raw
        ' values rather than through NumberFormatter.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, SampSize, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(941651), 0, Design(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(942570), 0, Design(0).Mean2Design, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, AlphaAtn, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, BetaAtn, 0, report, "", 0)
        ' The current-power row appears only when PowerFlag is exactly 1. The calculated alpha row
        ' that follows is always written.
        If PowerFlag = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, CurrPower, 0, report, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, CalcAlpha, 0, report, "", 0)


        ' At the final look, where Stage equals NumStages, two information rows are written: the
        ' value from Design(0) and the value held by the current look, both at index Stage. At
        ' earlier looks only the current look's value appears. For example, with 4 stages and
        ' Stage 4 both Design(0).InfoMaxVal(4) and Design(4).InfoMaxVal(4) are shown, so each
        ' InfoMaxVal array must reach index Stage.
        If Stage = Design(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(Design(0).InfoMaxVal(Stage), DenStr), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(Design(Stage).InfoMaxVal(Stage), DenStr), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(Design(Stage).InfoMaxVal(Stage), DenStr), 0, report, "", 0)
        End If

        ' Lets values in the same report column keep different numbers of decimals instead of one
        ' shared precision.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ' This is called last, after all rows are appended. The trailing single-precision
        ' arguments are positional layout values passed straight through, so their order must
        ' match ApplyReportSettings' parameter list.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
