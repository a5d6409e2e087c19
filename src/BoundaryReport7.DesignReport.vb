' Writes one design summary into the report object passed in, as labelled rows built from resource
' strings and values taken from the first look, the current stage's look and a few panel entries.
' WriteDesignReport first resets the status flag and one cumulative value, sets a title, and then
' appends rows in a fixed order. Most rows depend on looks(0).GSDesign, which picks which of the
' BE, BH, BFE and BFH boundaries are reported. Last, it turns on per-column decimals and hands the
' report to ArgumentBridge.ApplyReportSettings with fixed layout fractions.
Option Strict Off
Option Explicit On

Imports RENLEVO1
Imports Nevron.Chart.WinForm
Imports Nevron.Chart
Imports Nevron.Presentation
Imports Nevron.System
Imports Nevron.UI.WinForm.Control
Imports TXTextControl
Imports Nevron.Dom
Imports Nevron.Chart.Service
Imports Nevron.UI.WinForm.TreeGrid
Imports System.Math
Imports System.ComponentModel.BackgroundWorker
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType

Imports System.ComponentModel.Design.ObjectSelectorEditor


Partial Module BoundaryReport7

    ''' <summary>
    ''' Every argument is ByRef, but only status, report and looks(currentStage).BE.LoSpentCum(0)
    ''' are written here; the rest are only read. looks must hold entries at index 0 and at
    ''' currentStage, and panels must reach index 1061, or the indexing below throws.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef numEndpoints As Integer, ByRef endpointIndex As Integer, ByRef solveFor As Integer, ByRef targetPower As Double, ByRef n1 As Integer, ByRef n2 As Integer, ByRef power As Double, ByRef finalPower As Double, ByRef currentStage As Integer, ByRef status As Integer, ByRef looks() As DesignModel.LookType, ByRef alpha As Double, ByRef phaseMode As Integer, ByRef alphaFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panels() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        ' The caller's status is cleared to 0 on each call, and no later line sets it again.
        status = 0
        ' The reset touches the current stage's look, not looks(0), so currentStage must already
        ' be a valid index into looks.
        looks(currentStage).BE.LoSpentCum(0) = 0
        ' With one endpoint the report gets a plain title. With more, the endpoint number is added
        ' to the title text; for example, endpointIndex 2 adds the text "2" after the resource
        ' string.
        If numEndpoints = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else '1.3.11 summary for more than 1 endpoint
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & endpointIndex.ToString, 0, report)
        End If

        ' Both heading strings are looked up first and passed to InvokeLateCall in a single call,
        ' before any data rows are written.
        Dim headings As String() = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, report)
        ArgumentBridge.WriteComboEntry(panels, report, "")
        ' The first data row is the stage count taken from looks(0). Every later design row also
        ' reads looks(0), except the LoSpentCum reset above and the InfoMaxVal rows at the end.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)
        ' Each boundary's row appears only when its NumSkipped is above zero. The value always
        ' comes from Values2(0) of a fixed panel: BE uses panels(1058), BH uses 1059, BFE uses
        ' 1060 and BFH uses 1061. A GSDesign outside 1 to 9 writes none of these rows.
        Select Case looks(0).GSDesign
            Case 1 'Informational
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0) 'Number of Analyses
                End If
            Case 2 'Aggressive
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0) 'Number of Analyses
                End If

            ' Design 3 reports BE and BH under labels that differ from designs 1 and 2. If both
            ' counts are zero, no row is written.
            Case 3 'Futility Phase III
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0)
                End If

            Case 4 'Futility Phase II/III
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0) 'Phase II
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If
            Case 5 'Futility Phase II/III-Disease Free Survival
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, report, "", 0) 'Phase II, DFS
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If

            ' Design 6 is the only case that can write all four boundary rows, checked in the
            ' order BE, BH, BFE, BFH.
            Case 6 'Futility Phase III/II/III
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, report, "", 0) 'Phase III
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, report, "", 0) 'Phase II
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0) 'Phase II
                End If

            Case 7 'Binding Futility
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If

            Case 8 'Significantly Favorable
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If

            ' Design 9 checks only BFE and BFH. It uses the same label pair as the last two rows
            ' of design 6, not the single label of designs 7 and 8.
            Case 9  'Significantly favorable, binding futility
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, report, "", 0) 'Phase III
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, report, "", 0) 'Phase II
                End If
        End Select
        ' The stage number is written as given. Its display is not bounded by NumStages here; the
        ' check against NumStages comes only in the final block.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, currentStage.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0) 'Alternative Hypothesis
        ' Only phaseMode 0 lists the boundary names chosen by GSDesign. Any other phaseMode writes
        ' one fixed pair of resource strings instead, whatever the design.
        If phaseMode = 0 Then
            Select Case looks(0).GSDesign
                Case 1 'Informational
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                Case 2 'Aggressive
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                Case 3 'Futility Phase III
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0) 'Current Phase
                Case 4 'Futility Phase II/III
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                Case 5 'Futility Phase II/III DFS
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                ' Design 6 writes its names in the order BE, BFE, BH, BFH. This differs from the
                ' skipped-analyses order above, where BH comes before BFE.
                Case 6 'Futility Phase III/II/III
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0) 'Current Phase
                Case 7 'Binding Futility
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                Case 8 'Significantly favorable
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                Case 9 'Significantly favorable,binding futility
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0) 'Current Phase
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0) 'Current Phase

            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0) 'Current Phase,Phase III
        End If


        ' Designs 1, 2 and 3 add no binding row. Designs 4, 5, 7 and 8 look only at BFE.Binding: 0
        ' gives the string marked Binding, and any other value gives Non-Binding.
        Select Case looks(0).GSDesign
            Case 1 'Informational
            Case 2 'Aggressive
            Case 3 'Futility Phase III
            Case 4, 7
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0) 'Binding
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0) 'Non-Binding
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0) 'Binding
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0) 'Non-Binding
                End If
            ' For designs 6 and 9, the two mixed branches test for exactly 1. So a pair such as
            ' BFE 0 with BFH 2 matches neither and falls to the final Else, which writes the
            ' "Non-Binding Both" row.
            Case 6, 9
                If (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0) 'Binding Both
                ElseIf (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 1) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0) 'Binding Phase II
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0) 'Non-Binding Phase III
                ElseIf (looks(0).BFE.Binding = 1) And (looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0) 'Non-Binding Phase II
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0) 'Binding Phase III
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0) 'Non-Binding Both
                End If
        End Select

        ' Alpha is formatted with alphaFormat before it is written. finalPower, the means, the
        ' standard deviation, n1, targetPower and power are passed unformatted, so their display
        ' is left to the report settings applied at the end.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(alpha, alphaFormat), 0, report, "", 0) 'Significance Level
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, finalPower, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, looks(0).Mean1Design, 0, report, "", 0) 'Mean of Delta1 Design
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, looks(0).Mean2Design, 0, report, "", 0) 'Mean of Delta2 Design

        ' Only element 0 of Sig1K is reported, as a single standard deviation row for both
        ' designs.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, looks(0).Sig1K(0), 0, report, "", 0) 'Standard Deviation of Delta1 and Delta2 Designs

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, n1, 0, report, "", 0)
        ' The targetPower row appears only when solveFor is exactly 1. The power row after it is
        ' written in every case.
        If solveFor = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetPower, 0, report, "", 0) 'Mean Type I Error
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, power, 0, report, "", 0) 'Mean Power

        ' At the final analysis, when currentStage equals looks(0).NumStages, two information rows
        ' are written. The first reads InfoMaxVal from the first look and the second from the
        ' current stage's look, both at index currentStage.
        If currentStage = looks(0).NumStages Then 'This is the final analysis
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(currentStage), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(currentStage).InfoMaxVal(currentStage), infoFormat), 0, report, "", 0)
            'Conditional Power if Trial Continued to Max Stage,Evaluated at Max Stage
        Else
            ' Before the final stage, only the current look's value is written. For example, with
            ' NumStages 3 and currentStage 2, this row shows looks(2).InfoMaxVal(2), formatted
            ' with infoFormat.
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(currentStage).InfoMaxVal(currentStage), infoFormat), 0, report, "", 0)
            'Conditional Power given Trial Continued to Next Stage
        End If

        ' The flag is set before ApplyReportSettings runs, so it is in place when the settings
        ' call formats the report. The call receives a left layout, the Minus1 decimal kind,
        ' double precision, 1.0 and a fixed run of column fractions in quarters. Any change to the
        ' number of rows or columns above may need these fractions changed to match.
        report.AutoReport.VariableDecimalsWithinColumns = True
        'call TotN Footer
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0#, 1 / 4, 2 / 4, 1, 2 / 4, 2 / 4, 2 / 4, 2 / 4, 1 / 4, 1 / 4, 1 / 4, 2 / 4, 2 / 4)
    End Sub

End Module
