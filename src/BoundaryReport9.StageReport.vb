' Builds one stage's summary into the report object. It sets the title and two column headings,
' then appends label/value rows describing the design, mostly read from looks(0). It ends by
' applying fixed layout settings. Which rows appear depends on looks(0).GSDesign, on each
' boundary's NumSkipped and Binding, on boundaryMode and solveFor, and on whether stage is the
' last stage. Rows come out in call order, so moving an append call moves its row. It also resets
' rowIndex and looks(stage).BE.LoSpentCum(0), and the caller sees both changes through ByRef.
Partial Module BoundaryReport9

    ''' <summary>
    ''' Every argument is ByRef, but only rowIndex and looks(stage).BE.LoSpentCum(0) are assigned
    ''' here; the rest are only read. looks(0) supplies design-wide values and looks(stage) supplies
    ''' this stage's info value, so looks must have at least stage + 1 entries, and panelObjects
    ''' must reach index 1061 for the skipped-look rows.
    ''' </summary>
    Private Sub WriteStageReport(ByRef reportCount As Integer, ByRef reportNumber As Integer, ByRef solveFor As Integer, ByRef targetPower As Double, ByRef n1 As Integer, ByRef n2 As Integer, ByRef power As Double, ByRef finalPower As Double, ByRef stage As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef testAlpha As Double, ByRef boundaryMode As Integer, ByRef valueFormat As String, ByRef infoFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)

            ' Resets the caller's rowIndex through ByRef before any row is written; nothing below
            ' reads or changes it again.
            rowIndex = 0

            ' Overwrites the first cumulative entry of this stage's BE with zero before the report
            ' is built, replacing whatever the caller left there.
            looks(stage).BE.LoSpentCum(0) = 0.0

            ' With a reportCount of 1 the title is a single plain string. Otherwise reportNumber
            ' is appended to a different string, so a reportNumber of 2 gives that text followed
            ' by "2".
            If reportCount = 1 Then
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
            Else
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & reportNumber.ToString, 0, report)
            End If

            With report
                ' The two heading strings are built into an array and passed as the pair of column
                ' names in one call.
                Dim columnNames() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
                ArgumentBridge.InvokeLateCall(columnNames(0), 0, columnNames(1), 0, report)
                ArgumentBridge.WriteComboEntry(panelObjects, report, StringTable.GetResourceString(443))
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, report, "", 0)
                ' Skipped-look rows. Each boundary with NumSkipped > 0 adds a row whose value
                ' comes from a fixed panelObjects slot: BE uses 1058, BH 1059, BFE 1060 and BFH
                ' 1061. Designs 3, 6 and 9 use different label strings for BE and BFE than the
                ' other designs. For example, GSDesign 4 with BE.NumSkipped = 0 and BFE.NumSkipped
                ' = 2 writes only the BFE row, from panelObjects(1060).Values2(0). A GSDesign
                ' outside 1 to 9 writes no skipped row.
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
                ' The stage number, AltHypoStr and NIM rows are written for every design, in this
                ' order.
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stage.ToString, 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1947970), 0, looks(0).NIM, 0, report, "", 0)
                ' When boundaryMode is 0, there is one name row per boundary the design uses, with
                ' the same grouping as the skipped rows. In case 6 the order here is BE, BFE, BH,
                ' BFH, not the BE, BH, BFE, BFH order used above. Any other boundaryMode replaces
                ' all of them with one row built from two fixed strings.
                If boundaryMode = 0 Then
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
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
                End If
                ' Binding rows. Designs 1, 2 and 3 write none. Designs 4, 7, 5 and 8 read only
                ' BFE.Binding: 0 selects string 270393, and any other value selects 270408, always
                ' under the single label 1940837.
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
                        ' Designs 6 and 9 combine both bindings. When both are 0 there is one row
                        ' with 270393. When they differ there are two rows under separate labels.
                        ' For example, BFE = 1 and BFH = 0 gives 1940876 with 270408, then 1940919
                        ' with 270393. The Else branch takes both = 1 and also any other values,
                        ' so BFE = 2 with BFH = 0 gives the single 270408 row.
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
                ' Only testAlpha goes through valueFormat here. The values on the following
                ' lines are passed unformatted.
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, ValueFormatter.FormatValue(testAlpha, valueFormat), 0, report, "", 0)
                ' finalPower, the two design means and n1 are handed over as raw numbers, so their
                ' display is left to the report's own number handling.
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, finalPower, 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1043073), 0, looks(0).Mean1Design, 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1045803), 0, looks(0).Mean2Design, 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, n1, 0, report, "", 0)
                ' The line for targetPower appears only when solveFor is 1.
                If solveFor = 1 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, targetPower, 0, report, "", 0)
                ' The power row is always written, after the optional target power row, so the
                ' order differs only by that one line.
                ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, power, 0, report, "", 0)
                ' At the last stage (stage = NumStages) two info rows are written:
                ' looks(0).InfoMaxVal(stage) and then looks(stage).InfoMaxVal(stage), both
                ' formatted with infoFormat. Earlier stages write only the looks(stage) value,
                ' under a third label. With NumStages = 3, stage 3 gives two rows and stage 2
                ' gives one.
                If stage = looks(0).NumStages Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, ValueFormatter.FormatValue(looks(0).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, ValueFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, ValueFormatter.FormatValue(looks(stage).InfoMaxVal(stage), infoFormat), 0, report, "", 0)
                End If
                ' This flag is set directly on the report's AutoReport rather than passed through
                ' the settings call that follows.
                .AutoReport.VariableDecimalsWithinColumns = True
                ' Layout, decimal kind, title kind, precision and the list of fractional sizes are
                ' applied last, after every row has been appended; the numeric arguments are fixed
                ' and do not depend on the design or the stage.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 1 / 4, 1 / 2, 1, 1 / 2, 1 / 2, 1 / 2, 1 / 2, 1 / 4, 1 / 4, 1 / 4, 1 / 2, 1 / 2)
            End With

        End Sub

    End Module
