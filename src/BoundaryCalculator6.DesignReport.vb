' Builds a one-sided group-sequential boundary table inside the report object, with one heading
' block followed by one row per look. Before the first row, a title, two subheadings and
' design-specific column headings are written. The layout is chosen by looks(0).GSDesign, while
' the bound and information values come from looks(lookIndex). For each look, the Z bounds are
' taken from BE, BH, BFE and BFH, with HiBndZ or LoBndZ picked by AlternativeHypo, scaled through
' DesignModel.FormatBound and formatted as text. Designs 2, 5 and 8 overwrite
' looks(0).AlternativeHypo with 2, so the caller sees that change after the call.
Imports Pass2023.Enums

Partial Module BoundaryCalculator6
    ''' <summary>
    ''' Every argument is ByRef: rowCount comes back equal to the number of looks processed,
    ''' rowValues comes back holding the last row written, and report collects every heading and
    ''' row. lookIndex picks the design whose bounds are printed, but element 0 of looks still
    ''' supplies GSDesign and AlternativeHypo.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer,
            ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType,
            ByRef boundScale As Double, ByRef maxValueFormat As String, ByRef auxFormat As String, ByRef boundFormat As String, ByRef infoFormat As String,
            ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        '--------------------------------------------------------------------------------------------
        ' Procedure   : WriteDesignReport
        ' Purpose     : Print a 1 sided analysis
        '--------------------------------------------------------------------------------------------

        Dim prefix As String

        ' The header test below uses rowCount, so it must start at zero for the header to be
        ' written before the first row.
        rowCount = 0
        ' Acts as a written-once flag; once set it keeps the header from repeating, so the heading
        ' block appears only on the first pass of the loop.
        Dim headerWritten As Integer = 0
        ' Seeds the zeroth cumulative-spent entry of the selected design before its looks are
        ' reported.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0#

        ' Looks are numbered from 1, matching the bound arrays indexed by look below; if lookCount
        ' is below 1 the body never runs, so no header or rows are written, rowCount stays 0, and
        ' only the report settings at the end are applied.
        For look As Integer = 1 To lookCount

            ' Both conditions hold only on the first pass, because rowCount is incremented right
            ' after this block and headerWritten is set to 1 inside it.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ' HEADER
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The first subheading shows the design's maximum information, read at
                ' InfoMaxVal(lookIndex) and formatted with maxValueFormat.
                ArgumentBridge.AddFirstSubheading( _
                    StringTable.GetResourceString(1941573), 0, _
                    ValueFormatter.FormatValue( _
                        looks(lookIndex).InfoMaxVal(lookIndex), maxValueFormat), 0, report, 3)

                ArgumentBridge.AddFirstSubheading( _
                    StringTable.GetResourceString(878214), 0, _
                    looks(0).AltHypoStr, 0, report, 3)
                ' Called after the two subheadings and before the column headings, so whatever it
                ' adds to report falls between them.
                DesignModel.PrepareLook(looks(0), report)

                ' Each case writes two heading lines; in the second one, the number of string
                ' entries equals the number of values the same case appends per row below, so a
                ' column added in one place needs a matching change in the other.
                Select Case looks(0).GSDesign
                    Case 1 'One Sided Efficacy
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)


                        ' Three headings match the three values appended per row for this design:
                        ' look number, one bound and information.
                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(1585809), 0, _
                            StringTable.GetResourceString(1012407), 0, report)

                    Case 2, 3 'One Sided Harm
                        ' Design 2 always uses AlternativeHypo 2, while design 3 keeps whatever
                        ' value the caller set; this mutates looks(0) for the row loop and for the
                        ' caller.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)


                        ' Four headings match the look number, the two bounds and the information
                        ' value appended per row for designs 2 and 3.
                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(1941655), 0, _
                            StringTable.GetResourceString(1941676), 0, _
                            StringTable.GetResourceString(1012407), 0, report)

                    ' Design 4 shares its heading text with design 7 below; only the bound sources
                    ' used in the rows are the same as well.
                    Case 4 'One Sided Absent Efficacy

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(33828), 0, _
                            StringTable.GetResourceString(33872), 0, _
                            StringTable.GetResourceString(1012407), 0, report)


                    Case 5, 6 'One Sided Absent Harm
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If

                        ' Designs 5 and 6 get an extra heading line, and its wording depends on
                        ' AlternativeHypo, which design 5 has just forced to 2.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If

                        ' Six headings line up with the six row values: look, four bounds and
                        ' information.
                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(1941655), 0, _
                            StringTable.GetResourceString(1941902), 0, _
                            StringTable.GetResourceString(1941676), 0, _
                            StringTable.GetResourceString(1941923), 0, _
                            StringTable.GetResourceString(1012407), 0, report)

                    Case 7

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)

                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(33828), 0, _
                            StringTable.GetResourceString(33872), 0, _
                            StringTable.GetResourceString(1012407), 0, report)

                    Case 8, 9 'Non-inferiority efficacy/ Equivalence
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Designs 8 and 9 repeat the heading layout of designs 5 and 6, including
                        ' the forced AlternativeHypo for design 8.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall( _
                            StringTable.GetResourceString(74400), 0, _
                            StringTable.GetResourceString(1941655), 0, _
                            StringTable.GetResourceString(1941902), 0, _
                            StringTable.GetResourceString(1941676), 0, _
                            StringTable.GetResourceString(1941923), 0, _
                            StringTable.GetResourceString(1012407), 0, report)
                    ' An unlisted GSDesign writes only the title, subheadings and whatever
                    ' PrepareLook adds, with no column headings.
                    Case Else


                End Select


            End If
            ' The count rises for every look, even when the design matches no case below and so no
            ' row is appended.
            rowCount = rowCount + 1
            ' A fresh 21-slot array on each pass drops the previous row's strings, so a row never
            ' carries over values from an earlier look; only slot 0 and slots from 2 upward are
            ' used.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                Case 1 'One Sided Efficacy

                    ' Slot 1 is never filled or passed on, so the first bound always sits in slot
                    ' 2.
                    rowValues(0) = look.ToString

                    ' With AlternativeHypo 2 the upper BE bound is printed, otherwise the lower
                    ' one; for example, AlternativeHypo 1 at look 3 prints BE.LoBndZ(3) scaled by
                    ' boundScale.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                    Else

                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(3) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)


                    ' Only the filled slots are passed, in column order, so the row has three
                    ' cells to match the three headings.
                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3

                    rowValues(0) = look.ToString

                    ' Repeats the header's forcing so the rows always match the heading wording,
                    ' even if this select were reached without the header block.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' The two bounds come from opposite sides: with AlternativeHypo 2 they are
                    ' BE.HiBndZ and BH.LoBndZ, and otherwise BE.LoBndZ and BH.HiBndZ.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                    Else

                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 4

                    rowValues(0) = look.ToString

                    ' Design 4 pairs the BE bound with the BFE bound on the opposite side,
                    ' following the same Hi/Lo flip as designs 2 and 3.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                Case 5, 6

                    rowValues(0) = look.ToString

                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With AlternativeHypo 2 the four columns are BE high, BFE low, BH low and BFH
                    ' high; the else branch flips each one, giving BE low, BFE high, BH high and
                    ' BFH low.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else

                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' The information value goes in the last slot, after the four bounds, to line
                    ' up with the last heading.
                    rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)


                ' Design 7 takes its row values from the same BE and BFE sources as design 4.
                Case 7

                    rowValues(0) = look.ToString

                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

                ' Designs 8 and 9 produce the same four-bound rows as designs 5 and 6, with design
                ' 8 forcing AlternativeHypo to 2 first.
                Case 8, 9
                    rowValues(0) = look.ToString

                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else

                        rowValues(2) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue( _
                            DesignModel.FormatBound( _
                                looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)

                    ArgumentBridge.AppendNumberedValues( _
                        rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

                ' Unlisted designs append nothing, although the look is still counted in rowCount.
                Case Else

            End Select

        Next

        ' Layout settings are applied once after all rows have been appended, and they are applied
        ' even when the loop wrote nothing.
        ArgumentBridge.ApplyReportSettings(report, _
                                           MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, _
                                           "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, _
                                           1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F,
                                           0.5F,
                                           0.5F,
                                           0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
