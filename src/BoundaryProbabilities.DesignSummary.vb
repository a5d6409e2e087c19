' Builds the design-summary section of a group-sequential report by appending labelled rows to
' report in a fixed order. The rows run from title and header through stage, hypothesis, boundary
' and binding rows to alpha, power, sample and information values, and ApplyReportSettings comes
' last. Each row appended through AppendNumberedValues takes its label from StringTable by a
' numeric id. Which rows appear depends on looks(0).GSDesign, ReportOption, solveFor and whether
' Stage equals looks(0).NumStages. Most values come from the design entry looks(0); the stage
' number, some information values and the passed-in n1, power and finalPower come from elsewhere.
Imports System.Math
Imports Pass2023.Enums

Partial Module BoundaryProbabilities
	
	''' <summary>
	''' Writes the design-summary rows for one report. looks(0) holds the design values and
	''' looks(Stage) holds the current look. It changes ReportFlag and looks(Stage) for
	''' the caller.
	''' </summary>
	Private Sub WriteDesignSummary(ByRef ReportCount As Integer, ByRef ReportNumber As Integer, ByRef solveFor As Integer, ByRef targetPower As Double, ByRef n1 As Integer, ByRef n2 As Integer, ByRef power As Double, ByRef finalPower As Double, ByRef Stage As Integer, ByRef StageCount As Integer, ByRef ReportFlag As Integer, ByRef looks() As DesignModel.LookType, ByRef alpha As Double, ByRef ReportOption As Integer, ByRef ProbFormat As String, ByRef InfoFormat As String, ByRef Rulers() As PanelObjects.RulerType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

        ReportFlag = 0    'used as flag in Sub report for GD output; set to 0 for GS
        ' This writes into the current look's parameters, looks(Stage), not the design entry
        ' at index 0. The caller's array sees the zero after return, so it must run before
        ' anything reads LoSpentCum(0) for this look.
        looks(Stage).BE.LoSpentCum(0) = 0
        ' A first report gets one fixed title; any other ReportCount uses a different title string
        ' with ReportNumber appended directly, with no separator, so ReportNumber 2 ends the title
        ' in "2".
        If ReportCount = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & ReportNumber.ToString, 0, report)
        End If
        Dim Tmsg() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(Tmsg(0), 0, Tmsg(1), 0, report)
        ArgumentBridge.WriteComboEntry(panelObjs, report, "")
        ' The stage count is taken from the design entry looks(0), while the current-stage row
        ' further down uses the Stage argument instead.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)
        ' Design codes decide which boundaries exist. BE appears in designs 1 to 6, BH in 3, 6 and
        ' 9, BFE in 4 to 9, and BFH in 6 and 9. Each boundary reads its skipped-look text from a
        ' fixed panelObjs slot: 1058 for BE, 1059 for BH, 1060 for BFE and 1061 for BFH. A row
        ' appears only when NumSkipped is above zero.
        Select Case looks(0).GSDesign
            ' A GSDesign value outside 1 to 9 matches no case and adds no skipped-look row; the
            ' boundary-name and binding selects below also lack a Case Else, so such a value adds
            ' no rows there either.
            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
            Case 3
                ' Designs 3 and 6 label BE with 1935431 rather than 1935380, the label used in
                ' designs 1, 2, 4 and 5, which have no BH boundary.
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, report, "", 0)
            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, report, "", 0)
                ' Where BFH is also present, as in designs 6 and 9, BFE takes label 1935592
                ' instead of 1935541. Design 6 reaches panelObjs index 1061, so panelObjs must
                ' hold at least 1062 entries for it.
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, report, "", 0)
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, report, "", 0)
        End Select
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, Stage.ToString, 0, report, "", 0)    '*How many stages into the study we are
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)
        ' The hypothesis string and NIM are written as stored in looks(0), without going through
        ' NumberFormatter.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, looks(0).NIM, 0, report, "", 0)
        ' ReportOption 0 lists each boundary's name by design; any other value replaces all of
        ' those name rows with the single fixed row in the Else branch.
        If ReportOption = 0 Then
            Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 3
                    ' The label switch follows the skipped-look rows: BE uses 1935794 instead of
                    ' 1935747 when BH is also listed.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 6
                    ' Design 6 lists names in the order BE, BFE, BH, BFH, which differs from the
                    ' BE, BH, BFE, BFH order of its skipped-look rows.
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
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, report, "", 0)
        End If
        Select Case looks(0).GSDesign
            Case 1 ' Nothing gets printed for design 1
            Case 2 ' Nothing gets printed for design 2
            Case 3 ' Nothing gets printed for design 3
            ' Designs 4, 5, 7 and 8 have a single BFE boundary, so one row shows 270393 when
            ' Binding is 0 and 270408 for any other value, not only for 1.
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
                ' Equal bindings share one combined row, and mixed bindings give two rows. The
                ' Else branch takes both-equal-1 as well as any value other than 0 or 1:
                ' BFE.Binding 2 with BFH.Binding 0 fails all three tests and prints the single
                ' 270408 row.
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ' In both mixed branches, label 1940876 carries BFE's binding and 1940919
                    ' carries BFH's, so the values swap between the two branches but the labels
                    ' keep their order.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select
        ' Only alpha and the information values are formatted here. The other numbers are passed
        ' as they are.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(alpha, ProbFormat), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, finalPower, 0, report, "", 0)
        ' Mean1Design, Mean2Design and Sig1K(0) come from the design entry looks(0). n1,
        ' targetPower, power and finalPower come from the caller's arguments, not from any look.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, looks(0).Mean2Design, 0, report, "", 0)
        ' Only element 0 of Sig1K is shown, whatever the current Stage.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, looks(0).Sig1K(0), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, n1, 0, report, "", 0)
        ' The row appears only when solveFor is exactly 1.
        If solveFor = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetPower, 0, report, "", 0)
        End If
        ' The power row is written in every case; with solveFor 1 it follows the target-power row,
        ' otherwise it follows n1 directly.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, power, 0, report, "", 0)

        ' Only at the final look are there two maximum-information rows. The first comes from the
        ' design entry, looks(0), and the second from the current look, looks(Stage).
        ' Both use index Stage, so InfoMaxVal in each entry must reach that index. A Stage above
        ' NumStages falls to the single-row branch.
        If Stage = looks(0).NumStages Then
            ' With NumStages 3 and Stage 3, this row reads looks(0).InfoMaxVal(3) and the next
            ' reads looks(3).InfoMaxVal(3), both formatted with InfoFormat.
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(Stage), InfoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(Stage).InfoMaxVal(Stage), InfoFormat), 0, report, "", 0)
        Else
            ' At an earlier look, such as Stage 2 of 3, only looks(2).InfoMaxVal(2) is shown,
            ' under a label different from either final-look row.
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(Stage).InfoMaxVal(Stage), InfoFormat), 0, report, "", 0)
        End If


        ' This flag is set on report.AutoReport after every summary row has been appended and
        ' before ApplyReportSettings runs.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' ApplyReportSettings runs once all rows exist, with a left layout, the Minus1 decimal
        ' kind and fixed literal spacing values passed in order.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
