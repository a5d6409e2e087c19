Partial Module DesignReport


    '************************************************************************************************
    'Subroutine used to generate a table with the spending results of each look
    '************************************************************************************************
    Private Sub FillSpendingRows(ByRef boundaryType As Integer, lookIndex As Integer, _
                                    ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, _
                                    ByRef headingValue As Double, ByRef valueFormat As String, ByRef spareFormat As String, _
                                    ByRef lookupFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, _
                                    ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)


        ' Fills one spending table in report. When errorCode is zero it writes the title, alpha
        ' line, name lines, headings and one row per look from 1 to lookCount for looks(lookIndex);
        ' otherwise it writes only a title and a message.
        Dim headerDone As Integer

        ' Only zero selects the full table; any nonzero value, negative included, gives the
        ' message-only table.
        If errorCode = 0 Then

            'initialise var
            headerDone = 0
            rowCount = 0

            ' Rows read only indices 1 to lookCount, so this entry before the first look is never
            ' shown in the table.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            For j = 1 To lookCount
                ' Headings are written on the first pass only. rowCount stays 0 until the first
                ' row is appended, and headerDone is set to 1 just below, so from j = 2 on the
                ' condition is false. If lookCount is below 1 the loop never runs, and the table
                ' gets no title, alpha line or headings at all.
                If rowCount = 0 Or headerDone = 0 Then

                    headerDone = 1

                    'table title, depending on the current type
                    Select Case boundaryType
                        ' Only boundaryType 0 to 3 set a title here. Any other value leaves the
                        ' title unset and also skips the name subheading lines below.
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select

                    'all tables places alpha info in the top left cell
                    Dim alpha_text As String = StringTable.GetResourceString(1942303)
                    Dim col1 As Integer = 0
                    ' The alpha value uses valueFormat, the same format as the spent values in
                    ' columns 2 and 3.
                    ArgumentBridge.AddFirstSubheading(alpha_text, col1, NumberFormatter.FormatValue(headingValue, valueFormat), 0, report, 3)

                    'add dev property line, depending on tox type
                    Select Case boundaryType
                        ' Names are taken from element 0 of looks, while the row values
                        ' below come from element lookIndex. Type 3 writes two lines, one for BE and one
                        ' for BH.
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3) : _
                                 ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select

                    ' The arrays hold 13 entries, but only indices 0 to 6 are passed on, matching
                    ' the seven row columns rowValues(0) to rowValues(6).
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
                    Select Case looks(0).GSDesign
                        ' This extra top heading row appears only for these designs; all other
                        ' designs start with the headings2 row.
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headings1(0), 0, headings1(1), 0, headings1(2), 0, headings1(3), 0, headings1(4), 0, headings1(5), 0, headings1(6), 0, report)
                    End Select
                    'add table rows
                    ArgumentBridge.InvokeLateCall(headings2(0), 0, headings2(1), 0, headings2(2), 0, headings2(3), 0, headings2(4), 0, headings2(5), 0, headings2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headings3(0), 0, headings3(1), 0, headings3(2), 0, headings3(3), 0, headings3(4), 0, headings3(5), 0, headings3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headings4(0), 0, headings4(1), 0, headings4(2), 0, headings4(3), 0, headings4(4), 0, headings4(5), 0, headings4(6), 0, report)

                End If

                ' ReDim clears every entry to Nothing on each look. A column that no case below
                ' fills is therefore appended as Nothing rather than keeping the previous look's
                ' value. For example, design 4 or 7 with boundaryType other than 0, or any
                ' TestDirection other than 0 or 1, leaves columns 1 to 6 unset. Because rowValues is
                ' ByRef, the caller sees the last row's array after return.
                ReDim rowValues(10)
                rowValues(0) = j.ToString

                'check whether level description should be used
                If j > lookIndex Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If

                ' Column sources by design: 1 always uses the BE lower spending, and 2, 5 and 8
                ' always use the BE total spending. For 3, 6 and 9 the source depends on
                ' TestDirection and boundaryType, with the same mapping for all three. Designs 4
                ' and 7 fill rows only for boundaryType 0.
                Select Case looks(0).GSDesign
                    Case 1

                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(j), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(j), valueFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(j), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(j), percentFormat)

                    Case 2

                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)

                    Case 3

                        Select Case looks(lookIndex).BE.TestDirection

                            ' For increasing tests, BE reports its upper spending and BH its lower
                            ' spending; the decreasing branch swaps both sides. The combined type
                            ' 3 uses the BE total spending in either direction, and boundaryType 0
                            ' fills nothing for this design.
                            Case 1          'increasing

                                Select Case boundaryType
                                    Case 1

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(j), percentFormat)

                                    Case 2

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(j), percentFormat)

                                    Case 3

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)

                                        ' For the combined type, column 4 shows the resource text
                                        ' on the first look only and is blank on every later look,
                                        ' so no nominal level is printed for this type.
                                        Select Case j
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)
                                End Select
                            Case 0          'decreasing

                                Select Case boundaryType
                                    Case 1

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(j), percentFormat)

                                    Case 2

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(j), percentFormat)

                                    Case 3

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)

                                        Select Case j
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)
                                End Select
                        End Select

                    ' Only boundaryType 0 fills these rows, taking the BE upper spending for
                    ' increasing tests and the lower spending for decreasing tests.
                    Case 4, 7

                        Select Case looks(lookIndex).BE.TestDirection

                            Case 1          'increasing

                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(j), percentFormat)
                                End Select

                            Case 0          'decreasing

                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(j), percentFormat)
                                End Select
                        End Select

                    ' Designs 5 and 8 ignore TestDirection and boundaryType and always show the BE
                    ' total spending with its nominal level.
                    Case 5, 8

                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)

                    Case 6, 9

                        Select Case looks(lookIndex).BE.TestDirection

                            Case 1          'increasing

                                Select Case boundaryType
                                    Case 1

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(j), percentFormat)

                                    Case 2

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(j), percentFormat)

                                    Case 3

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)
                                        Select Case j
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)
                                End Select

                            Case 0          'decreasing

                                Select Case boundaryType
                                    Case 1

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(j), percentFormat)

                                    Case 2

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(j), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(j), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(j), percentFormat)

                                    Case 3

                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(j), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(j), valueFormat)
                                        Select Case j
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(j), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(j), percentFormat)
                                End Select
                        End Select
                End Select

                ' rowCount counts the rows appended so far, and because it is ByRef the caller
                ' gets that count back. Once it is nonzero it also stops the headings from being
                ' written again.
                rowCount = rowCount + 1
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' lookIndex < lookCount holds exactly when some look j > lookIndex received the suffix above, since j
            ' runs up to lookCount. The footer therefore appears only when at least one row carries
            ' that marker.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If

        Else

            'table with message text only
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' The message-only path always uses the type 0 title, whatever boundaryType is, then
            ' writes an empty subheading line before the message.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)

        End If

        ' This runs after both branches, so the full table and the message table get the same
        ' layout settings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub


End Module
