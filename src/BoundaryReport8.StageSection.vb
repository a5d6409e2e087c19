' Writes one stage's section of a boundary report into the report object passed by reference, then
' applies its layout. It first resets two caller-visible values and sets the title and header row.
' It then appends label/value rows through ArgumentBridge.AppendNumberedValues, and the rows
' appear in the order of the calls. Which rows appear depends on the design code in
' looks(0).GSDesign, on baselineMode, scaled and solveFor, on the boundary Binding flags, and on
' whether stage is the last stage. Design-wide values come from looks(0), while per-stage values
' come from looks(stage).
Partial Friend Module BoundaryReport8

    Private Sub WriteStageSection(ByRef titleMode As Integer, ByRef titleCount As Integer, ByRef solveFor As Integer, ByRef targetPower As Double, ByRef n1 As Integer, ByRef n2 As Integer, ByRef power As Double, ByRef finalPower As Double, ByRef stage As Integer, ByRef scaled As Integer, ByRef resultCount As Integer, ByRef looks() As DesignModel.LookType, ByRef testAlpha As Double, ByRef baselineMode As Integer, ByRef alphaFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        Dim headers() As String

        ' resultCount is ByRef, so after this call the caller always sees 0, whatever it held
        ' before.
        resultCount = 0

        ' This changes the caller's looks array element, so the first cumulative entry of the
        ' stage's BE boundary is 0 after the call. stage must be a valid index into looks, and
        ' later into InfoMaxVal, or this line fails first.
        looks(stage).BE.LoSpentCum(0) = 0

        ' A titleMode of exactly 1 gives a fixed title. Any other value appends titleCount to a
        ' different title string; for example, titleCount 3 adds "3" at the end.
        If (titleMode = 1) Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & titleCount.ToString, 0, report)
        End If

        ReDim headers(1)
        headers(0) = StringTable.GetResourceString(124842)
        headers(1) = StringTable.GetResourceString(281129)

        ' The header pair is written before any value rows, so it heads the section.
        ArgumentBridge.InvokeLateCall(headers(0), 0, headers(1), 0, report)
        ArgumentBridge.WriteComboEntry(panelObjects, report, "")

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' Skipped-look rows use one row per boundary whose NumSkipped is above 0, and the value is
        ' read from a fixed panelObjects slot: 1058 for BE, 1059 for BH, 1060 for BFE and 1061 for
        ' BFH. Designs 3 and 6 use different BE labels from designs 1, 2, 4 and 5. Designs 6 and 9
        ' use different BFE labels from designs 4, 5, 7 and 8. A design code outside 1 to 9 writes
        ' no skipped rows.
        Select Case looks(0).GSDesign

            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)

            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)

            Case 3
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, report, "", 0)

            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)

            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)

            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjects(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjects(1059).Values2(0), 0, report, "", 0)

                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, report, "", 0)

            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)

            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjects(1060).Values2(0), 0, report, "", 0)

            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjects(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjects(1061).Values2(0), 0, report, "", 0)

        End Select

        ' The stage number is written as passed, not as looks(0).NumStages, so stage and total can
        ' differ in the report.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, report, "", 0)

        ' Only scaled = 0 selects the first value string; any nonzero value selects the other one.
        If scaled = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1973825), 0, StringTable.GetResourceString(1973848), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1973825), 0, StringTable.GetResourceString(1973939), 0, report, "", 0)
        End If

        ' With baselineMode 0, the boundary names are listed per design, using the same label
        ' pairing as the skipped rows. In design 6 the order is BE, BFE, BH, BFH, not the BE, BH,
        ' BFE, BFH order used above. Any nonzero baselineMode replaces all name rows with a single
        ' fixed row.
        If baselineMode = 0 Then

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
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, report, "", 0)
        End If

        ' Binding rows are written only for designs 4 to 9. Designs 1 to 3, and codes outside 1 to
        ' 9, add nothing here. Designs 4, 5, 7 and 8 look only at BFE.Binding: 0 gives one value,
        ' and anything else gives the other.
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

            ' Designs 6 and 9 combine the BFE and BFH flags. When both are 0, one shared row is
            ' written. When exactly one of them is 0 and the other is 1, two rows with separate
            ' labels are written; for example, BFE = 1 and BFH = 0 gives the 270408 value first
            ' and the 270393 value second. Any other pair, such as both 1 or a flag of 2, falls to
            ' the single shared row with the 270408 value.
            Case 6, 9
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

        ' Only testAlpha is run through alphaFormat here. The value on the next line is passed as it
        ' is.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(testAlpha, alphaFormat), 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, finalPower, 0, report, "", 0)

        ' Both design means come from looks(0), so they are the same for every stage section.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921232), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1075122), 0, looks(0).Mean2Design, 0, report, "", 0)

        ' Only index 0 of Sig1K and Sig2K is reported, taken from looks(0) and not from
        ' looks(stage).
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(317409), 0, looks(0).Sig1K(0), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921212), 0, looks(0).Sig2K(0), 0, report, "", 0)

        ' n1 and n2 are written as received, without any formatting step.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, n1, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, n2, 0, report, "", 0)

        ' The targetPower line appears only when solveFor is exactly 1.
        If solveFor = 1 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetPower, 0, report, "", 0)

        ' The power row is always written, directly after the targetPower row when that row is
        ' present.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, power, 0, report, "", 0)

        ' At the last stage, when stage equals looks(0).NumStages, two rows are written:
        ' InfoMaxVal(stage) from looks(0) and then from looks(stage). Earlier stages write a
        ' single row from looks(stage) under a third label. For example, with NumStages 3, stage 3
        ' writes two rows and stage 2 writes one. Both branches format the value with infoFormat.
        If stage = looks(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        End If

        ' This flag is set before ApplyReportSettings, so it is in place when the layout settings
        ' are applied.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ' The settings are applied last, after every row has been appended, with a left layout and
        ' double precision. The trailing numbers are passed as fixed values and do not depend on
        ' any input.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
