Partial Module DesignReport


    '************************************************************************************************
    'Subroutine used to generate a table with the spending results of each look
    '************************************************************************************************
    Private Sub FillSpendingRows(ByRef current_tox As Integer, i As Integer, _
                                    ByRef no_rows As Integer, ByRef tox_details() As DesignModel.LookType, ByRef total_sum As Integer, ByRef row_sum As Integer, _
                                    ByRef alpha_lookup As Double, ByRef average_units As String, ByRef spare_units As String, _
                                    ByRef logic_format As String, ByRef level_units As String, ByRef percent_units As String, _
                                    ByRef plabel() As Object, ByRef ruler_types() As PanelObjects.RulerType, ByRef report_data As PanelObjects.HeType)


        ' Fills one spending table in report_data. When row_sum is zero it writes the title, alpha
        ' line, name lines, headings and one row per look from 1 to no_rows for design i;
        ' otherwise it writes only a title and a message.
        Dim sum_outer_row As Integer

        ' Only zero selects the full table; any nonzero value, negative included, gives the
        ' message-only table.
        If row_sum = 0 Then

            'initialise var
            sum_outer_row = 0
            total_sum = 0

            ' Rows read only indices 1 to no_rows, so this entry before the first look is never
            ' shown in the table.
            tox_details(i).BE.LoSpentCum(0) = 0
            For j = 1 To no_rows
                ' Headings are written on the first pass only. total_sum stays 0 until the first
                ' row is appended, and sum_outer_row is set to 1 just below, so from j = 2 on the
                ' condition is false. If no_rows is below 1 the loop never runs, and the table
                ' gets no title, alpha line or headings at all.
                If total_sum = 0 Or sum_outer_row = 0 Then

                    sum_outer_row = 1

                    'table title, depending on the current type
                    Select Case current_tox
                        ' Only current_tox 0 to 3 set a title here. Any other value leaves the
                        ' title unset and also skips the name subheading lines below.
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report_data)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report_data)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report_data)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report_data)
                    End Select

                    'all tables places alpha info in the top left cell
                    Dim alpha_text As String = StringTable.GetResourceString(1942303)
                    Dim col1 As Integer = 0
                    ' The alpha value uses average_units, the same format as the spent values in
                    ' columns 2 and 3.
                    ArgumentBridge.AddFirstSubheading(alpha_text, col1, NumberFormatter.FormatValue(alpha_lookup, average_units), 0, report_data, 3)

                    'add dev property line, depending on tox type
                    Select Case current_tox
                        ' Names are taken from element 0 of tox_details, while the row values
                        ' below come from element i. Type 3 writes two lines, one for BE and one
                        ' for BH.
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, tox_details(0).BE.Name, 0, report_data, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, tox_details(0).BE.Name, 0, report_data, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, tox_details(0).BH.Name, 0, report_data, 3)
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, tox_details(0).BE.Name, 0, report_data, 3) : _
                                 ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, tox_details(0).BH.Name, 0, report_data, 3)
                    End Select

                    ' The arrays hold 13 entries, but only indices 0 to 6 are passed on, matching
                    ' the seven row columns plabel(0) to plabel(6).
                    Dim headings1(12) As String
                    headings1(0) = StringTable.GetResourceString(281104)
                    headings1(1) = StringTable.GetResourceString(1478227)
                    headings1(2) = StringTable.GetResourceString(1478227)
                    headings1(3) = StringTable.GetResourceString(1478227)
                    headings1(4) = StringTable.GetResourceString(1942525)
                    headings1(5) = StringTable.GetResourceString(1478227)
                    headings1(6) = StringTable.GetResourceString(1478074)
                    headings1(7) = ""
                    headings1(8) = ""
                    headings1(9) = ""
                    headings1(10) = ""
                    headings1(11) = ""
                    headings1(12) = ""

                    Dim headings2(12) As String
                    headings2(0) = StringTable.GetResourceString(281104)
                    headings2(1) = StringTable.GetResourceString(1478227)
                    headings2(2) = StringTable.GetResourceString(1478227)
                    headings2(3) = StringTable.GetResourceString(1478227)
                    headings2(4) = StringTable.GetResourceString(1942546)
                    headings2(5) = StringTable.GetResourceString(1942567)
                    headings2(6) = StringTable.GetResourceString(1942590)
                    headings2(7) = ""
                    headings2(8) = ""
                    headings2(9) = ""
                    headings2(10) = ""
                    headings2(11) = ""
                    headings2(12) = ""

                    Dim headings3(12) As String
                    headings3(0) = StringTable.GetResourceString(281104)
                    headings3(1) = StringTable.GetResourceString(74411)
                    headings3(2) = StringTable.GetResourceString(74434)
                    headings3(3) = StringTable.GetResourceString(1942590)
                    headings3(4) = StringTable.GetResourceString(1942613)
                    headings3(5) = StringTable.GetResourceString(74434)
                    headings3(6) = StringTable.GetResourceString(1942567)
                    headings3(7) = ""
                    headings3(8) = ""
                    headings3(9) = ""
                    headings3(10) = ""
                    headings3(11) = ""
                    headings3(12) = ""

                    Dim headings4(12) As String
                    headings4(0) = StringTable.GetResourceString(74400)
                    headings4(1) = StringTable.GetResourceString(1942634)
                    headings4(2) = StringTable.GetResourceString(1942657)
                    headings4(3) = StringTable.GetResourceString(74434)
                    headings4(4) = StringTable.GetResourceString(1942680)
                    headings4(5) = StringTable.GetResourceString(1942657)
                    headings4(6) = StringTable.GetResourceString(74434)
                    headings4(7) = ""
                    headings4(8) = ""
                    headings4(9) = ""
                    headings4(10) = ""
                    headings4(11) = ""
                    headings4(12) = ""

                    'create table rows as appropriate, and populate with appropriate headings
                    Select Case tox_details(0).GSDesign
                        ' This extra top heading row appears only for these designs; all other
                        ' designs start with the headings2 row.
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headings1(0), 0, headings1(1), 0, headings1(2), 0, headings1(3), 0, headings1(4), 0, headings1(5), 0, headings1(6), 0, report_data)
                    End Select
                    'add table rows
                    ArgumentBridge.InvokeLateCall(headings2(0), 0, headings2(1), 0, headings2(2), 0, headings2(3), 0, headings2(4), 0, headings2(5), 0, headings2(6), 0, report_data)
                    ArgumentBridge.InvokeLateCall(headings3(0), 0, headings3(1), 0, headings3(2), 0, headings3(3), 0, headings3(4), 0, headings3(5), 0, headings3(6), 0, report_data)
                    ArgumentBridge.InvokeLateCall(headings4(0), 0, headings4(1), 0, headings4(2), 0, headings4(3), 0, headings4(4), 0, headings4(5), 0, headings4(6), 0, report_data)

                End If

                ' ReDim clears every entry to Nothing on each look. A column that no case below
                ' fills is therefore appended as Nothing rather than keeping the previous look's
                ' value. For example, design 4 or 7 with current_tox other than 0, or any
                ' TestDirection other than 0 or 1, leaves columns 1 to 6 unset. Because plabel is
                ' ByRef, the caller sees the last row's array after return.
                ReDim plabel(10)
                plabel(0) = j.ToString

                'check whether level description should be used
                If j > i Then
                    plabel(0) = plabel(0) & StringTable.GetResourceString(1942701)
                End If

                ' Column sources by design: 1 always uses the BE lower spending, and 2, 5 and 8
                ' always use the BE total spending. For 3, 6 and 9 the source depends on
                ' TestDirection and current_tox, with the same mapping for all three. Designs 4
                ' and 7 fill rows only for current_tox 0.
                Select Case tox_details(0).GSDesign
                    Case 1

                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentInc(j), average_units)
                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentCum(j), average_units)
                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctInc(j), percent_units)
                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctCum(j), percent_units)

                    Case 2

                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)
                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)

                    Case 3

                        Select Case tox_details(i).BE.TestDirection

                            ' For increasing tests, BE reports its upper spending and BH its lower
                            ' spending; the decreasing branch swaps both sides. The combined type
                            ' 3 uses the BE total spending in either direction, and current_tox 0
                            ' fills nothing for this design.
                            Case 1          'increasing

                                Select Case current_tox
                                    Case 1

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctCum(j), percent_units)

                                    Case 2

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BH.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentPctCum(j), percent_units)

                                    Case 3

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)

                                        ' For the combined type, column 4 shows the resource text
                                        ' on the first look only and is blank on every later look,
                                        ' so no nominal level is printed for this type.
                                        Select Case j
                                            Case 1 : plabel(4) = StringTable.GetResourceString(834185)
                                            Case 2 : plabel(4) = ""
                                            Case Else : plabel(4) = ""
                                        End Select
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)
                                End Select
                            Case 0          'decreasing

                                Select Case current_tox
                                    Case 1

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctCum(j), percent_units)

                                    Case 2

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BH.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentPctCum(j), percent_units)

                                    Case 3

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)

                                        Select Case j
                                            Case 1 : plabel(4) = StringTable.GetResourceString(834185)
                                            Case 2 : plabel(4) = ""
                                            Case Else : plabel(4) = ""
                                        End Select
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)
                                End Select
                        End Select

                    ' Only current_tox 0 fills these rows, taking the BE upper spending for
                    ' increasing tests and the lower spending for decreasing tests.
                    Case 4, 7

                        Select Case tox_details(i).BE.TestDirection

                            Case 1          'increasing

                                Select Case current_tox
                                    Case 0
                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctCum(j), percent_units)
                                End Select

                            Case 0          'decreasing

                                Select Case current_tox
                                    Case 0
                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctCum(j), percent_units)
                                End Select
                        End Select

                    ' Designs 5 and 8 ignore TestDirection and current_tox and always show the BE
                    ' total spending with its nominal level.
                    Case 5, 8

                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)
                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)

                    Case 6, 9

                        Select Case tox_details(i).BE.TestDirection

                            Case 1          'increasing

                                Select Case current_tox
                                    Case 1

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.HiSpentPctCum(j), percent_units)

                                    Case 2

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BH.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BH.LoSpentPctCum(j), percent_units)

                                    Case 3

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)
                                        Select Case j
                                            Case 1 : plabel(4) = StringTable.GetResourceString(834185)
                                            Case 2 : plabel(4) = ""
                                            Case Else : plabel(4) = ""
                                        End Select
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)
                                End Select

                            Case 0          'decreasing

                                Select Case current_tox
                                    Case 1

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BE.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.LoSpentPctCum(j), percent_units)

                                    Case 2

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentCum(j), average_units)
                                        plabel(4) = NumberFormatter.FormatValue(tox_details(i).BH.NominalLevel(j), level_units)
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BH.HiSpentPctCum(j), percent_units)

                                    Case 3

                                        plabel(1) = NumberFormatter.FormatValue(tox_details(i).InfoPropsAct(j), logic_format)
                                        plabel(2) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentInc(j), average_units)
                                        plabel(3) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentCum(j), average_units)
                                        Select Case j
                                            Case 1 : plabel(4) = StringTable.GetResourceString(834185)
                                            Case 2 : plabel(4) = ""
                                            Case Else : plabel(4) = ""
                                        End Select
                                        plabel(5) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctInc(j), percent_units)
                                        plabel(6) = NumberFormatter.FormatValue(tox_details(i).BE.TotSpentPctCum(j), percent_units)
                                End Select
                        End Select
                End Select

                ' total_sum counts the rows appended so far, and because it is ByRef the caller
                ' gets that count back. Once it is nonzero it also stops the headings from being
                ' written again.
                total_sum = total_sum + 1
                ArgumentBridge.AppendNumberedValues(plabel(0), 0, plabel(1), 0, plabel(2), 0, plabel(3), 0, plabel(4), 0, plabel(5), 0, plabel(6), 0, report_data, "", 0)

            Next

            ' i < no_rows holds exactly when some look j > i received the suffix above, since j
            ' runs up to no_rows. The footer therefore appears only when at least one row carries
            ' that marker.
            If i < no_rows Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report_data, 0)
            End If

        Else

            'table with message text only
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report_data)
            ' The message-only path always uses the type 0 title, whatever current_tox is, then
            ' writes an empty subheading line before the message.
            ArgumentBridge.AddFirstSubheading("", 0, report_data, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report_data, 3)

        End If

        ' This runs after both branches, so the full table and the message table get the same
        ' layout settings.
        ArgumentBridge.ApplyReportSettings(report_data, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub


End Module
