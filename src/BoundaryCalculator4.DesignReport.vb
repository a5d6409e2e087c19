' Builds one report for a staged design. It resets the row counter and the current stage's first
' cumulative value, sets the title, adds labelled rows through ArgumentBridge, and finally applies
' layout settings. Each label is fetched from StringTable by a numeric ID. Which rows appear
' depends on designs(0).GSDesign, on the NumSkipped, Name and Binding fields of the BE, BH, BFE
' and BFH parts, on labelMode and tailMode, and on whether stage equals the last stage. designs(0)
' supplies the design-wide values and designs(stage) the per-stage maxima, so the array needs at
' least stage + 1 entries.
Partial Module BoundaryCalculator4
''' <summary>
''' Every parameter is ByRef, but only rowCount, report and designs(stage).BE.LoSpentCum(0) are
''' written here. When a skip row is written, panels must reach the indices 1058 to 1061 that belong
''' to that design's parts.
''' </summary>
Private Sub WriteDesignReport(ByRef headingMode As Integer, ByRef designIndex As Integer,
                ByRef tailMode As Integer, ByRef tailValue As Double,
                ByRef countValue As Integer, ByRef extraFlag As Integer,
                ByRef resultValue As Double, ByRef stageValue As Double,
                ByRef stage As Integer, ByRef rowCount As Integer,
                ByRef designs() As DesignModel.LookType,
                ByRef infoValue As Double,
                ByRef labelMode As Integer, ByRef infoFormat As String,
                ByRef maxFormat As String,
                ByRef rulers() As PanelObjects.RulerType,
                ByRef panels() As PanelObjects.PanelObjType,
                ByRef report As PanelObjects.HeType)
        ' Because rowCount is ByRef, the caller sees it reset to zero.
        rowCount = 0
        ' Zeroes the first cumulative entry of the current stage's BE part. Both designs(stage)
        ' and its LoSpentCum array must exist, or this line throws before anything is written to
        ' the report.
        designs(stage).BE.LoSpentCum(0) = 0.0#
        ' Only headingMode 1 gets the fixed title. Every other value, including 0, gets the
        ' numbered title; for example, designIndex 3 appends "3" to the resource text.
        If headingMode = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & designIndex.ToString, 0, report)
        End If
        ' The upper bound 2 - 1 gives a two-element array, indices 0 and 1, each filled just
        ' below.
        Dim s_name(2 - 1) As String
        s_name(0) = StringTable.GetResourceString(124842)
        s_name(1) = StringTable.GetResourceString(281129)
        ' Passes the two looked-up strings, each with a zero numeric argument, to the late call on
        ' the same report.
        Call ArgumentBridge.InvokeLateCall(s_name( _
        0), 0, s_name(1), 0, report)
        Call ArgumentBridge.WriteComboEntry(panels, report, "")
        ' The first data row shows the total stage count from designs(0), converted to text.
        Call ArgumentBridge.AppendNumberedValues( _
            StringTable.GetResourceString(1940743), 0, _
            designs(0).NumStages.ToString, 0, report, "", 0)
        ' Adds one row for each boundary part the design uses whose NumSkipped is positive. The
        ' value is Values2(0) of that part's panel: 1058 for BE, 1059 for BH, 1060 for BFE and
        ' 1061 for BFH. Cases 1 and 2 match, 4 and 5 match, and 7 and 8 match. A GSDesign outside
        ' 1 to 9 adds no skip rows.
        Select Case designs(0).GSDesign
            Case 1
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
            Case 2
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
            ' Cases 3 and 6 use the alternate BE label 1935431 instead of 1935380, paired with the
            ' BH row.
            Case 3
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), _
                     0, report, "", 0)
                End If
            Case 4
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
            Case 5
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
            ' Case 6 checks all four parts, so up to four skip rows appear. Its BFE label is
            ' 1935592 rather than 1935541, as in case 9.
            Case 6
                If designs(0).BE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BFH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), _
                     0, report, "", 0)
                End If
            Case 7
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
            Case 8
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
            ' Case 9 checks only the BFE and BH-free pair, BFE and BFH, with the same labels as
            ' case 6.
            Case 9
                If designs(0).BFE.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), _
                     0, report, "", 0)
                End If
                If designs(0).BFH.NumSkipped > 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), _
                     0, report, "", 0)
                End If
        End Select
        ' Writes the current stage number, not NumStages. The two are compared again near the end.
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1940810), 0, _
            stage.ToString, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1935702), 0, _
             designs(0).AltHypoStr, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1947970), 0, _
             designs(0).NIM, 0, report, "", 0)
        ' With labelMode 0, the names of the parts are listed. The part sets per case match the
        ' skip block, but no NumSkipped filter is applied, so every used part is named. Any other
        ' labelMode writes one fixed row instead.
        If labelMode = 0 Then
            Select Case designs(0).GSDesign
                Case 1
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935747), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                Case 2
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935747), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                Case 3
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935794), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935867), 0, _
                     designs(0).BH.Name, 0, report, "", 0)
                Case 4
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935747), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935940), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                Case 5
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935747), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935940), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                ' Case 6 lists names in the order BE, BFE, BH, BFH, which differs from the skip
                ' block's order BE, BH, BFE, BFH.
                Case 6
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935794), 0, _
                     designs(0).BE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935985), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935867), 0, _
                     designs(0).BH.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1936056), 0, _
                     designs(0).BFH.Name, 0, report, "", 0)
                Case 7
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935940), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                Case 8
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935940), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                Case 9
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1935985), 0, _
                     designs(0).BFE.Name, 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1936056), 0, _
                     designs(0).BFH.Name, 0, report, "", 0)
            End Select
        Else
            ' Any nonzero labelMode replaces all the name rows with this single pair of resource
            ' strings.
            Call ArgumentBridge.AppendNumberedValues _
                            (StringTable.GetResourceString(1936127), 0, _
                                    StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If
        ' Binding rows exist only for GSDesign 4 to 9. The empty cases 1, 2 and 3, and any
        ' unlisted value, add nothing.
        Select Case designs(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                ' Binding 0 selects value text 270393, and any other value selects 270408, under
                ' the shared label 1940837.
                If designs(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 5, 8
                If designs(0).BFE.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                    (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues _
                     (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
            Case 6, 9
                ' Combines both Binding fields. When both are 0, one shared row is written with
                ' 270393. When they are mixed 0 and 1, two rows are written: label 1940876 for BFE
                ' and 1940919 for BFH, each with its own value text. Every other combination, such
                ' as 1 and 1 or 1 and 2, falls to the Else and gives one shared row with 270408.
                If designs(0).BFE.Binding = 0 And designs(0).BFH.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf designs(0).BFE.Binding = 0 And designs(0).BFH.Binding = 1 Then
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf designs(0).BFE.Binding = 1 And designs(0).BFH.Binding = 0 Then
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    Call ArgumentBridge.AppendNumberedValues _
                        (StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If
        End Select

        ' The label and its zero page argument are held in locals, but they are passed exactly as
        ' the literal arguments elsewhere are.
        Dim strPN As String
        strPN = StringTable.GetResourceString(1940962)
        Dim fpage2 As Integer
        fpage2 = 0

        ' infoValue is formatted with infoFormat before it is passed. The values in the following
        ' rows go to AppendNumberedValues unformatted.
        Call ArgumentBridge.AppendNumberedValues _
            (strPN, fpage2, _
             NumberFormatter.FormatValue(infoValue, infoFormat), 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1940987), 0, _
             stageValue, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(86682), 0, _
             designs(0).Mean1Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1157486), 0, _
             designs(0).Mean2Design, 0, report, "", 0)
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1941252), 0, _
             countValue, 0, report, "", 0)
        ' The tail row appears only when tailMode is exactly 1; any other value omits it.
        If tailMode = 1 Then
            Call ArgumentBridge.AppendNumberedValues _
                (StringTable.GetResourceString(1941305), 0, _
                 tailValue, 0, report, "", 0)
        End If
        Call ArgumentBridge.AppendNumberedValues _
            (StringTable.GetResourceString(1941330), 0, _
             resultValue, 0, report, "", 0)

        ' At the final stage (stage = NumStages), two maximum rows are written: one from
        ' designs(0) and one from designs(stage), both at index stage. Before that, only the
        ' per-stage row is written. For example, with NumStages 3, stage 3 writes both rows, while
        ' stage 2 writes only designs(2).InfoMaxVal(2). Each InfoMaxVal array used must reach
        ' index stage.
        If stage = designs(0).NumStages Then
            Dim strM As String
            strM = StringTable.GetResourceString(1941379)

            ' Uses the design-wide record, formatted with maxFormat like the rows below.
            Call ArgumentBridge.AppendNumberedValues _
            (strM, 0, NumberFormatter.FormatValue(designs(0).InfoMaxVal(stage), maxFormat), 0, report, "", 0)
            Dim strM2 As String
            strM2 = StringTable.GetResourceString(1941436)

            Call ArgumentBridge.AppendNumberedValues _
            (strM2, 0, NumberFormatter.FormatValue(designs(stage).InfoMaxVal(stage), maxFormat), 0, report, "", 0)
        Else
            Dim strM3 As String
            strM3 = StringTable.GetResourceString(1941497)

            ' On non-final stages, this row uses its own label, 1941497, instead of either
            ' final-stage label.
            Call ArgumentBridge.AppendNumberedValues _
            (strM3, 0, NumberFormatter.FormatValue(designs(stage).InfoMaxVal(stage), maxFormat), 0, report, "", 0)
        End If
        ' Set on the report before the layout settings are applied in the next call.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' The trailing numeric arguments are constant expressions. For example, 1 * 0.5 evaluates
        ' to 0.5 and 1 * 0.5 / 2 to 0.25, so the list is 1.0, 0.25, 0.5, 1, then 0.5 or 0.25
        ' values in the order written.
        Call ArgumentBridge.ApplyReportSettings(report, _
                                                MatrixPrinter.ReportLayout.Left, _
                                                ArgumentBridge.DecimalFormatKind.Minus1, _
                                                "", "", _
                                                ArgumentBridge.ReportTitleKind.Kind0, _
                                                Pass2023.Enums._Precision.Double, _
                                                1.0#, 0.25#, 0.5#, 1, 0.5, 1 * 0.5, 1 * 0.5, 1 * 0.5, 1 * 0.5 / 2, 1 * 0.5 / 2, 1 * 0.5 / 2, 1 * 0.5, 1 * 0.5)


    End Sub
End Module
