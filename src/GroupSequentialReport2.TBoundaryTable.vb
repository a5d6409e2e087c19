' Builds one table of group-sequential stopping bounds in a report and ends by applying page
' layout settings to it. Column headings, and which bound arrays fill each row, are chosen from
' the GSDesign value of looks(0). The numbers come from looks(lookIndex), one row per look from 1
' to lookCount. Headings are written only during the first pass of the loop. Every bound cell goes
' through DesignModel.FormatBound, then ZToTBound, then NumberFormatter.FormatValue. Designs 2, 5
' and 8 also force looks(0).AlternativeHypo to 2, and that value stays set after the call returns.
Partial Module GroupSequentialReport2
    ''' <summary>
    ''' Every parameter is ByRef, but only rowCount, cells, report and elements of looks are
    ''' changed. On return rowCount equals the number of rows written, which is lookCount when
    ''' lookCount is at least 1 and 0 otherwise. cells holds the last row's values. The caller must
    ''' size every per-look array used here (df, InfoPropsAct and each bound array's LoBndZ or
    ''' HiBndZ) to at least lookCount + 1, because looks run from index 1.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, _
                                    ByRef rulers() As PanelObjects.RulerType, ByRef boundFactor As Double, ByRef stepMode As Integer, ByRef maxInfoFormat As String, _
                                    ByRef spareFormat As String, ByRef boundFormat As String, ByRef proportionFormat As String, ByRef cells() As Object, _
                                    ByRef report As PanelObjects.HeType)
        Dim caption, prefix As String
        ' rowCount and headerDone both start at zero so that the heading block runs on the first
        ' pass. The cumulative-spent entry at index 0 of BE on looks(lookIndex) is set to zero
        ' before any row is produced.
        rowCount = 0 : Dim headerDone = 0 : looks(lookIndex).BE.LoSpentCum(0) = 0
        For look = 1 To lookCount
            ' After the first pass, headerDone is 1 and rowCount is at least 1, so this test is
            ' false from then on. For example, with lookCount = 3, headings are written only when
            ' look = 1. If lookCount is below 1, no heading is written and the table stays empty.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1955824), 0, report) : caption = StringTable.GetResourceString(1941573)
                ' The maximum information is read from looks(lookIndex) at index lookIndex and
                ' formatted with maxInfoFormat. It appears once, in the subheading, not in any
                ' row.
                ArgumentBridge.AddFirstSubheading(caption, 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' The second subheading and PrepareLook both use looks(0), while the row numbers
                ' come from looks(lookIndex). PrepareLook runs after both subheadings and before
                ' the column headings.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3) : DesignModel.PrepareLook(looks(0), report)
                ' Each design's heading calls must produce the same number of columns that its row
                ' call appends later. Design 1 has three columns, designs 2, 3, 4 and 7 have four,
                ' and designs 5, 6, 8 and 9 have six. Any GSDesign value outside 1 to 9 gets no
                ' headings and, later, no rows.
                Select Case looks(0).GSDesign
                    Case 1 : ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' The value is forced to 2 here, before the row loop reads it, so a
                        ' design-2 table always takes the AlternativeHypo = 2 branch. The change
                        ' is written into the caller's looks(0).
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' The forced value is set before the test below, so design 5 always writes
                        ' the first of the two heading lines. Design 6 keeps whatever
                        ' AlternativeHypo it came with.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5, 6, 8 and 9 write three heading lines. This first line holds a
                        ' single text. The middle line depends on AlternativeHypo, and the last
                        ' line lists the six column names.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' This is the same forcing rule as for design 5. Design 8 always uses the
                        ' AlternativeHypo = 2 heading, and design 9 uses the caller's value.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If

            ' The array is re-created with 21 empty slots for each row, so no value from an
            ' earlier look carries over. Slot 1 is never filled and is never passed to the append
            ' calls.
            rowCount += 1 : ReDim cells(20)
            ' The same GSDesign selector as the headings picks the row layout, which keeps each
            ' row's cell count equal to its heading columns.
            Select Case looks(0).GSDesign
                ' The look number is written as text in the first cell, so rows are numbered 1 to
                ' lookCount.
                Case 1 : cells(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        ' Each bound goes through three steps in a fixed order. FormatBound
                        ' applies boundFactor first, then ZToTBound uses this look's df,
                        ' boundFactor and stepMode, and only then is the number turned into
                        ' text with boundFormat. With AlternativeHypo = 2 the upper bound is
                        ' shown; otherwise the lower bound is shown.
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    End If
                    ' The adjusted information proportion for this look is formatted with
                    ' proportionFormat rather than boundFormat.
                    cells(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ' This appends three values: the look number, one bound and the proportion.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = look.ToString
                    ' This repeats the forcing done in the heading block, so the bound sides
                    ' chosen below match the heading chosen there.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2 ' Reset it to 2-sided
                    ' The two bound sets are taken from opposite sides. With AlternativeHypo = 2,
                    ' BE supplies its upper bound and BH its lower one; with any other value the
                    ' sides swap.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    End If
                    ' In four-column layouts the proportion sits in slot 4, after the two bounds
                    ' in slots 2 and 3.
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    cells(0) = look.ToString
                    ' Critical Values
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    cells(0) = look.ToString
                    ' With the value forced to 2, design 5 rows always use the first branch. For
                    ' example, with lookCount = 3, each of looks 1 to 3 shows BE upper, BFE lower,
                    ' BH lower and BFH upper, and rowCount ends at 3.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2 ' Reset it to 2-sided
                    ' Critical Limit
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(4) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(5) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(4) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(5) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ' This appends six values (look, four bounds and the proportion), matching the
                    ' six heading columns.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 7
                    ' Design 7 rows are built the same way as design 4 rows, with BE and BFE on
                    ' opposite sides.
                    cells(0) = look.ToString
                    ' Critical Limit
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 8, 9
                    cells(0) = look.ToString
                    ' This is the same forcing as in the heading block, so design 8 rows always
                    ' take the first branch while design 9 follows the caller's value.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    ' Critical Limit
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(4) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(5) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                    Else
                        cells(2) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                        cells(3) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(4) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for UR
                        cells(5) = NumberFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundFactor), looks(lookIndex).df(look), boundFactor, stepMode), boundFormat) ' Critical Value for LR
                    End If
                    ' The proportion goes into slot 6 after the four bounds, in the same layout as
                    ' designs 5 and 6.
                    cells(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat) ' Adjusted Information Proportion
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
            End Select
        Next look
        ' Layout settings are applied once, after the loop, whether or not any rows were written.
        ' They are applied to the whole report object, including the title and subheadings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, _
                     1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
