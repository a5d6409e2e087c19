' Builds one table in a report object: a title and two subheadings, column headings picked by the
' design code on looks(0), then one row per stage of formatted bound values plus the observed
' information proportion, and a fixed page layout at the end. Each bound runs through
' DesignModel.FormatBound with boundScale, then through ValueFormatter.FormatValue with
' boundFormat, before ArgumentBridge appends the row to report. Calls must keep this order:
' PrepareLook and any forced AlternativeHypo on looks(0) come first, because every later row
' branch reads AlternativeHypo.
Partial Module BoundaryReport4
    ''' <summary>
    ''' Writes one table for looks(lookIndex). The headings and column layout come from
    ''' looks(0).GSDesign, while the bounds and information proportions come from
    ''' looks(lookIndex). looks(0).AlternativeHypo may be overwritten here, and the change stays
    ''' in the caller's array. On return, rowCount holds the number of stages walked and rowValues
    ''' holds the last row's array.
    ''' </summary>
    Private Sub FillBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        ' Set to an empty string below and never reassigned in this method, so prefixing it onto
        ' the information column leaves that text as just the formatted proportion.
        Dim Line2 As String
        ' Used as a 0/1 flag rather than a Boolean; only the first pass through the loop sees it
        ' at 0.
        Dim TitleDone As Integer

        ' rowCount and TitleDone both start at zero, so the title and headings are written on
        ' the first stage only; after that rowCount is at least 1 and TitleDone is 1.
        rowCount = 0
        TitleDone = 0
        ' Zeroes the first cumulative lower-spending entry of the selected look's BE set; nothing
        ' else in this method reads LoSpentCum.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        Line2 = ""

        ' If lookCount is below 1 the loop is skipped, so no title, headings or rows
        ' are written, yet the layout settings at the end are still applied.
        For stage As Integer = 1 To lookCount
            ' Or evaluates both sides; either test alone would do, since both values change
            ' together on the first stage.
            If rowCount = 0 Or TitleDone = 0 Then
                TitleDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' InfoMaxVal is indexed by lookIndex on the look that lookIndex already selected,
                ' so for lookIndex = 2 the value shown is looks(2).InfoMaxVal(2).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' AltHypoStr is read before PrepareLook runs and before any design code forces
                ' AlternativeHypo below, so this subheading shows the value on entry.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs before GSDesign is read, so the heading choice sees looks(0)
                ' as PrepareLook leaves it.
                DesignModel.PrepareLook(looks(0), report)
                ' In each case the last heading call passes as many (text, 0) pairs as the row
                ' call below passes values: three for design 1, four for designs 2, 3, 4 and 7,
                ' six for designs 5, 6, 8 and 9. Changing one side without the other misaligns the
                ' columns.
                Select Case looks(0).GSDesign
                    Case 1
                        ' The first heading line starts with a blank cell, which sits above the
                        ' stage-number column.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on looks(0). This is written
                        ' back into the caller's array and also steers the row branches below.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' The blank cell between the two labels leaves the gap above the second
                        ' bound column.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ' Design 4 shares the three-cell first line of designs 2 and 3 but uses
                        ' different labels on the second line.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' Forcing design 5 to 2 before the test on the next lines means design 5
                        ' always gets the first label set, while design 6 follows whatever
                        ' AlternativeHypo holds after PrepareLook.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' The four-bound designs get an extra single-cell heading line before the
                        ' two usual lines.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ' Both branches have the same shape of blank and labelled cells; only
                            ' the two labels differ with AlternativeHypo.
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0,
                                    StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Same headings as design 4.
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Design 8 forces AlternativeHypo exactly as design 5 does, and design 9
                        ' follows the inherited value as design 6 does.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0,
                                    StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' Incremented for every stage whatever the design code, so on return rowCount equals
            ' lookCount when lookCount is at least 1, and 0 otherwise.
            rowCount = rowCount + 1
            ' A fresh array of 21 empty slots per stage drops the previous row, which is why only
            ' the last row survives on return. Slot 1 is never filled. For a design code outside 1
            ' to 9 no row is written and rowValues stays all Nothing.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = stage.ToString
                    ' With AlternativeHypo = 2 the single column shows the upper BE bound; any
                    ' other value shows the lower one.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    ' The information proportion is read from looks(lookIndex), not looks(0), at
                    ' the same stage index as the bound.
                    rowValues(3) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Slot 1 is skipped; the row is passed as value/0 pairs, followed by report,
                    ' an empty string and 0.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

                Case 2, 3
                    rowValues(0) = stage.ToString
                    ' The same forcing as in the heading block, repeated on every stage, so
                    ' designs 2 and 5 and 8 always take the AlternativeHypo = 2 branch for their
                    ' rows.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' The two bound sets take opposite sides. With AlternativeHypo = 2 the row
                    ' shows BE upper and BH lower; otherwise it shows BE lower and BH upper.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 4
                    rowValues(0) = stage.ToString
                    ' Design 4 pairs BE with BFE instead of BH and forces nothing, so the side
                    ' chosen depends on AlternativeHypo as left by PrepareLook or the caller.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 5, 6
                    rowValues(0) = stage.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' With AlternativeHypo = 2 the four columns are BE upper, BFE lower, BH lower
                    ' and BFH upper; the else branch flips each one, so every set still shows
                    ' exactly one side.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If

                    ' The information proportion moves to slot 6 here because slots 2 to 5 hold
                    ' the four bounds.
                    rowValues(6) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                Case 7
                    ' Row layout and bound choice are the same as design 4.
                    rowValues(0) = stage.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 8, 9
                    rowValues(0) = stage.ToString
                    ' Same four-column row as designs 5 and 6, with design 8 forcing
                    ' AlternativeHypo as design 5 does.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If

                    rowValues(6) = Line2 & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select
        Next stage
        ' Runs after the loop even when no rows were written, so the report always ends up with
        ' this centred layout and these fixed margin and spacing values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
