' Builds a "Parameters" section of a report on oForm as rows of labels and values, then applies
' the report layout. The design code in AOWork(0).GSDesign (1 to 9) decides which futility, rate
' and binding rows appear, and codes outside that range add none of them. Settings shared across
' stages come from AOWork(0), while stage values come from AOWork(CurrentStage) and the caller's
' scalar arguments. Before any row is written it zeroes AddNumSpents and the current stage's first
' LoSpentCum entry, and the caller sees both changes. The title is set first and the layout
' settings are applied last, after every row.
Partial Module BoundaryCalculator3
    ''' <summary>
    ''' CurrentStage must be a valid index into AOWork and into the InfoMaxVal array it reads.
    ''' Depending on the design code, SpreadLookup must reach at least index 1058, and up to 1061.
    ''' </summary>
    Private Sub WriteDesignSection(ByRef ToneExists1 As Integer, ByRef ToneExists2 As Integer, ByRef ToneExists3 As Integer, ByRef H1 As Double, ByRef I1 As Integer, ByRef I2 As Integer, ByRef H2 As Double, ByRef H3 As Double, ByRef CurrentStage As Integer, ByRef AddNumSpents As Integer, ByRef AOWork() As DesignModel.LookType, ByRef AddSumPreviousSpent1 As Double, ByRef NumAnalyses As Integer, ByRef AlphaName As String, ByRef BetaName As String, ByRef RulerFinal() As PanelObjects.RulerType, ByRef SpreadLookup() As PanelObjects.PanelObjType, ByRef oForm As PanelObjects.HeType)
        Dim SArray() As String

        ' Here we set sums etc to 0
        AddNumSpents = 0
        ' Only element 0 of this stage's LoSpentCum is cleared. Because AOWork is passed ByRef and
        ' indexed in place, the caller's array holds the zero after return.
        AOWork(CurrentStage).BE.LoSpentCum(0) = 0.0#

        ' A value of exactly 1 gives the plain title, and any other value adds the look number.
        ' For example, ToneExists1 = 0 and ToneExists2 = 3 give "Parameters at look 3".
        If ToneExists1 = 1 Then
            ArgumentBridge.SetReportTitle("Parameters", 0, oForm)
        Else
            ArgumentBridge.SetReportTitle("Parameters at look " + ToneExists2.ToString, 0, oForm)
        End If

        ' Dim words(1) makes two slots, indexes 0 and 1. SArray then points at this same array, so
        ' SArray(0) and SArray(1) are the two strings set here.
        Dim words(1) As String
        words(0) = "Null"
        words(1) = "NullStart"
        SArray = words

        ' This call and the combo entry are made before any parameter row, so they run right after
        ' the title.
        ArgumentBridge.InvokeLateCall(SArray(0), 0, SArray(1), 0, oForm)
        ArgumentBridge.WriteComboEntry(SpreadLookup, oForm, "")
        ArgumentBridge.AppendNumberedValues("Number of stages (K)", 0, AOWork(0).NumStages.ToString(), 0, oForm, "", 0)

        ' A futility row is added only when that boundary's NumSkipped is above zero. The lookup
        ' index is fixed per boundary: BE uses 1058, BH uses 1059, BFE uses 1060 and BFH uses
        ' 1061. The value shown is always Values2(0) of that entry.
        Select Case AOWork(0).GSDesign
            Case 1
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Futility", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
            Case 2
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Futility", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
            ' Designs 3 and 6 label their rows separately for H1 and H2. The other designs use
            ' single labels, except design 9, which uses H1/H2 labels only for its upper rows.
            Case 3
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Lower Futility for H1", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Lower Futility for H2", 0, SpreadLookup(1059).Values2(0), 0, oForm, "", 0)
                End If
            Case 4
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Futility", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
            Case 5
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Futility", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
            Case 6
                If AOWork(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Lower Futility for H1", 0, SpreadLookup(1058).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Lower Futility for H2", 0, SpreadLookup(1059).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility for H1", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility for H2", 0, SpreadLookup(1061).Values2(0), 0, oForm, "", 0)
                End If
            Case 7
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
            Case 8
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
            Case 9
                If AOWork(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility for H1", 0, SpreadLookup(1060).Values2(0), 0, oForm, "", 0)
                End If
                If AOWork(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility for H2", 0, SpreadLookup(1061).Values2(0), 0, oForm, "", 0)
                End If
        End Select

        ' This row shows the current stage number as text.
        ArgumentBridge.AppendNumberedValues("Alternative", 0, CurrentStage.ToString(), 0, oForm, "", 0)

        ArgumentBridge.AppendNumberedValues("Alternative Hypothesis", 0, AOWork(0).AltHypoStr, 0, oForm, "", 0)

        ' Add Noninferiority margin.
        ArgumentBridge.AppendNumberedValues("Noninferiority Margin", 0, AOWork(0).NIM, 0, oForm, "", 0)

        ' When NumAnalyses is exactly 0, each design lists the Name of each boundary it uses, with
        ' BE/BH as Trt 2 and BFE/BFH as Trt 3. Any other value, negative ones included, writes one
        ' fixed note row instead.
        If NumAnalyses = 0 Then
            Select Case AOWork(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 H1 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 H2 ()", 0, AOWork(0).BH.Name, 0, oForm, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 H1 ()", 0, AOWork(0).BE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 H1 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 2 H2 ()", 0, AOWork(0).BH.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 H2 ()", 0, AOWork(0).BFH.Name, 0, oForm, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 H1 ()", 0, AOWork(0).BFE.Name, 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Rate at Trt 3 H2 ()", 0, AOWork(0).BFH.Name, 0, oForm, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues("Rate at Treatments ()", 0, "Note: Binding/Non-binding indicators are in effect (Disregard last note in power analysis output)", 0, oForm, "", 0)
        End If

        ' Designs 1 to 3 add no binding row. Designs 4, 5, 7 and 8 look only at BFE: 0 prints
        ' "Binding", and any other value prints "Non-Binding".
        Select Case AOWork(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If (AOWork(0).BFE.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Binding", 0, oForm, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Non-Binding", 0, oForm, "", 0)
                End If
            Case 5, 8
                If (AOWork(0).BFE.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Binding", 0, oForm, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Non-Binding", 0, oForm, "", 0)
                End If
            ' Both flags at 0 give one "Binding" row, and a 0/1 mix gives separate H1 and H2 rows.
            ' Everything else falls to the last branch. For example, BFE = 0 with BFH = 2 matches
            ' none of the first three tests and prints a single "Non-Binding" row.
            Case 6, 9
                If (AOWork(0).BFE.Binding = 0 And AOWork(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Binding", 0, oForm, "", 0)
                ElseIf (AOWork(0).BFE.Binding = 0 And AOWork(0).BFH.Binding = 1) Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary H1", 0, "Binding", 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary H2", 0, "Non-Binding", 0, oForm, "", 0)
                ElseIf (AOWork(0).BFE.Binding = 1 And AOWork(0).BFH.Binding = 0) Then
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary H1", 0, "Non-Binding", 0, oForm, "", 0)
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary H2", 0, "Binding", 0, oForm, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues("Upper Futility Boundary", 0, "Non-Binding", 0, oForm, "", 0)
                End If
        End Select


        ' str and Size are passed as the label and the second argument of the next call. Size is
        ' never changed, so it is 0 like the literal used in every other row.
        Dim str As String = "Alternative Information at Each Stage"
        Dim Size As Integer = 0

        ' The value is formatted with AlphaName before it is added. The later information rows use
        ' BetaName instead.
        ArgumentBridge.AppendNumberedValues(str, Size, NumberFormatter.FormatValue(AddSumPreviousSpent1, AlphaName), 0, oForm, "", 0)
        ArgumentBridge.AppendNumberedValues("Mean 1 under Ha at Each Stage ", 0, H3, 0, oForm, "", 0)

        ArgumentBridge.AppendNumberedValues("Mean 1 under H0", 0, AOWork(0).Mean1Design, 0, oForm, "", 0)
        ArgumentBridge.AppendNumberedValues("Mean 2 under H0", 0, AOWork(0).Mean2Design, 0, oForm, "", 0)

        ' The sample sizes are passed as integers, while power and means are passed as doubles.
        ' Each value goes to the same overloaded call without being formatted here.
        ArgumentBridge.AppendNumberedValues("Sample Size Trt 1", 0, I1, 0, oForm, "", 0)
        ArgumentBridge.AppendNumberedValues("Sample Size Trt 2", 0, I2, 0, oForm, "", 0)
        ' The Trt 1 power row appears only when ToneExists3 is exactly 1. The general "Actual
        ' Power" row that follows is always written.
        If ToneExists3 = 1 Then
            ArgumentBridge.AppendNumberedValues("Actual Power at Trt 1", 0, H1, 0, oForm, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues("Actual Power", 0, H2, 0, oForm, "", 0)

        ' At the last stage two rows are written. The first reads InfoMaxVal(CurrentStage) from
        ' AOWork(0), and the second reads it from AOWork(CurrentStage). At earlier stages only the
        ' second value is shown, under the plain label "Information".
        If CurrentStage = AOWork(0).NumStages Then
            ArgumentBridge.AppendNumberedValues("Maximum Information", 0, NumberFormatter.FormatValue(AOWork(0).InfoMaxVal(CurrentStage), BetaName), 0, oForm, "", 0)

            ArgumentBridge.AppendNumberedValues("Actual Information", 0, NumberFormatter.FormatValue(AOWork(CurrentStage).InfoMaxVal(CurrentStage), BetaName), 0, oForm, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues("Information", 0, NumberFormatter.FormatValue(AOWork(CurrentStage).InfoMaxVal(CurrentStage), BetaName), 0, oForm, "", 0)
        End If
        ' This flag is set before ApplyReportSettings is called, and that call comes after every
        ' row has been appended.
        oForm.AutoReport.VariableDecimalsWithinColumns = True
        ArgumentBridge.ApplyReportSettings(oForm, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
