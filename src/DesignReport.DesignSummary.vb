' Writes one stage's summary into a report object as label/value rows. Each label comes from
' StringTable by a numeric resource id, and each row is added through an ArgumentBridge call.
' Design-wide settings are read from Look(0), stage results from Look(iStageIndex), and the
' remaining values come in as scalar arguments. The GSDesign code of Look(0) decides which
' boundary rows appear: skip counts, names and binding. The rows are added in one fixed sequence,
' and a single settings call then closes the report, while ii and
' Look(iStageIndex).BE.LoSpentCum(0) are overwritten as side effects visible to the caller.
Imports System.Math
Imports System.Data.OleDb
Imports CSUtilities

Partial Module DesignReport

    '*******************************************************************************************************
    '*
    '*    Writes the design summary of one stage of a group-sequential design
    '*    to the report.
    '*
    '*******************************************************************************************************

    Private Sub WriteStageReport(ByRef nIterations As Integer, ByRef Iter As Integer, ByRef DesignForm As Integer, ByRef AllocUB As Double, ByRef nLooksAfterInterim As Integer, ByRef jPowerFamily As Integer, ByRef TmpPower As Double, ByRef OddsR As Double, ByRef iStageIndex As Integer, ByRef ii As Integer, ByRef Look As DesignModel.LookType(), ByRef TmpAlpha As Double, ByRef iPowerFamilyIndex As Integer, ByRef ny As Double, ByRef nComp As Integer, ByRef nPaired As Double, ByRef TotalSamples As Double, ByRef ElapsedSamples As Double, ByRef MaxDelta As Double, ByRef TmpDelta As Double, ByRef AlphaName As String, ByRef DeltaUnits As String, ByRef rulers As PanelObjects.RulerType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef report As PanelObjects.HeType)


        ' ii is passed ByRef, so this reset to zero reaches the caller's variable; the rest of the
        ' method does not read or change ii again.
        ii = 0
        ' Zeroes the first cumulative entry of the stage's BE LoSpentCum array inside the caller's
        ' Look data, before any row is written, so code reading that array afterwards sees 0 at
        ' index 0.
        Look(iStageIndex).BE.LoSpentCum(0) = 0


        ' A single iteration gets a plain title; otherwise the title text is followed by the
        ' iteration number, e.g. Iter = 3 appends "3" to the resource string.
        If nIterations = 1 Then
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & Iter.ToString, 0, report)
        End If

        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(124842), 0, StringTable.GetResourceString(281129), 0, report)

        Call ArgumentBridge.WriteComboEntry(panelItems, report, "")

        ' Design-wide facts such as the stage count are always read from element 0 of Look, not
        ' from the element of the stage being reported.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, Look(0).NumStages.ToString, 0, report, "", 0)


        'Skip Info
        Select Case Look(0).GSDesign
            ' GSDesign decides which boundaries exist: BE, BH, BFE and BFH, whose skipped-look
            ' text is in panelItems(1058) to (1061) in that order. A row is written only when
            ' that boundary skips at least one look. A GSDesign outside 1 to 9 writes no skip
            ' rows.
            Case 1
                If (Look(0).BE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If (Look(0).BE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 3
                If (Look(0).BE.NumSkipped > 0) Then
                    ' Designs that also carry an H-side boundary (codes 3, 6 and 9) use a separate
                    ' set of label resources for their BE and BFE rows, distinct from the labels
                    ' used by codes 1, 2, 4, 5, 7 and 8.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BH.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
            Case 4
                If (Look(0).BE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If (Look(0).BE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 6
                If (Look(0).BE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BH.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BFH.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
            Case 7
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If (Look(0).BFE.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If (Look(0).BFH.NumSkipped > 0) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' The stage number is printed exactly as passed in, so stage 2 prints "2"; it is also the
        ' index used below for the stage's own Look entry and InfoMaxVal element.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, iStageIndex.ToString, 0, report, "", 0)


        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, Look(0).AltHypoStr, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, Look(0).NIM, 0, report, "", 0)
        ' With iPowerFamilyIndex at 0, one name row is written per boundary that the design code
        ' has, following the same label split as the skip rows; code 6, for example, writes BE,
        ' BFE, BH, BFH in that order. Any other index replaces all the name rows with one fixed
        ' label/text pair, and a GSDesign outside 1 to 9 writes no name row.
        If (iPowerFamilyIndex = 0) Then
            Select Case Look(0).GSDesign
                Case 1
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, report, "", 0)
                Case 2
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, report, "", 0)
                Case 3
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Look(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Look(0).BH.Name, 0, report, "", 0)
                Case 4
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, report, "", 0)
                Case 5
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Look(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, report, "", 0)
                Case 6
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Look(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Look(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Look(0).BH.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Look(0).BFH.Name, 0, report, "", 0)
                Case 7
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, report, "", 0)
                Case 8
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Look(0).BFE.Name, 0, report, "", 0)
                Case 9
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Look(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Look(0).BFH.Name, 0, report, "", 0)

            End Select
        Else
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If

        ' Binding rows exist only for designs with a futility boundary. Codes 1 to 3, and codes
        ' outside 1 to 9, fall through and write nothing here.
        Select Case Look(0).GSDesign

            Case 1, 2, 3

            Case 4, 7

                ' Only the value 0 selects the first text; any other Binding value, not just 1,
                ' selects the second.
                If Look(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            Case 5, 8

                If Look(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            Case 6, 9

                ' Codes 6 and 9 combine BFE and BFH binding. Matching zeros give one shared row,
                ' and each mixed 0/1 pair gives two separate rows; e.g. BFE = 1 and BFH = 0 gives
                ' the first row the 270408 text and the second the 270393 text. Every other pair,
                ' including values other than 0 and 1, falls to the Else branch and gives one
                ' shared row with the 270408 text.
                If ((Look(0).BFE.Binding = 0) And (Look(0).BFH.Binding = 0)) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf ((Look(0).BFE.Binding = 0) And (Look(0).BFH.Binding = 1)) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)

                ElseIf ((Look(0).BFE.Binding = 1) And (Look(0).BFH.Binding = 0)) Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        ' Alpha is the only value here passed through ValueFormatter, with AlphaName as the format
        ' key; the odds ratio, means, MaxDelta and ny that follow are handed over as raw numbers.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, _
        ValueFormatter.FormatValue(TmpAlpha, AlphaName), 0, report, "", 0)

        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, OddsR, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941036), 0, Look(0).Mean1Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941067), 0, Look(0).Mean2Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1165689), 0, MaxDelta, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941110), 0, ny, 0, report, "", 0)
        ' With nComp = 0 an extra paired-count row goes before the total; any nonzero nComp writes
        ' only the total, so the total row appears in both cases.
        If (nComp = 0) Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941145), 0, nPaired, 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, TotalSamples, 0, report, "", 0)
        Else
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, TotalSamples, 0, report, "", 0)
        End If
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941231), 0, ElapsedSamples, 0, report, "", 0)
        ' nLooksAfterInterim is written as a plain number with no formatting or range check.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, nLooksAfterInterim, 0, report, "", 0)
        ' The AllocUB row is optional and appears only for DesignForm 1; every other form omits it
        ' without writing a placeholder.
        If (DesignForm = 1) Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, AllocUB, 0, report, "", 0)
        End If

        ' Power is written raw after all sample-size rows, whatever the power family index was.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, TmpPower, 0, report, "", 0)

        ' The last stage (iStageIndex equal to NumStages) writes two information rows, both
        ' indexed by iStageIndex. For example, NumStages = 3 and stage 3 print
        ' Look(0).InfoMaxVal(3) and Look(3).InfoMaxVal(3). Both Look and each InfoMaxVal array
        ' therefore need at least iStageIndex + 1 elements, or the access throws.
        If (iStageIndex = Look(0).NumStages) Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, ValueFormatter.FormatValue(Look(0).InfoMaxVal(iStageIndex), DeltaUnits), 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, ValueFormatter.FormatValue(Look(iStageIndex).InfoMaxVal(iStageIndex), DeltaUnits), 0, report, "", 0)

        Else
            ' Earlier stages print only their own InfoMaxVal entry, under a label different from
            ' the two used for the final stage.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, ValueFormatter.FormatValue(Look(iStageIndex).InfoMaxVal(iStageIndex), DeltaUnits), 0, report, "", 0)
        End If

        ' This flag is set directly on the report's AutoReport object as the last change before
        ' the settings call.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' Runs once, after every row for the stage has been added. Apart from report, all its
        ' arguments are constants, so each stage report gets the same layout, decimal kind, title
        ' kind, precision and numeric sizes whatever the design code or stage.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _
        Pass2023.Enums._Precision.[Double], 1, 0.25F, 0.5F, 1, _
        0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, _
        0.25F, 0.5F, 0.5F)


    End Sub


End Module
