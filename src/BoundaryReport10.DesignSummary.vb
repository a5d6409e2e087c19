' Builds one boundary-crossing report section for a multi-stage design. It writes a title, column
' headings and a series of labelled rows into a report object through ArgumentBridge, then applies
' fixed layout settings. The single routine reads design-wide settings from looks(0) and the
' reported look's values from looks(lookIndex). It picks rows by looks(0).GSDesign and by the GSP,
' S and c arguments. Before writing, it resets Q and the first cumulative entry of the current
' look, and rows appear in the order the calls are made, so reordering calls reorders the report.
Partial Module BoundaryReport10
#Region "Boundary"
    ''' <summary>
    ''' Writes one boundary-crossing report section into report. looks(0) holds the design-wide settings and
    ''' looks(lookIndex) the entry for the look at lookIndex, so looks must have at least lookIndex + 1 entries. All arguments are ByRef,
    ''' so the assignments to Q and looks(lookIndex) below are visible to the caller.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef GSP As Integer, ByRef st As Integer, ByRef c As Integer, ByRef Eff As Double, ByRef NumPlatformsOrEndpoints As Integer, ByRef TestType As Integer, ByRef AB As Double, ByRef al As Double, ByRef lookIndex As Integer, ByRef Q As Integer, ByRef looks() As LookType, ByRef dist As Double, ByRef S As Integer, ByRef Mean1Design As String, ByRef infoFormat As String, ByRef rulers() As RulerType, ByRef panel() As PanelObjType, ByRef report As HeType)
        ' Q is reset to 0 here and nothing else in the routine assigns it, so the caller always
        ' gets 0 back through the ByRef argument.
        Q = 0
        ' Clears the first cumulative entry for the look at lookIndex before the report is built, which also
        ' changes the caller's array.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Only GSP = 1 gives the plain title. Any other value, including 0, appends st to the
        ' title, so st = 2 gives a title ending in "Hypothesis 2".
        If GSP = 1 Then
            ArgumentBridge.SetReportTitle("Boundary Crossing Probabilities", 0, report)
        Else
            ArgumentBridge.SetReportTitle("Boundary Crossing Probabilities Under Substitute Hypothesis " & st.ToString, 0, report)
        End If
        ' The two headings are written after the title and before any row, each passed with a 0
        ' beside it.
        Dim cols() As String = {"No.", "Alpha Spent"}
        ArgumentBridge.InvokeLateCall(cols(0), 0, cols(1), 0, report)
        ArgumentBridge.WriteComboEntry(panel, report, "")
        ' Every row below goes through AppendNumberedValues as a label and value pair. The stage
        ' count comes from looks(0), not from the look being reported.
        ArgumentBridge.AppendNumberedValues("Number of Stages:", 0, looks(0).NumStages.ToString, 0, report, "", 0)
        ' The design code decides which boundaries exist (BE, BH, BFE, BFH). Each boundary's
        ' skipped-look line is written only when it has skipped looks. panel indices 1058 to 1061
        ' pair with BE, BH, BFE and BFH in that order. Designs 3, 6 and 9 use different label
        ' resources from the others.
        Select Case looks(0).GSDesign
            ' Designs 1 and 2 run identical code in all three Select blocks and so produce the
            ' same rows; a change meant for one must be repeated in the other.
            Case 1
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
            Case 3
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, "", 0)
            ' Designs 4 and 5 also share identical code in every Select block, as do designs 7 and
            ' 8, so they need the same paired edits.
            Case 4
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
            ' Design 6 is the only case that can write all four skipped-look rows. Each row reads
            ' element 0 of its panel's Values2, so that array needs at least one element whenever
            ' its boundary has skipped looks.
            Case 6
                If looks(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, "", 0)
                If looks(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, "", 0)
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, "", 0)
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, "", 0)
                If looks(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, "", 0)
        End Select
        ' The printed look number is lookIndex itself, with no shift, so lookIndex 3 appears as 3
        ' even though index 0 of looks holds the design-wide settings.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, lookIndex.ToString, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, report, "", 0)
        ' With S = 0, the rows name each boundary the design uses, following the same
        ' design-to-boundary pattern as the skipped-look block. Any nonzero S replaces them all
        ' with one row whose value is the literal "Boundary".
        If S = 0 Then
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
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, "Boundary", 0, report, "", 0)
        End If
        ' Cases 1, 2 and 3 are empty, so those designs write no binding row. A GSDesign outside 1
        ' to 9 matches no case here or in the earlier Select blocks, so it writes none of the
        ' design-specific rows.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                ' Only a Binding of 0 prints Superiority. Any other value, not just 1, prints
                ' Non-Inferiority.
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, report, "", 0)
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, report, "", 0)
                End If
            Case 6, 9
                ' When both flags match, one row is written under the shared label. In the two
                ' mixed cases, two rows are written, one per flag, under separate labels. The
                ' final Else also catches any pair where a flag is neither 0 nor 1; for example,
                ' BFE 2 with BFH 0 fails all three tests and prints Non-Inferiority.
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, "Superiority", 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, "Non-Inferiority", 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, "Non-Inferiority", 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, "Superiority", 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, report, "", 0)
                End If
        End Select
        ' The Mean1Design argument is used only as the format string for dist. The row two lines
        ' down prints looks(0).Mean1Design, a separate value.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, ValueFormatter.FormatValue(dist, Mean1Design), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, al, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126344), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126217), 0, looks(0).Mean2Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, NumPlatformsOrEndpoints, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, TestType, 0, report, "", 0)
        ' Eff is written only when c = 1. For any other c the row is left out and Eff is not read.
        If c = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, Eff, 0, report, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, AB, 0, report, "", 0)
        ' At the last stage the asymptotic value from looks(0) is also written, ahead of the per-look
        ' value. Both read InfoMaxVal(lookIndex), so that array must reach index lookIndex.
        If lookIndex = looks(0).NumStages Then
            ' For example, with NumStages 3 and lookIndex 3, two information rows are written,
            ' both formatted with infoFormat. With lookIndex 2, only the per-look row appears.
            ArgumentBridge.AppendNumberedValues("Asymptotic Information", 0, ValueFormatter.FormatValue(looks(0).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues("Information", 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues("Information", 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        End If
        ' This flag is set just before ApplyReportSettings, the last call. Every numeric argument
        ' to that call is a constant, so every design gets the same layout regardless of its rows.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
#End Region
End Module
