' Builds a stage-by-stage boundary table in the report, with one row per stage from 1 to
' stageCount. On the first pass through the loop it writes a title, two subheadings and the column
' labels, and the labels depend on looks(0).GSDesign. Each row then takes z-bounds from the BE,
' BH, BFE and BFH members of looks(lookIndex), scaled by boundScale and formatted with
' boundFormat, and ends with that stage's information fraction. The side, read from
' looks(0).AlternativeHypo, decides whether each column reads the high or the low bound. Report
' settings are applied once, after the loop.
Imports System.Math
Imports Pass2023.Enums

Partial Module BoundaryReport3
    ''' <summary>
    ''' Writes one table row per stage, from 1 to stageCount, and writes the column header once
    ''' before the first row. The design type and the side are read from looks(0), while the
    ''' boundaries and information fractions come from looks(lookIndex). rowCount and rowValues
    ''' are passed ByRef, so the caller sees the final row count and the last row's array.
    ''' </summary>
    Private Sub WriteBoundaryRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxFormat As String, ByRef extraFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim Effstr As String
        ' Set to 1 once the header has been written, so the header is written only once per call.
        Dim headerShown As Integer
        ' Spent

        rowCount = 0
        ' With rowCount also zeroed just above, the header test below is true on the first stage
        ' only, because both counters are nonzero from then on.
        headerShown = 0

        ' Entry 0 of the cumulative array on looks(lookIndex).BE is reset before any row is built.
        ' This also happens when stageCount is 0 or negative, where the loop body never runs.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' IFi indexes the bound arrays and InfoPropsAct directly, so each array must reach at
        ' least index stageCount. If stageCount is below 1, no title, header or rows are written
        ' and only the settings call at the end runs.
        For IFi = 1 To stageCount

            ' rowCount is 0 only before the first increment, so in practice the header block runs
            ' only when IFi = 1.
            If rowCount = 0 Or headerShown = 0 Then
                headerShown = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value comes from looks(lookIndex), at index lookIndex of
                ' InfoMaxVal, and is formatted with maxFormat rather than infoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs on looks(0) before its GSDesign is read by the Select below, so
                ' any change it makes to looks(0) affects which columns are chosen.
                DesignModel.PrepareLook(looks(0), report)
                ' The number of column labels written for each design matches the number of values
                ' appended per row below: three for design 1, four for designs 2, 3, 4 and 7, and
                ' six for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets a title and
                ' subheadings but no column labels.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' For design 2 the side is forced to upper by setting AlternativeHypo to 2 on
                    ' looks(0) itself. The change stays in the caller's array, and the row code
                    ' below relies on it.
                    Case 2, 3
                        ' DESIGN beta, crossing
                        ' DESIGN beta, crossing Binding Fut
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ' DESIGN beta, crossing Binding Futility directional
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 5 and 6 write an extra label line, and the second label line differs
                    ' by side. Design 5 is always treated as upper-sided.
                    Case 5, 6
                        ' BINDING FUT gamma
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ' Upper side
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' Six labels are written here, matching the stage number, the four bounds
                        ' and the information fraction of the row code.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        ' DESIGN beta, crossing Non-binding Efficacy
                    Case 7
                        ' Design 7 uses the same labels as design 4, and its rows are built the
                        ' same way.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 8 and 9 repeat the header logic of 5 and 6, and design 8 is forced
                    ' to the upper side.
                    Case 8, 9
                        ' GAMMA Asym
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ' Upper side
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If

            ' rowCount goes up for every stage, even when GSDesign matches no row case and nothing
            ' is appended. After the loop it equals stageCount, not the number of rows written.
            rowCount += 1

            ' A fresh 21-slot array is created for each stage, so the caller's rowValues ends up
            ' holding only the last stage. Slot 1 and every slot after the last column stay
            ' Nothing.
            ReDim rowValues(20)

            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = IFi.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        ' Each bound passes through FormatBound with boundScale and then through
                        ' FormatValue with boundFormat. Design 1 shows a single bound, BE.HiBndZ
                        ' on the upper side and BE.LoBndZ otherwise.
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                    End If
                    ' The information fraction is always the last column, formatted with
                    ' infoFormat.
                    rowValues(3) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3
                    ' Design Beta
                    rowValues(0) = IFi.ToString
                    ' This repeats the header pass's forcing, so design 2 rows always read the
                    ' upper-side pairing.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' The two bound sets come from opposite sides. For example, stage 2 on the
                    ' upper side shows BE.HiBndZ(2) and BH.LoBndZ(2), and the lower side mirrors
                    ' this with BE.LoBndZ(2) and BH.HiBndZ(2).
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(IFi), boundScale), boundFormat)
                    Else
                        ' Lower
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(IFi), boundScale), boundFormat)
                    End If
                    rowValues(4) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4
                    ' Design Beta directional
                    rowValues(0) = IFi.ToString
                    ' Design 4 keeps the side the caller set and pairs BE with BFE instead of BH.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(IFi), boundScale), boundFormat)
                    Else
                        ' Lower
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(IFi), boundScale), boundFormat)
                    End If
                    rowValues(4) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6
                    ' Binding FUT gamma
                    rowValues(0) = IFi.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' Four bounds alternate sides. On the upper side, stage 3 shows BE.HiBndZ(3),
                    ' BFE.LoBndZ(3), BH.LoBndZ(3) and BFH.HiBndZ(3), and the lower branch swaps
                    ' high and low for all four.
                    If looks(0).AlternativeHypo = 2 Then
                        ' Change project object f. beta
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(IFi), boundScale), boundFormat)
                    Else
                        ' Lower
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(IFi), boundScale), boundFormat)
                    End If
                    rowValues(6) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ' Six values are appended, skipping the empty slot 1, to match the six labels
                    ' written in the header.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7
                    ' Non-binding efficacy gamma
                    rowValues(0) = IFi.ToString
                    ' Design 7 rows are built exactly like design 4 rows, with BE against BFE on
                    ' opposite sides.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(IFi), boundScale), boundFormat)
                    Else
                        ' Lower
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(IFi), boundScale), boundFormat)
                    End If
                    rowValues(4) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 8, 9
                    ' DESIGN GAMMA
                    ' Change project object f. beta
                    rowValues(0) = IFi.ToString
                    ' Design 8 is forced to the upper side. Rows for designs 8 and 9 use the same
                    ' four-bound layout as designs 5 and 6.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(IFi), boundScale), boundFormat)
                    Else
                        ' Lower
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(IFi), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(IFi), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(IFi), boundScale), boundFormat)
                    End If
                    rowValues(6) = Effstr & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(IFi), infoFormat)
                    ' The order of the appended values must stay in step with the six-label header
                    ' written for designs 8 and 9.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select

        Next IFi

        ' Layout and number settings are applied once to the whole report after the loop. This
        ' also happens when no stage row was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub
End Module
