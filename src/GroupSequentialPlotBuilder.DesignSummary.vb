' Builds a text report of a group sequential design into the report object `he`, and also resets
' two caller-owned values as a side effect. It sets a title, then appends label/value rows in a
' fixed order through ArgumentBridge, and finishes with a layout call. Most rows are chosen by
' `looks(0).GSDesign` (1 to 9), which decides which of the BE, BH, BFE and BFH boundaries are
' reported. Design-level fields are read from `looks(0)`, while per-stage values come from
' `looks(stage)`, so `stage` must be a valid index into `looks` and into its `InfoMaxVal` array.
Partial Module GroupSequentialPlotBuilder

    Private Sub WriteDesignReport(ByRef designMode As Integer, ByRef groupNumber As Integer, ByRef showExtraValue As Integer, ByRef extraValue As Double, ByRef numSimulations As Integer, ByRef numLooks As Integer, ByRef alphaSpent As Double, ByRef currentValue As Double, ByRef stage As Integer, ByRef resetValue As Integer, ByRef looks() As DesignModel.LookType, ByRef sampleSizeValue As Double, ByRef testMode As Integer, ByRef totalAlpha As Double, ByRef alphaMode As Integer, ByRef groupAlpha As Double, ByRef upperAlpha As Double, ByRef power As Double, ByRef effectValue1 As Double, ByRef effectValue2 As Double, ByRef sampleSizeFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef he As PanelObjects.HeType)

        ' `resetValue` is ByRef, so the caller's variable is cleared to zero whenever the report
        ' is written.
        resetValue = 0

        ' This write goes into the caller's `looks` array, not a copy. It zeroes the first
        ' cumulative lower-spent entry of the BE boundary for the reported stage, and it runs
        ' before anything is printed.
        looks(stage).BE.LoSpentCum(0) = 0
        ' A `designMode` of 1 gets a fixed title. Any other value gets a second title string with
        ' the group number appended, for example group 2 yields that string followed by "2".
        If (designMode = 1) Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, he)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & CStr(groupNumber), 0, he)
        End If

        ' The two resource strings are looked up once and passed to InvokeLateCall as a pair. This
        ' happens before any combo entry or value row is appended.
        Dim OValue() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}

        ArgumentBridge.InvokeLateCall(OValue(0), 0, OValue(1), 0, he)

        ArgumentBridge.WriteComboEntry(panelObjects, he, "")
        ' The stage count row comes from `looks(0)`. Every row in this method is appended to `he`
        ' in call order, so moving a call changes where its row appears in the report.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString(), 0, he, "", 0)
        ' The skipped-look rows appear only when a boundary has `NumSkipped > 0`. Their values
        ' come from fixed panel objects: 1058 for BE, 1059 for BH, 1060 for BFE and 1061 for BFH.
        ' Designs 3, 6 and 9 use different labels from the other designs for the same boundary.
        Select Case looks(0).GSDesign
            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
            Case 3
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, he, "", 0)
            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, he, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, he, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, he, "", 0)
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, he, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, he, "", 0)
        End Select

        ' This row shows the `stage` the report is written for, which is the same index used for
        ' `looks(stage)` above and below.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString(), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, he, "", 0)

        ' With `testMode` 0, each boundary used by the design is named on its own row. Design 6
        ' lists all four boundaries, while designs 7 and 8 list only BFE. Any other `testMode`
        ' replaces all of these rows with a single fixed label/value pair.
        If testMode = 0 Then
            Select Case looks(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, he, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, he, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, he, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, he, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, he, "", 0)
        End If

        ' Designs 1, 2 and 3 add no binding row. Designs 4, 5, 7 and 8 report only the BFE
        ' binding: 0 picks one text, and any other value picks the other.
        Select Case looks(0).GSDesign
            Case 1, 2, 3

            Case 4, 7
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            ' With two futility-type boundaries, BFE and BFH are compared together. When both are
            ' 0, a single row is written. When they differ, two rows are written, where the first
            ' label carries the BFE setting and the second carries the BFH setting. For example,
            ' BFE=0 and BFH=1 gives the first label the binding-0 text and the second label the
            ' other text.
            Case 6, 9
                If (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                ElseIf (looks(0).BFE.Binding = 0) And (looks(0).BFH.Binding = 1) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                ElseIf (looks(0).BFE.Binding = 1) And (looks(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ' This branch is reached when both are 1, and also for any combination outside
                    ' the two mixed 0/1 cases. It writes a single row with the non-zero text.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
        End Select
        ' The sample size is passed as text formatted with the caller's `sampleSizeFormat`, while
        ' `currentValue` on the next line is passed unformatted.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(sampleSizeValue, sampleSizeFormat), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, currentValue, 0, he, "", 0)

        ' The two design means come from `looks(0)`, and the two effect values come from the
        ' caller's arguments.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964798), 0, looks(0).Mean1Design, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964843), 0, looks(0).Mean2Design, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964888), 0, effectValue1, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964943), 0, effectValue2, 0, he, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941110), 0, totalAlpha, 0, he, "", 0)

        ' With `alphaMode` 0, `groupAlpha` is printed before `upperAlpha`. Any other mode prints
        ' only `upperAlpha`, so `groupAlpha` does not appear in the report.
        If alphaMode = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941145), 0, groupAlpha, 0, he, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, upperAlpha, 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, upperAlpha, 0, he, "", 0)
        End If

        ' Power, the simulation count and the look count are appended exactly as passed, with no
        ' formatting.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941231), 0, power, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, numSimulations, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, numLooks, 0, he, "", 0)

        ' `extraValue` is reported only when the flag is exactly 1. Any other flag value,
        ' including 2, suppresses the row.
        If showExtraValue = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, extraValue, 0, he, "", 0)
        End If


        ' `alphaSpent` is always reported, whatever the stage.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, alphaSpent, 0, he, "", 0)
        ' At the final stage two information rows are written: one from `looks(0)` and one from
        ' `looks(stage)`, both at index `stage`. For example, with `NumStages` 3 and `stage` 3,
        ' both rows print. With `stage` 2, only the `looks(2).InfoMaxVal(2)` row below prints.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, he, "", 0)
        End If

        ' This flag is set on `he` before the layout call, so that call sees columns allowed to
        ' mix decimal counts.
        he.AutoReport.VariableDecimalsWithinColumns = True
        ' This call closes the report by applying the alignment, the decimal style, the title
        ' kind, double precision and the trailing numeric layout settings to everything appended
        ' above.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
