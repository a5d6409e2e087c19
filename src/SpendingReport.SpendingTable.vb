' Writes one spending table into the report object HeType. ArgumentBridge carries every heading,
' row, footer and layout call, and NumberFormatter turns each stored value into text. When SsNr is
' zero it writes a title, subheadings and header rows once, then one row for each index from 1 to
' Last_GrNr; the arrays of LookType(GrNr) that fill the columns depend on LookType(0).GSDesign,
' the test direction and Option_algemeen. Otherwise it writes only a title and two subheadings,
' and both paths end by applying one fixed set of report settings to HeType. Several ByRef
' arguments are changed in place and stay changed for the caller: GroepsNr, Wrds and entry 0 of
' LookType(GrNr).BE.LoSpentCum.
Partial Module SpendingReport

    ''' <summary>
    ''' GrNr picks the group whose arrays fill the rows, while headings read names and the design
    ''' code from LookType(0). Every row array is read at indices 1 through Last_GrNr, so each needs
    ''' an upper bound of at least Last_GrNr. Only SsNr = 0 produces the full table. The format
    ''' strings go unchanged to NumberFormatter, one per kind of value: spent amounts, proportions,
    ''' levels and percentages.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef Option_algemeen As Integer,
                        ByVal GrNr As Integer, ByRef Last_GrNr As Integer,
                        ByRef LookType() As DesignModel.LookType, ByRef GroepsNr As Integer,
                        ByRef SsNr As Integer, ByRef Afdruk As Double,
                        ByRef Fmt_Spent As String, ByRef Fmt_Info As String,
                        ByRef Fmt_Prop As String, ByRef Fmt_Level As String,
                        ByRef Fmt_Pct As String,
                        ByRef Wrds() As Object,
                        ByRef RulerType() As PanelObjects.RulerType, ByRef HeType As PanelObjects.HeType)


        '-------------
        'HuidigeTabel
        '-------------
        If SsNr = 0 Then
            ' Record and GroepsNr together gate the heading block. Both are zero on the first
            ' pass, so the block runs; Record then becomes 1 and GroepsNr rises after each row, so
            ' the condition is false from the second row on and the headings appear once, above
            ' row 1.
            Dim Record As Integer = 0
            ' Because GroepsNr is ByRef, after the loop the caller sees the number of rows
            ' written: Last_GrNr when that is at least 1, and 0 when it is below 1.
            GroepsNr = 0
            ' Slot 0 of the current group's cumulative low-spent array is set to 0 before any row
            ' is formatted. Rows read indices from 1 upward, so this slot is not printed here, but
            ' the change persists in the caller's data.
            LookType(GrNr).BE.LoSpentCum(0) = 0
            ' One row per index i from 1 to Last_GrNr. If Last_GrNr is 0 or negative the body
            ' never runs, so no headings or rows are written and only the footer check and the
            ' report settings follow.
            For i As Integer = 1 To Last_GrNr
                If GroepsNr = 0 Or Record = 0 Then
                    Record = 1
                    ' Option_algemeen values 0 to 3 each map to their own title text; any other
                    ' value writes no title, though headings and rows are still produced.
                    Select Case Option_algemeen
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, HeType)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, HeType)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, HeType)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, HeType)
                    End Select

                    ' The first subheading carries Afdruk formatted with the spent-amount format,
                    ' the same format used for columns 2 and 3 of every filled row.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(Afdruk, Fmt_Spent), 0, HeType, 3)

                    ' Names come from LookType(0), not LookType(GrNr). Options 0 and 1 show the BE
                    ' name and option 2 the BH name, while option 3 writes two subheadings, one
                    ' for each; options 1 and 3 share the same label for the BE name.
                    Select Case Option_algemeen
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, LookType(0).BE.Name, 0, HeType, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, LookType(0).BE.Name, 0, HeType, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, LookType(0).BH.Name, 0, HeType, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, LookType(0).BE.Name, 0, HeType, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, LookType(0).BH.Name, 0, HeType, 3)
                    End Select


                    ' Each of the four header rows is a 13-element array, but only elements 0
                    ' through 6 are passed on, matching the seven values each data row sends to
                    ' AppendNumberedValues.
                    Dim HdrC() As String = {StringTable.GetResourceString(281104),
                                            StringTable.GetResourceString(1478227),
                                            StringTable.GetResourceString(1478227),
                                            StringTable.GetResourceString(1478227),
                                            StringTable.GetResourceString(1942525),
                                            StringTable.GetResourceString(1478227),
                                            StringTable.GetResourceString(1478074),
                                            "", "", "", "", "", ""}
                    Dim Hdr() As String = {StringTable.GetResourceString(281104),
                                           StringTable.GetResourceString(1478227),
                                           StringTable.GetResourceString(1478227),
                                           StringTable.GetResourceString(1478227),
                                           StringTable.GetResourceString(1942546),
                                           StringTable.GetResourceString(1942567),
                                           StringTable.GetResourceString(1942590),
                                           "", "", "", "", "", ""}
                    Dim HdrX() As String = {StringTable.GetResourceString(281104),
                                            StringTable.GetResourceString(74411),
                                            StringTable.GetResourceString(74434),
                                            StringTable.GetResourceString(1942590),
                                            StringTable.GetResourceString(1942613),
                                            StringTable.GetResourceString(74434),
                                            StringTable.GetResourceString(1942567),
                                            "", "", "", "", "", ""}
                    Dim HdrY() As String = {StringTable.GetResourceString(74400),
                                            StringTable.GetResourceString(1942634),
                                            StringTable.GetResourceString(1942657),
                                            StringTable.GetResourceString(74434),
                                            StringTable.GetResourceString(1942680),
                                            StringTable.GetResourceString(1942657),
                                            StringTable.GetResourceString(74434),
                                            "", "", "", "", "", ""}

                    ' HdrC is an extra top header row written only for design codes 2, 3, 5, 6, 8
                    ' and 9. The other three header rows are written for every design code, in the
                    ' order Hdr, HdrX, HdrY.
                    Select Case LookType(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(HdrC(0), 0, HdrC(1), 0, HdrC(2), 0, HdrC(3), 0, HdrC(4), 0, HdrC(5), 0, HdrC(6), 0, HeType)
                    End Select
                    ArgumentBridge.InvokeLateCall(Hdr(0), 0, Hdr(1), 0, Hdr(2), 0, Hdr(3), 0, Hdr(4), 0, Hdr(5), 0, Hdr(6), 0, HeType)
                    ArgumentBridge.InvokeLateCall(HdrX(0), 0, HdrX(1), 0, HdrX(2), 0, HdrX(3), 0, HdrX(4), 0, HdrX(5), 0, HdrX(6), 0, HeType)
                    ArgumentBridge.InvokeLateCall(HdrY(0), 0, HdrY(1), 0, HdrY(2), 0, HdrY(3), 0, HdrY(4), 0, HdrY(5), 0, HdrY(6), 0, HeType)
                End If
                ' ReDim without Preserve gives a fresh 11-element array of Nothing for each row. A
                ' row whose design code, direction and option match no branch below therefore
                ' passes Nothing in columns 1 to 6 rather than the previous row's values. Wrds is
                ' ByRef, so the caller is left holding the last row.
                ReDim Wrds(10)
                ' Column 0 is the row number. Indices above GrNr get a suffix text appended: with
                ' GrNr = 3 and Last_GrNr = 5, rows 4 and 5 are marked and rows 1 to 3 are not.
                Wrds(0) = i.ToString
                If i > GrNr Then Wrds(0) &= StringTable.GetResourceString(1942701)
                ' The design code from LookType(0) selects which spending arrays of LookType(GrNr)
                ' fill columns 1 to 6. Every branch that fills columns puts InfoPropsAct,
                ' formatted as a proportion, in column 1. The rest follow the order incremental
                ' amount, cumulative amount, nominal level, incremental percentage, cumulative
                ' percentage.
                Select Case LookType(0).GSDesign
                    ' Code 1 reads the BE low-spent arrays whatever the option or test direction.
                    Case 1
                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentInc(i), Fmt_Spent)
                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentCum(i), Fmt_Spent)
                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctInc(i), Fmt_Pct)
                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctCum(i), Fmt_Pct)
                    ' Code 2 reads the BE total arrays whatever the option or test direction, the
                    ' same as codes 5 and 8.
                    Case 2
                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                    ' Code 3 depends on both TestDirection and Option_algemeen. Option 0 has no
                    ' branch here, so code 3 with option 0 leaves columns 1 to 6 as Nothing; the
                    ' same nested choice is repeated for codes 6 and 9.
                    Case 3
                        ' Direction 1 pairs option 1 with BE high-spent and option 2 with BH
                        ' low-spent; direction 0 swaps these to BE low-spent and BH high-spent.
                        ' For example, code 3, direction 0, option 2, row i = 4 takes
                        ' BH.HiSpentInc(4), BH.HiSpentCum(4), BH.NominalLevel(4),
                        ' BH.HiSpentPctInc(4) and BH.HiSpentPctCum(4). Any other direction value
                        ' leaves columns 1 to 6 as Nothing.
                        Select Case LookType(GrNr).BE.TestDirection
                            Case 1
                                Select Case Option_algemeen
                                    Case 1
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctCum(i), Fmt_Pct)
                                    Case 2
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BH.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentPctCum(i), Fmt_Pct)
                                    ' Option 3 reads the BE total arrays and does not format
                                    ' NominalLevel: column 4 holds a fixed text on row 1 and an
                                    ' empty string on every other row.
                                    Case 3
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                                        ' Rows 2 and above both end with an empty string, so only
                                        ' i = 1 gets the fixed text.
                                        Select Case i
                                            Case 1
                                                Wrds(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Wrds(4) = ""
                                            Case Else
                                                Wrds(4) = ""
                                        End Select
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                                End Select
                            ' Direction 0 uses the same layout as direction 1 above, with the high
                            ' and low arrays exchanged for options 1 and 2; option 3 is the same
                            ' in both directions.
                            Case 0
                                Select Case Option_algemeen
                                    Case 1
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctCum(i), Fmt_Pct)
                                    Case 2
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BH.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentPctCum(i), Fmt_Pct)
                                    Case 3
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                                        Select Case i
                                            Case 1
                                                Wrds(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Wrds(4) = ""
                                            Case Else
                                                Wrds(4) = ""
                                        End Select
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                                End Select
                        End Select
                    ' Codes 4 and 7 fill columns only for option 0, reading BE high-spent arrays
                    ' for direction 1 and BE low-spent arrays for direction 0. Options 1 to 3
                    ' leave columns 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case LookType(GrNr).BE.TestDirection
                            Case 1
                                Select Case Option_algemeen
                                    Case 0
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctCum(i), Fmt_Pct)
                                End Select
                            Case 0
                                Select Case Option_algemeen
                                    Case 0
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctCum(i), Fmt_Pct)
                                End Select
                        End Select
                    ' Codes 5 and 8 read the BE total arrays with no dependence on direction or
                    ' option, just as code 2 does.
                    Case 5, 8
                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                    ' Codes 6 and 9 repeat the code 3 block line for line, so the two blocks must
                    ' be edited together to keep these designs printing the same columns.
                    Case 6, 9
                        Select Case LookType(GrNr).BE.TestDirection
                            Case 1
                                Select Case Option_algemeen
                                    Case 1
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.HiSpentPctCum(i), Fmt_Pct)
                                    Case 2
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BH.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BH.LoSpentPctCum(i), Fmt_Pct)
                                    Case 3
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                                        Select Case i
                                            Case 1
                                                Wrds(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Wrds(4) = ""
                                            Case Else
                                                Wrds(4) = ""
                                        End Select
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                                End Select
                            Case 0
                                Select Case Option_algemeen
                                    Case 1
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BE.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.LoSpentPctCum(i), Fmt_Pct)
                                    Case 2
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentCum(i), Fmt_Spent)
                                        Wrds(4) = NumberFormatter.FormatValue(LookType(GrNr).BH.NominalLevel(i), Fmt_Level)
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BH.HiSpentPctCum(i), Fmt_Pct)
                                    Case 3
                                        Wrds(1) = NumberFormatter.FormatValue(LookType(GrNr).InfoPropsAct(i), Fmt_Prop)
                                        Wrds(2) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentInc(i), Fmt_Spent)
                                        Wrds(3) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentCum(i), Fmt_Spent)
                                        Select Case i
                                            Case 1
                                                Wrds(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Wrds(4) = ""
                                            Case Else
                                                Wrds(4) = ""
                                        End Select
                                        Wrds(5) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctInc(i), Fmt_Pct)
                                        Wrds(6) = NumberFormatter.FormatValue(LookType(GrNr).BE.TotSpentPctCum(i), Fmt_Pct)
                                End Select
                        End Select
                End Select

                ' The row is counted here, before it is appended, and this turns the heading gate
                ' off for the next iteration.
                GroepsNr += 1
                ' Only Wrds(0) through Wrds(6) are sent, and elements 7 to 10 of the array are
                ' never filled. Each value is followed by a 0 argument, the same pattern the
                ' header rows use.
                ArgumentBridge.AppendNumberedValues(Wrds(0), 0, Wrds(1), 0, Wrds(2), 0, Wrds(3), 0, Wrds(4), 0, Wrds(5), 0, Wrds(6), 0, HeType, "", 0)
            Next

            ' The footer is written only when GrNr is below Last_GrNr, which with a non-negative
            ' GrNr is when the loop marked some rows with the suffix. With GrNr = 3 and Last_GrNr
            ' = 5 it appears; with GrNr = 5 and Last_GrNr = 5 it does not.
            If GrNr < Last_GrNr Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, HeType, 0)
        Else
            ' With SsNr not zero no rows or column headers are written. The title reuses the
            ' option 0 title text whatever Option_algemeen is, followed by an empty subheading and
            ' one fixed subheading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, HeType)
            ArgumentBridge.AddFirstSubheading("", 0, HeType, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, HeType, 3)
        End If
        ' This runs on both branches after all content is written, so the settings cover whatever
        ' was written into HeType above. Every argument is a constant, so the layout does not vary
        ' with design code, option or SsNr.
        ArgumentBridge.ApplyReportSettings(HeType, MatrixPrinter.ReportLayout.Center,
                               ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                               ArgumentBridge.ReportTitleKind.Kind0,
                               Pass2023.Enums._Precision.Double, 1.0F, 0.25F,
                               0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F,
                               0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
