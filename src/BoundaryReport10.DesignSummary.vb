Partial Module BoundaryReport10
#Region "Boundary"
    ''' <summary>
    ''' Writes one boundary-crossing report section into Bd. m(0) holds the design-wide settings and
    ''' m(B) the entry for look B, so m must have at least B + 1 entries. All arguments are ByRef,
    ''' so the assignments to Q and m(B) below are visible to the caller.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef GSP As Integer, ByRef st As Integer, ByRef c As Integer, ByRef Eff As Double, ByRef NumPlatformsOrEndpoints As Integer, ByRef TestType As Integer, ByRef AB As Double, ByRef al As Double, ByRef B As Integer, ByRef Q As Integer, ByRef m() As LookType, ByRef dist As Double, ByRef S As Integer, ByRef Mean1Design As String, ByRef Mean2Design As String, ByRef R() As RulerType, ByRef SG() As PanelObjType, ByRef Bd As HeType)
        ' Q is ByRef, so the caller always gets 0 back.
        Q = 0
        ' Clears the first cumulative entry for look B before the report is built, which also
        ' changes the caller's array.
        m(B).BE.LoSpentCum(0) = 0
        ' Only GSP = 1 gives the plain title. Any other value adds the substitute-hypothesis
        ' number st to the title.
        If GSP = 1 Then
            ArgumentBridge.SetReportTitle("Boundary Crossing Probabilities", 0, Bd)
        Else
            ArgumentBridge.SetReportTitle("Boundary Crossing Probabilities Under Substitute Hypothesis " & st.ToString, 0, Bd)
        End If
        Dim cols() As String = {"No.", "Alpha Spent"}
        ArgumentBridge.InvokeLateCall(cols(0), 0, cols(1), 0, Bd)
        ArgumentBridge.WriteComboEntry(SG, Bd, "")
        ArgumentBridge.AppendNumberedValues("Number of Stages:", 0, m(0).NumStages.ToString, 0, Bd, "", 0)
        ' The design code decides which boundaries exist (BE, BH, BFE, BFH). Each boundary's
        ' skipped-look line is written only when it has skipped looks. SG indices 1058 to 1061
        ' pair with BE, BH, BFE and BFH in that order. Designs 3, 6 and 9 use different label
        ' resources from the others.
        Select Case m(0).GSDesign
            Case 1
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, SG(1058).Values2(0), 0, Bd, "", 0)
            Case 2
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, SG(1058).Values2(0), 0, Bd, "", 0)
            Case 3
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, SG(1058).Values2(0), 0, Bd, "", 0)
                If m(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, SG(1059).Values2(0), 0, Bd, "", 0)
            Case 4
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, SG(1058).Values2(0), 0, Bd, "", 0)
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, SG(1060).Values2(0), 0, Bd, "", 0)
            Case 5
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, SG(1058).Values2(0), 0, Bd, "", 0)
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, SG(1060).Values2(0), 0, Bd, "", 0)
            Case 6
                If m(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, SG(1058).Values2(0), 0, Bd, "", 0)
                If m(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, SG(1059).Values2(0), 0, Bd, "", 0)
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, SG(1060).Values2(0), 0, Bd, "", 0)
                If m(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, SG(1061).Values2(0), 0, Bd, "", 0)
            Case 7
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, SG(1060).Values2(0), 0, Bd, "", 0)
            Case 8
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, SG(1060).Values2(0), 0, Bd, "", 0)
            Case 9
                If m(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, SG(1060).Values2(0), 0, Bd, "", 0)
                If m(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, SG(1061).Values2(0), 0, Bd, "", 0)
        End Select
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, B.ToString, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, m(0).AltHypoStr, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, m(0).NIM, 0, Bd, "", 0)
        ' With S = 0 each boundary in the design is listed by name. Any other S gives a single
        ' generic "Boundary" entry instead.
        If S = 0 Then
            Select Case m(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, m(0).BE.Name, 0, Bd, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, m(0).BE.Name, 0, Bd, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, m(0).BE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, m(0).BH.Name, 0, Bd, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, m(0).BE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, m(0).BFE.Name, 0, Bd, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, m(0).BE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, m(0).BFE.Name, 0, Bd, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, m(0).BE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, m(0).BFE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, m(0).BH.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, m(0).BFH.Name, 0, Bd, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, m(0).BFE.Name, 0, Bd, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, m(0).BFE.Name, 0, Bd, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, m(0).BFE.Name, 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, m(0).BFH.Name, 0, Bd, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, "Boundary", 0, Bd, "", 0)
        End If
        ' Designs 1 to 3 write no type line. Designs 4/7 and 5/8 look only at BFE.Binding, and 6/9
        ' combine BFE and BFH. A binding of 0 reads "Superiority" and anything else
        ' "Non-Inferiority". For example, design 6 with BFE.Binding = 1 and BFH.Binding = 0 writes
        ' two lines, "Non-Inferiority" then "Superiority".
        Select Case m(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If m(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, Bd, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, Bd, "", 0)
                End If
            Case 5, 8
                If m(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, Bd, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, Bd, "", 0)
                End If
            Case 6, 9
                ' The final Else catches both bindings equal to 1 and any pair that matches none
                ' of the branches above. For example, BFE = 2 and BFH = 0 reports a single
                ' "Non-Inferiority" line.
                If m(0).BFE.Binding = 0 And m(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Superiority", 0, Bd, "", 0)
                ElseIf m(0).BFE.Binding = 0 And m(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, "Superiority", 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, "Non-Inferiority", 0, Bd, "", 0)
                ElseIf m(0).BFE.Binding = 1 And m(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, "Non-Inferiority", 0, Bd, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, "Superiority", 0, Bd, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, "Non-Inferiority", 0, Bd, "", 0)
                End If
        End Select
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, ValueFormatter.FormatValue(dist, Mean1Design), 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, al, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126344), 0, m(0).Mean1Design, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(126217), 0, m(0).Mean2Design, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, NumPlatformsOrEndpoints, 0, Bd, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, TestType, 0, Bd, "", 0)
        ' The Eff line appears only when c is exactly 1.
        If c = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, Eff, 0, Bd, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, AB, 0, Bd, "", 0)
        ' At the last stage the asymptotic value from m(0) is also written, ahead of the per-look
        ' value. Both read InfoMaxVal(B), so that array must reach index B.
        If B = m(0).NumStages Then
            ArgumentBridge.AppendNumberedValues("Asymptotic Information", 0, ValueFormatter.FormatValue(m(0).InfoMaxVal(B), Mean2Design), 0, Bd, "", 0)
            ArgumentBridge.AppendNumberedValues("Information", 0, ValueFormatter.FormatValue(m(B).InfoMaxVal(B), Mean2Design), 0, Bd, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues("Information", 0, ValueFormatter.FormatValue(m(B).InfoMaxVal(B), Mean2Design), 0, Bd, "", 0)
        End If
        ' Lets rows in the same column show different numbers of decimals.
        Bd.AutoReport.VariableDecimalsWithinColumns = True
        ArgumentBridge.ApplyReportSettings(Bd, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
#End Region
End Module
