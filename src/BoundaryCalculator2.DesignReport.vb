' Writes a design summary for one stage of a multi-stage design into the report held by HelpType,
' using ArgumentBridge calls with labels looked up in StringTable by numeric key. Values come from
' the design records in GSI, from the simulation arguments and from ReportPanel. It first sets a
' title, then writes a header and a combo entry. After that it appends label/value rows in a fixed
' order: stage count, skipped-look rows, stage, alternative, NIM, boundary names, binding rows,
' then numeric results. GSDesign decides which of the BE, BH, BFE and BFH boundary sets contribute
' rows, and the layout settings are applied last.
Imports Pass2023.Enums

Partial Module BoundaryCalculator2
    ''' <summary>
    ''' Every argument is ByRef, but only Temp and one element inside GSI are written here; the rest
    ''' are only read. GSDesign values 1 to 9 select rows, and any other value writes no skipped,
    ''' name or binding rows. IStage must be a valid index into both GSI and InfoMaxVal.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef Index As Integer, ByRef J As Integer, ByRef Simulate As Integer, ByRef EffSizeSim As Double, ByRef N1Sim As Integer, ByRef N2Sim As Integer, ByRef AlphaSim As Double, ByRef BetaSim As Double, ByRef IStage As Integer, ByRef K5 As Integer, ByRef Temp As Integer, ByRef GSI() As DesignModel.LookType, ByRef RejK As Double, ByRef GSDone As Integer, ByRef CRF As String, ByRef BRF As String, ByRef ReportMode() As PanelObjects.RulerType, ByRef ReportPanel() As PanelObjects.PanelObjType, ByRef HelpType As PanelObjects.HeType)

        'Create report
        '-------------
        'Compute
        Temp = 0
        ' Together with clearing Temp above, this zeroes the first cumulative entry of BE in the
        ' record for the reported stage, and both changes reach the caller. Most rows below read
        ' GSI(0) instead, the shared design record.
        GSI(IStage).BE.LoSpentCum(0) = 0

        'Outcome
        '-------
        If Index = 1 Then
            ' Index 1 gets a fixed title, while any other Index uses a second title with J
            ' appended as text; for example, J = 3 gives that title followed by "3".
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, HelpType)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & J.ToString(), 0, HelpType)
        End If

        'Design params
        '-------------
        Dim Table5R() As String = New String() {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}

        ' The two header strings are passed as paired text arguments, with zero in each numeric
        ' slot.
        ArgumentBridge.InvokeLateCall(Table5R(0), 0, Table5R(1), 0, HelpType)

        ' Writes the combo entry from ReportPanel with an empty string argument.
        ArgumentBridge.WriteComboEntry(ReportPanel, HelpType, "")

        ' Each AppendNumberedValues call adds one row with the resource label first and the value
        ' third, and rows appear in call order. The trailing "" and 0 are the same in every call
        ' in this method.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, GSI(0).NumStages.ToString, 0, HelpType, "", 0)

        ' A skipped-look row is written only when a boundary set's NumSkipped is above zero,
        ' showing Values2(0) of panel 1058 for BE, 1059 for BH, 1060 for BFE or 1061 for BFH.
        ' Designs 1 and 2 check BE, 7 and 8 check BFE, 3 checks BE and BH, 4 and 5 check BE and
        ' BFE, 9 checks BFE and BFH, and 6 checks all four.
        Select Case GSI(0).GSDesign
            Case 1
                If GSI(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
            Case 2
                If GSI(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
            Case 3
                If GSI(0).BE.NumSkipped > 0 Then
                    ' Designs 3 and 6 use different label keys for BE and BFE than the designs
                    ' with fewer sets, so labels depend on the design as well as on the set.
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, ReportPanel(1059).Values2(0), 0, HelpType, "", 0)
                End If
            Case 4
                If GSI(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
            Case 5
                If GSI(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
            Case 6
                If GSI(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, ReportPanel(1058).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, ReportPanel(1059).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, ReportPanel(1061).Values2(0), 0, HelpType, "", 0)
                End If
            Case 7
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
            Case 8
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
            Case 9
                If GSI(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, ReportPanel(1060).Values2(0), 0, HelpType, "", 0)
                End If
                If GSI(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, ReportPanel(1061).Values2(0), 0, HelpType, "", 0)
                End If
        End Select
        ' Stage number, alternative text and NIM come first among the rows written for every
        ' design.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, IStage.ToString, 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, GSI(0).AltHypoStr, 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, GSI(0).NIM, 0, HelpType, "", 0)

        ' When GSDone is 0, one row names each boundary set the design uses, following the same
        ' design grouping as the skipped-look rows. Any other GSDone writes a single fixed
        ' label/value pair in place of all name rows.
        If GSDone = 0 Then

            Select Case GSI(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, GSI(0).BH.Name, 0, HelpType, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, GSI(0).BE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, GSI(0).BH.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, GSI(0).BFH.Name, 0, HelpType, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, GSI(0).BFE.Name, 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, GSI(0).BFH.Name, 0, HelpType, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1953401), 0, HelpType, "", 0)
        End If
        ' Designs 1 to 3 write no binding row. Designs 4, 5, 7 and 8 look only at BFE.Binding,
        ' where 0 picks value string 270393 and any other value picks 270408.
        Select Case GSI(0).GSDesign
            Case 1

            Case 2

            Case 3

            Case 4, 7
                If GSI(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HelpType, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HelpType, "", 0)
                End If
            Case 5, 8
                If GSI(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HelpType, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HelpType, "", 0)
                End If
            ' Designs 6 and 9 combine both flags. When both are 0, one row under the shared label
            ' is written. When one is 0 and the other is 1, two rows under separate labels carry
            ' each set's own value.
            Case 6, 9
                If GSI(0).BFE.Binding = 0 And GSI(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HelpType, "", 0)
                ElseIf GSI(0).BFE.Binding = 0 And GSI(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, HelpType, "", 0)
                ElseIf GSI(0).BFE.Binding = 1 And GSI(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, HelpType, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, HelpType, "", 0)
                Else ' .BFE.Binding = 1 And .BFH.Binding = 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HelpType, "", 0)
                End If
        End Select
        ' RejK is formatted with CRF, while the InfoMaxVal rows below use BRF. BetaSim, the means,
        ' Sig1K(0), N1Sim, EffSizeSim and AlphaSim are passed unformatted.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(RejK, CRF), 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, BetaSim, 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1140104), 0, GSI(0).Mean1Design, 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1278997), 0, GSI(0).Mean2Design, 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921204), 0, GSI(0).Sig1K(0), 0, HelpType, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, N1Sim, 0, HelpType, "", 0)
        ' The effect size row appears only when Simulate is exactly 1, so any other value leaves
        ' it out.
        If Simulate = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, EffSizeSim, 0, HelpType, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, AlphaSim, 0, HelpType, "", 0)

        ' At the last stage, two rows compare InfoMaxVal(IStage) from GSI(0) and from GSI(IStage).
        ' At an earlier stage only the GSI(IStage) value appears, under its own label; for
        ' example, NumStages 4 with IStage 2 gives one row.
        If IStage = GSI(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(GSI(0).InfoMaxVal(IStage), BRF), 0, HelpType, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(GSI(IStage).InfoMaxVal(IStage), BRF), 0, HelpType, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(GSI(IStage).InfoMaxVal(IStage), BRF), 0, HelpType, "", 0)
        End If

        ' This flag on the report is set before the layout settings are applied below.
        HelpType.AutoReport.VariableDecimalsWithinColumns = True

        ' Applied after all rows are written, with left layout, the Minus1 decimal kind, Kind0
        ' title, double precision and a fixed list of single-precision spacing values.
        ArgumentBridge.ApplyReportSettings(HelpType, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
