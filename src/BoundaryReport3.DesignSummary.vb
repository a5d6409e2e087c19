' Builds one design-summary table in the report object as label/value rows for a single stage of a
' group-sequential design, taking most values from looks(0) and the stage-specific values from
' looks(stage). Each row goes through ArgumentBridge.AppendNumberedValues with a label from
' StringTable, and looks(0).GSDesign decides which boundary rows appear: skipped-look counts,
' boundary names and binding flags. Before any rows are written, the routine resets the caller's
' stage counter and the first cumulative spent entry of the current stage. Layout settings are
' applied last, after every row is in place.
Option Strict Off
Option Explicit On

Partial Module BoundaryReport3

#Region "Text Output Procs"

    ''' <summary>
    ''' Writes the summary rows into report in a fixed order, with the title, column headers and
    ''' design rows first. Because parameters are ByRef, the resets of stageCounter and
    ''' looks(stage).BE.LoSpentCum(0) reach the caller. looks must hold indexes 0 and stage, each
    ''' InfoMaxVal must reach index stage, and panelObjects must reach index 1061 when designs 6 or
    ''' 9 report BFH skips.
    ''' </summary>
    Private Sub WriteDesignSummary(ByRef reportCount As Integer, ByRef reportIndex As Integer, ByRef showExtraRow As Integer, ByRef extraRowValue As Double, ByRef countValue As Integer, ByRef unusedCount As Integer, ByRef secondValue As Double, ByRef firstValue As Double, ByRef stage As Integer, ByRef stageCounter As Integer, ByRef looks() As DesignModel.LookType, ByRef spendingValue As Double, ByRef boundaryNamesOption As Integer, ByRef spendingFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

        ' Both resets happen before output, so the caller's state is cleared even though only the
        ' report is built here.
        stageCounter = 0
        looks(stage).BE.LoSpentCum(0) = 0

        ' A lone report gets a fixed title; otherwise reportIndex is appended to a different
        ' label, so reportIndex 3 gives a title ending in "3".
        If reportCount = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & reportIndex.ToString, 0, report)
        End If

        Dim columnTitles() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(columnTitles(0), 0, columnTitles(1), 0, report)

        ArgumentBridge.WriteComboEntry(panelObjects, report, "")

        ' The stage count always comes from looks(0), whatever stage is being summarised.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' A skipped-look row appears only for boundaries whose NumSkipped is above zero. BE, BH,
        ' BFE and BFH read their values from panelObjects 1058, 1059, 1060 and 1061. Designs 3 and
        ' 6 use a different BE label from designs 1, 2, 4 and 5. For example, design 6 with
        ' BE.NumSkipped = 2 and every other count 0 writes one row. Design codes outside 1 to 9
        ' write no rows here.
        Select Case (looks(0).GSDesign)
            Case 1
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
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
            ' Designs 7 and 8 report only BFE, using the same label as designs 4 and 5. Design 9
            ' uses the BFE and BFH labels of design 6.
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, report, "", 0)
                End If
        End Select
        ' The stage shown is the stage argument itself, not stageCounter, which was just set to
        ' zero.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, report, "", 0)
        ' Only an option of exactly 0 lists the boundary names per design, with the same label
        ' pairing as the skipped rows. Any other value writes one fixed label/value row instead.
        If boundaryNamesOption = 0 Then
            Select Case (looks(0).GSDesign) 'Group Seq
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
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If
        ' Binding rows are written only for designs 4 to 9. The empty cases for 1, 2 and 3 add
        ' nothing.
        Select Case (looks(0).GSDesign) 'Group Seq
            Case 1
            Case 2
            Case 3
            Case 4, 7
                ' Any nonzero Binding is treated like 1 here, selecting the 270408 text.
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
                ' Equal bindings give one combined row, and differing bindings give two separate
                ' rows. The final Else also covers pairs outside 0 and 1. For example, BFE.Binding
                ' = 1 with BFH.Binding = 1 gives one combined row with 270408, and BFE = 0 with
                ' BFH = 2 lands there too.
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

        Dim spendingLabel As String = StringTable.GetResourceString(1940962)

        Dim spendingIndent As Integer = 0

        ' The spending value is the only number here formatted with spendingFormat before it is
        ' appended.
        Dim spendingText As String = NumberFormatter.FormatValue(spendingValue, spendingFormat)

        ArgumentBridge.AppendNumberedValues(spendingLabel, spendingIndent, spendingText, 0, report, "", 0)

        ' firstValue, the means, countValue, extraRowValue and secondValue are passed as raw
        ' numbers. Any conversion is left to AppendNumberedValues.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, firstValue, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1043073), 0, looks(0).Mean1Design, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1045803), 0, looks(0).Mean2Design, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, countValue, 0, report, "", 0)

        ' The extra row appears only when showExtraRow is exactly 1. Other nonzero values omit it.
        If showExtraRow = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, extraRowValue, 0, report, "", 0)
        End If

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, secondValue, 0, report, "", 0)

        ' At the final stage, two information rows show InfoMaxVal(stage) from looks(0) and from
        ' looks(stage), each under its own label. Earlier stages show one row from looks(stage)
        ' only. For example, with NumStages = 3, stage 3 writes two rows and stage 2 writes one.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        End If

        ' This flag is set on the report before ApplyReportSettings runs, so it is in place when
        ' the layout is applied.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ' The settings are applied only after every row has been appended, using left layout,
        ' double precision and the fixed sizes in the argument list.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)


    End Sub

#End Region

End Module
