' Builds a stage-by-stage text summary of a group-sequential design into the report object passed
' by reference. It first sets a title that depends on why and where the design stopped, then
' appends label/value rows through ArgumentBridge.AppendNumberedValues, taking every label from
' StringTable by resource id. Which rows appear depends on looks(0).GSDesign, on per-boundary skip
' counts, on spentMode and on binding flags. Layout settings are applied last, once all rows
' exist. Besides the report, the routine zeroes the caller's outputCount and the first LoSpentCum
' entry of the current stage's BE.
Partial Module GroupSequentialPlotBuilder2


    ''' <summary>
    ''' Every argument is ByRef, so the assignments to outputCount and looks(stage) persist in the
    ''' caller. stage must be a valid index both into looks and into each InfoMaxVal array that is
    ''' read. panels(1058) to panels(1061) are read only when the matching NumSkipped is positive.
    ''' </summary>
    Private Sub WriteDesignSummary(ByRef stopReason As Integer, ByRef stopStage As Integer, ByRef showDuration As Integer, ByRef duration As Double, ByRef totalN As Integer, ByRef unusedOption As Integer, ByRef analysisN As Double, ByRef stageN As Double, ByRef stage As Integer, ByRef outputCount As Integer, ByRef looks() As DesignModel.LookType, ByRef testStat As Double, ByRef spentMode As Integer, ByRef statFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panels() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        outputCount = 0
        looks(stage).BE.LoSpentCum(0) = 0.0
        ' A stopReason of 1 gives a fixed title. Any other value appends stopStage as text, so
        ' stopStage 3 yields the label followed by "3".
        If stopReason = 1 Then ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report) Else ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & stopStage.ToString, 0, report)
        Dim a1() As String = New String() {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(a1(0), 0, a1(1), 0, report)
        ArgumentBridge.WriteComboEntry(panels, report, "")

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' Adds a skipped-count row only for boundaries this design case uses and only when their
        ' NumSkipped is above zero. The value is the first Values2 entry of a fixed panel: BE uses
        ' 1058, BH 1059, BFE 1060 and BFH 1061. Cases 3 and 6 label BE differently from cases 1,
        ' 2, 4 and 5, and cases 6 and 9 label BFE differently from 4, 5, 7 and 8. Design values
        ' outside 1 to 9 add no row here.
        Select Case looks(0).GSDesign
            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
            Case 3
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0)
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0)
        End Select

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, report, "", 0)

        ' Boundary names are listed only while spentMode is 0, with the same label choice per case
        ' as the skipped-count block. In case 6 the rows come out as BE, BFE, BH, BFH, which
        ' differs from the BE, BH, BFE, BFH order used above.
        Select Case looks(0).GSDesign
            Case 1
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
            Case 2
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
            Case 3
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
            Case 4
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
            Case 5
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
            Case 6
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
            Case 7
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
            Case 8
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
            Case 9
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                If spentMode = 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
            Case Else
        End Select
        ' Any nonzero spentMode replaces all of the name rows with one fixed label/value row,
        ' whatever the design case.
        If spentMode <> 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)


        ' Cases 1 to 3 add no binding row. Cases 4, 5, 7 and 8 add one row that depends only on
        ' BFE.Binding: 0 gives one value and anything else gives the other.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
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
                ' When both flags are 0, or in the final Else, a single shared-label row is
                ' written. A 0/1 mix writes two rows instead: the first label follows BFE's flag
                ' and the second follows BFH's. Any other combination, such as BFE 1 with BFH 2,
                ' falls to the Else row.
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

        ' The test statistic is turned into text with the caller's statFormat before it is added,
        ' whereas stageN on the next line is passed as the raw Double.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(testStat, statFormat), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, stageN, 0, report, "", 0)

        ' The two design means and the first Sig1K entry are always taken from looks(0), never
        ' from the current stage's entry.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, looks(0).Mean2Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, looks(0).Sig1K(0), 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, totalN, 0, report, "", 0)
        ' The duration row is written only when showDuration is exactly 1. Any other value,
        ' including 2, omits it.
        If showDuration = 1 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, duration, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, analysisN, 0, report, "", 0)

        ' At the final stage two information rows are written, one from looks(0) and one from
        ' looks(stage), both indexed by stage. At an earlier stage only the looks(stage) value is
        ' shown, so with NumStages 4 and stage 2 a single row appears.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        End If

        ' This is set before ApplyReportSettings so it is in place when the layout and formatting
        ' are applied to the finished rows.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ' Applied after every row has been appended, so these layout, precision and spacing
        ' settings cover the whole summary, including the title set at the start.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
