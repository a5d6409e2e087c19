' Builds a design-summary report by appending labelled rows to report through ArgumentBridge, with
' each label fetched from StringTable by a numeric resource ID. The rows go out in a fixed order:
' title, section heading, combo entry, stage count, skipped-look rows, look index, alternative
' hypothesis, boundary names, binding rows, numeric design values and information rows. Which
' boundary rows appear depends on looks(0).GSDesign, version and tails. The routine also changes
' caller state through ByRef: alg and the first LoSpentCum entry of the look at lookIndex are
' zeroed. ApplyReportSettings runs only after every row has been appended.
Imports VB = Microsoft.VisualBasic
Partial Module BoundaryReport4

    ''' <summary>
    ''' Writes the design-summary rows in a fixed order. Design-level fields come from element 0 of
    ''' looks. Only the information value for the look at lookIndex comes from element lookIndex, so lookIndex must be a
    ''' valid index.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef N As Integer, ByRef alpha As Integer, ByRef tails As Integer, ByRef rho As Double, ByRef H0 As Integer, ByRef K As Integer, ByRef delta As Double, ByRef om As Double, ByRef lookIndex As Integer, ByRef alg As Integer, ByRef looks() As DesignModel.LookType, ByRef SS As Double, ByRef version As Integer, ByRef ColName As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        ' Because alg is passed ByRef, the caller's variable is reset to 0 on every call, and
        ' nothing later in this routine reads it.
        alg = 0
        ' This resets the first cumulative lower-spending entry for the look at lookIndex in the caller's array.
        ' LoSpentCum must have at least one element.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        'Write the initial object values to the report spreadsheet
        If N = 1 Then
            ' When N is 1, the title is resource 1940645 on its own. Any other N, including 0 or
            ' negative values, takes the Else branch instead.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ' The title is resource 1940682 with alpha's integer text appended and no separator
            ' added here. For example, alpha = 5 appends "5".
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & alpha.ToString, 0, report)
        End If
        ' The two heading strings are taken from this array by position. Element 0 goes first and
        ' element 1 goes third in the InvokeLateCall arguments.
        Dim SectionTitle() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ' This heading call comes after the title and before the combo entry and all value rows,
        ' so it precedes them in call order.
        Call ArgumentBridge.InvokeLateCall(SectionTitle(0), 0, SectionTitle(1), 0, report)
        ' The whole panelItems array goes to WriteComboEntry with an empty string. Which entries
        ' it reads is decided inside that call.
        Call ArgumentBridge.WriteComboEntry(panelItems, report, "")

        ' The stage count always comes from element 0, even when lookIndex points at a later look.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)

        ' A skipped-look row is written only for a boundary with NumSkipped > 0. BE is checked in
        ' designs 1–6, BH in 3 and 6, BFE in 4–9 and BFH in 6 and 9. Each boundary's text comes
        ' from its own panelItems entry (1058–1061). A GSDesign outside 1–9 writes no row here.
        Select Case looks(0).GSDesign

            ' Designs 1 and 2 run identical code: only BE is checked, under label 1935380. Each
            ' skipped-look row reads Values2(0) of its panelItems entry, so that entry must have
            ' at least one value whenever NumSkipped is positive.
            Case 1
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            Case 2
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
            ' Designs 3 and 6 label the BE row with 1935431 instead of 1935380, and they also
            ' check BH.
            Case 3
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
            ' Designs 4 and 5 are identical, checking BE and then BFE under labels 1935380 and
            ' 1935541.
            Case 4
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 5
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            ' Design 6 is the only case that checks all four boundaries, in the order BE, BH, BFE,
            ' BFH. Its BFE row uses label 1935592 rather than 1935541.
            Case 6
                If looks(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelItems(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelItems(1059).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
            ' Designs 7 and 8 check only BFE. Design 9 checks BFE and BFH with the same labels as
            ' design 6.
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelItems(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelItems(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' lookIndex is written as plain integer text, so lookIndex = 3 gives "3". No formatting
        ' string is applied here.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, lookIndex.ToString, 0, report, "", 0)
        ' The alternative-hypothesis text always comes from element 0, like the other design-level
        ' fields.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ' When version is 0, one name row is written for each boundary the design uses, covering
        ' the same boundary sets as the skipped-look rows. Any nonzero version, negative values
        ' included, writes the single fixed row instead. A GSDesign outside 1–9 with version 0
        ' writes no name row.
        If version = 0 Then
            Select Case looks(0).GSDesign
                Case 1
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 2
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                Case 3
                    ' Designs 3 and 6 label the BE name with 1935794 instead of 1935747, matching
                    ' their different skipped-look label.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                Case 4
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 5
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 6
                    ' Design 6 writes its names in the order BE, BFE, BH, BFH. This differs from
                    ' its skipped-look order, BE, BH, BFE, BFH.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
                Case 7
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 8
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)
                Case 9
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
            End Select
        Else
            ' Both the label and the value of this row are resource strings, so no looks data is
            ' read in this branch.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If

        ' Cases 1 to 3 are empty, so these designs, and any GSDesign outside 1–9, write no binding
        ' row.
        Select Case looks(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                ' A Binding of exactly 0 writes value 270393, and any other value writes 270408.
                ' Designs 5 and 8 repeat this logic unchanged.
                If looks(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 6, 9
                ' When BFE and BFH agree on 0, a single row with label 1940837 is written. When
                ' exactly one of them is 1 and the other is 0, two rows are written: label 1940876
                ' carries BFE's value and label 1940919 carries BFH's value.
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ' Every pair not matched above falls through to this single 270408 row. That
                    ' includes both being 1 and any value other than 0 or 1. For example, BFE = 2
                    ' with BFH = 0 lands here.
                    Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        ' SS is formatted with ColName before it is written. om, the two means and H0 are passed
        ' unformatted.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(SS, ColName), 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, om, 0, report, "", 0)
        ' Both design means are read from element 0, whatever lookIndex is.
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1043073), 0, looks(0).Mean1Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1045803), 0, looks(0).Mean2Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, H0, 0, report, "", 0)

        ' The rho row is written only when tails is exactly 1. With tails = 2, for example, delta
        ' follows H0 directly.
        If tails = 1 Then
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, rho, 0, report, "", 0)
        End If

        Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, delta, 0, report, "", 0)

        ' At the final stage two rows are written: one from element 0 and one from element lookIndex,
        ' both at index lookIndex. Before the final stage only the element-lookIndex row is written. InfoMaxVal
        ' must have at least lookIndex+1 entries in every element read.
        If lookIndex = looks(0).NumStages Then
            ' The final-stage case needs looks to have at least NumStages+1 elements. For example,
            ' NumStages = 3 and lookIndex = 3 writes looks(0).InfoMaxVal(3) under 1941379, then
            ' looks(3).InfoMaxVal(3) under 1941436.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(looks(0).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        Else
            ' For a look before the final stage, such as lookIndex = 1 with NumStages = 3, only
            ' looks(1).InfoMaxVal(1) is written, under label 1941497. Element 0's value is not
            ' written here.
            Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        End If

        'allow variable decimals for information levels
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' The settings are applied after every row has been appended and after
        ' VariableDecimalsWithinColumns is set. All arguments after report are fixed literals, so
        ' every report produced here gets the same layout values.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
