' Writes one summary section of a report for a single stage of a staged design. Design-wide
' settings come from looks(0), and per-stage values come from looks(stage). The one routine
' appends labelled rows to report in a fixed order: title, stage count, skipped-look notes, stage,
' hypothesis, boundary names, binding rows, then alpha, power, means, deviation, sample size and
' information levels. Each row goes through an ArgumentBridge call, with its label fetched from
' StringTable by number. The GSDesign code picks which of the BE, BH, BFE and BFH boundaries take
' part, and their NumSkipped and Binding fields and the Significance flag pick which rows appear.
Partial Friend Module BoundaryReport6

    ''' <summary>
    ''' Every argument is ByRef, so the caller sees the reset of mc to 0 and the zeroed LoSpentCum
    ''' entry in looks(stage). Rows land in report in the order of the calls below, so moving a call
    ''' moves its row.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef above As Integer, ByRef interimNumber As Integer, ByRef solveFor As Integer, ByRef targetPower As Double, ByRef n1 As Integer, ByRef n2 As Integer, ByRef power As Double, ByRef finalPower As Double, ByRef stage As Integer, ByRef stageTotal As Integer, ByRef mc As Integer, ByRef looks() As DesignModel.LookType, ByRef testAlpha As Double, ByRef Significance As Integer, ByRef alphaFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef PanelArray() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        mc = 0
        ' stage indexes looks directly, so it must lie within the array's bounds. The
        ' cumulative lower spending at position 0 of this stage's look is reset to zero before
        ' anything is written.
        looks(stage).BE.LoSpentCum(0) = 0.0#
        ' When above is 1 the title is a fixed label. Otherwise interimNumber is appended as text,
        ' so interimNumber 2 adds "2" to the end of the other label.
        If (above = 1) Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & interimNumber.ToString, 0, report)
        End If

        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(124842), 0, StringTable.GetResourceString(281129), 0, report)
        ' This is passed the whole PanelArray; the skipped-look rows below read single entries of
        ' it.
        ArgumentBridge.WriteComboEntry(PanelArray, report, "")
        ' looks(0) holds the settings for the whole design: stage count, design type,
        ' hypothesis and boundaries. looks(stage) supplies only the per-stage values read
        ' further down.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' Each boundary is tied to one PanelArray entry: BE to 1058, BH to 1059, BFE to 1060 and
        ' BFH to 1061. Only the first Values2 element is shown, and only when that boundary's
        ' NumSkipped is above 0. The label changes with the pairing: BE uses 1935380 alone but
        ' 1935431 when BH is present (cases 3 and 6). BFE uses 1935541 alone but 1935592 when BFH
        ' is present (cases 6 and 9). A GSDesign outside 1 to 9 writes no row here.
        Select Case looks(0).GSDesign
            Case 1
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelArray(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelArray(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelArray(1059).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelArray(1061).Values2(0), 0, report, "", 0)
                End If
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelArray(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelArray(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' This row shows the stage passed in, not looks(0).NumStages, which was written above.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ' With Significance 0, one name row is written per boundary that takes part, using the
        ' same GSDesign grouping and the same paired-versus-alone label switch as the skipped-look
        ' rows. Any other Significance value replaces all of them with a single fixed row.
        If Significance = 0 Then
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

        ' Cases 1 to 3 write nothing, so binding rows exist only for designs that use BFE. With
        ' BFE alone (4, 5, 7, 8), one row shows 270393 when Binding is 0 and 270408 for any other
        ' value.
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
                ' Both bindings 0 gives one row with 270393. A mixed pair gives two rows with
                ' separate labels, 1940876 for BFE and 1940919 for BFH, each carrying its own
                ' value. For example, BFE 0 and BFH 1 yields 270393 then 270408. Any other
                ' combination, including values other than 0 or 1, falls to the single 270408 row.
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

        ' testAlpha is formatted with alphaFormat, while the information levels below
        ' use infoFormat.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(testAlpha, alphaFormat), 0, report, "", 0)
        ' finalPower goes in as a raw Double, unlike testAlpha, so its display depends on the
        ' report's own number handling and the decimals setting applied later.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, finalPower, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, looks(0).Mean2Design, 0, report, "", 0)
        ' Only the first Sig1K element is reported.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, looks(0).Sig1K(0), 0, report, "", 0)
        ' n1 is the only sample size written; n2 is not placed in the report.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, n1, 0, report, "", 0)
        ' The target power line appears only when solveFor is 1.
        If (solveFor = 1) Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetPower, 0, report, "", 0)
        End If
        ' power is written on every call, whatever solveFor is, so with solveFor 1 both the target
        ' and this value appear.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, power, 0, report, "", 0)
        ' At the last stage two rows are written: looks(0).InfoMaxVal(stage) and
        ' looks(stage).InfoMaxVal(stage). Otherwise only the per-stage one is written, under a
        ' different label. With NumStages 3, stage 3 gives two rows and stage 2 gives one.
        ' InfoMaxVal is indexed by stage, so its bounds must cover stage as well.
        If (stage = looks(0).NumStages) Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
        End If

        ' This flag is set on report before the layout call so the settings applied next find it
        ' in place; each column can then show differing decimal counts.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' Layout settings are applied last, after every row for this section has been appended to
        ' report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
