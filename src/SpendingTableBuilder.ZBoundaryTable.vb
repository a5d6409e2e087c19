' Builds a report table with one row per look, and writes it into the shared output object through
' ArgumentBridge calls. Each row shows formatted boundary values, information times and spent
' values for one design. The design code and the alternative-hypothesis setting come from
' looks(0), while the bound arrays, information values and maximum value come from
' looks(designIndex), so both entries must be populated before the call. Header and column-heading
' rows are written once, ahead of the first data row, and the number of columns they declare
' matches the number of cells each data row appends. Report layout settings are applied only after
' all rows are in place.
Imports Pass2023.Enums
Partial Module SpendingTableBuilder
        ''' <summary>
        ''' Fills output in place and returns the number of data rows in rowCount and the last row's
        ''' cells in cells. Of the other ByRef arguments, only looks is written to: its entry 0 can
        ''' have AlternativeHypo overwritten, and its designIndex entry gets LoSpentCum(0) reset.
        ''' Arrays indexed by look number (spentValues and the bound and information arrays) must
        ''' cover 1 to lookCount. With lookCount below 1 the loop never runs, so neither headings
        ''' nor rows are written.
        ''' </summary>
        Private Sub BuildSpendingReport(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef spentValues() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundFactor As Double, ByRef maxValueFormat As String, ByRef valueFormat As String, ByRef boundFormat As String, ByRef timeFormat As String, ByRef spentFormat As String, ByRef cells() As Object, ByRef output As PanelObjects.HeType)

            Dim prefix As String
            ' rowCount serves both as the caller's result and as the first-row test inside the
            ' loop, so it must start at zero.
            rowCount = 0
            Dim headerDone As Integer = 0
            ' Seeds entry zero of the cumulative spent array on looks(designIndex) before any look
            ' is reported; this method does not read it afterwards.
            looks(designIndex).BE.LoSpentCum(0) = 0.0#
            For lookNumber As Integer = 1 To lookCount
    
                ' True only on the first pass, because afterwards headerDone is 1 and rowCount is
                ' at least 1, so the title, subheadings and column headings appear once above all
                ' data rows.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1

                    ' The title and subheadings are written even when the design code matches none
                    ' of the cases below.
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, output)
                    ' Shows InfoMaxVal of the reported design, read at index designIndex and
                    ' formatted with maxValueFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxValueFormat), 0, output, 3)

                    ' The alternative-hypothesis text comes from looks(0), not from the reported
                    ' design.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)

                    ' Called before the column headings, so anything it adds to output lands
                    ' between the subheadings and the table heading.
                    DesignModel.PrepareLook(looks(0), output)

                    ' Each branch writes heading rows whose column count matches the cells
                    ' appended for the same code below: five for 1, six for 2, 3, 4 and 7, and
                    ' eight for 5, 6, 8 and 9. Any other code gets neither heading rows nor data
                    ' rows.
                    Select Case looks(0).GSDesign

                        ' Two heading rows of five columns each, matching the five values per data
                        ' row in case 1.
                        Case 1

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)

                        Case 2, 3

                            ' Code 2 forces AlternativeHypo to 2 on looks(0) before the headings
                            ' are written. The change stays in the caller's array and steers bound
                            ' selection in the row loop, while code 3 keeps the incoming setting.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)

                        Case 4

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
   

                        ' Three heading rows: a single-cell row, then an eight-column row whose
                        ' wording depends on AlternativeHypo, then an eight-column row of column
                        ' names.
                        Case 5, 6

                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)

                            If looks(0).AlternativeHypo = 2 Then

                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            Else

                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            End If

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)

                            ' Skip1 sits just past End Select, which is where control would go
                            ' anyway.
                            GoTo Skip1

                        Case 7

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)

                            GoTo Skip1

                        ' Code 8 jumps into the body of case 9 at Skipas, so both codes share the
                        ' same heading rows. The check on the label line then forces
                        ' AlternativeHypo to 2 only for code 8.
                        Case 8
                            GoTo Skipas

                        Case 9

Skipas:                     If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, output)

                            If looks(0).AlternativeHypo = 2 Then

                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            Else

                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, output)

                            End If

                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, output)
 

                    End Select
' Target of the GoTo Skip1 jumps from cases 5, 6 and 7.
Skip1:
               
                End If
        
                ' Counts every pass, including those whose design code matches no case and appends
                ' nothing, so rowCount equals lookCount after the loop.
                rowCount = rowCount + 1

                ' ReDim without Preserve gives a fresh 21-element array for each row, so no value
                ' from the previous look carries over. Index 1 is never filled and is never passed
                ' on.
                ReDim cells(20)

                ' Chooses the row layout by the same design code as the headings. Bound values are
                ' read from looks(designIndex) at position lookNumber and pass through
                ' DesignModel.FormatBound with boundFactor before being formatted with
                ' boundFormat.
                Select Case looks(0).GSDesign

                    Case 1

                        cells(0) = lookNumber.ToString

                        ' When AlternativeHypo is 2, the single bound column shows BE.HiBndZ; any
                        ' other value shows BE.LoBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            'rejection region for -< alternatives

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                        Else

                            'rejection region for -> alternatives

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                        End If


                        ' In every layout the last three columns are, in this order,
                        ' InfoPropsActTime, spentValues and InfoPropsAct for this look. Both
                        ' information values use timeFormat, and the spent value uses spentFormat.
                        cells(3) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(4) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(5) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ' Appends the row as five values, skipping cells(1); the trailing empty
                        ' string and zero are passed unchanged in every layout.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, output, "", 0)

                    Case 2, 3

                        cells(0) = lookNumber.ToString
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            ' The second bound comes from BH and is taken from the end opposite
                            ' the first: LoBndZ beside HiBndZ here, and HiBndZ beside LoBndZ in
                            ' the Else branch.
                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundFactor), boundFormat)

                        Else

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundFactor), boundFormat)

                        End If

                        cells(4) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(5) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(6) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)

                    ' Uses the same six-column layout as codes 2 and 3, but the second bound comes
                    ' from BFE instead of BH, and AlternativeHypo is never forced. For example,
                    ' with lookCount 3 and AlternativeHypo 1, three rows follow the headings, each
                    ' holding the look number, BE.LoBndZ, BFE.HiBndZ, time, spent and information,
                    ' and rowCount ends at 3.
                    Case 4

                        cells(0) = lookNumber.ToString



                        If looks(0).AlternativeHypo = 2 Then
                            'rejection region for -< alternatives

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundFactor), boundFormat)

                        Else
                            'rejection region for -> alternatives

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundFactor), boundFormat)

                        End If

                        cells(4) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(5) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(6) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)

                    ' Four bound columns in the order BE, BFE, BH, BFH, each taken from the end
                    ' opposite its neighbour. With AlternativeHypo 2 they are HiBndZ, LoBndZ,
                    ' LoBndZ and HiBndZ; otherwise they are LoBndZ, HiBndZ, HiBndZ and LoBndZ.
                    Case 5, 6


                        cells(0) = lookNumber.ToString

                        ' Same override as in the heading block; because that block runs first,
                        ' the rows and the headings always use the same side for code 5.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(lookNumber), boundFactor), boundFormat)

                        Else

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(lookNumber), boundFactor), boundFormat)

                        End If

                        cells(6) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(7) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(8) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ' Appends eight values: the bounds in cells 2 to 5, then time, spent and
                        ' information in cells 6 to 8.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, output, "", 0)

                    ' Uses the same bound sources as code 4 (BE and BFE), with AlternativeHypo
                    ' used as given.
                    Case 7

                        cells(0) = lookNumber.ToString

                        If looks(0).AlternativeHypo = 2 Then

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundFactor), boundFormat)

                        Else

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundFactor), boundFormat)

                        End If

                        cells(4) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(5) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(6) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, output, "", 0)

                    ' Jumps into case 9 at Skipx, so codes 8 and 9 build the same eight-column
                    ' row.
                    Case 8

                        GoTo Skipx

                    Case 9

Skipx:                  cells(0) = lookNumber.ToString


                        ' Only code 8 forces AlternativeHypo to 2; code 9 keeps the caller's
                        ' setting, in the same way that code 6 does beside code 5.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(lookNumber), boundFactor), boundFormat)

                        Else

                            cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundFactor), boundFormat)

                            cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundFactor), boundFormat)

                            cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(lookNumber), boundFactor), boundFormat)

                        End If

                        cells(6) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsActTime(lookNumber), timeFormat)

                        cells(7) = prefix + NumberFormatter.FormatValue(spentValues(lookNumber), spentFormat)

                        cells(8) = prefix + NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), timeFormat)

                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, output, "", 0)

                End Select

            Next


            ' Applied once after the loop, so the layout settings cover the headings and every
            ' data row. It also runs when the loop wrote nothing.
            ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

           
End Sub
  
End Module
