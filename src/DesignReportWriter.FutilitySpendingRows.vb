' Writes a per-look spending table into the report object HE, or, when Fnum is nonzero, only a
' title and two subheadings, and then always applies one fixed set of layout settings to HE. In
' the table case the title, subheadings and header rows are written once, before the first data
' row. After that, one seven-cell row is appended for each look from 1 to Separator. Which arrays
' of BE(ColFrom) feed each row depends on BE(0).GSDesign, BE(ColFrom).BE.TestDirection,
' InfoFracOptID and the FuncID of BFE or BFH. Part and FormatArray are ByRef, so the caller gets
' back the row count and the last row built.
Option Strict Off
Option Explicit On

Partial Module DesignReportWriter
    '-------------------------------------------------------------------------------------------------
    Private Sub FillSpendingRows(ByRef InfoFracOptID As Integer,
                                 ByVal ColFrom As Integer,
                                 ByRef Separator As Integer,
                                 ByRef BE() As LookType,
                                 ByRef Part As Integer,
                                 ByRef Fnum As Integer,
                                 ByRef EstNpct As Double,
                                 ByRef InfoText As String,
                                 ByRef LookText As String,
                                 ByRef LevelText As String,
                                 ByRef AccText As String,
                                 ByRef SpentText As String,
                                 ByRef FormatArray() As Object,
                                 ByRef RulerArray() As PanelObjects.RulerType,
                                 ByRef HE As PanelObjects.HeType)
        ' Loop counter over looks, running from 1 to Separator inclusive; it is also the index
        ' into every per-look array read below.
        Dim Look As Integer
        ' Becomes 1 after the headings are written, so that together with Part they are written
        ' only on the first pass.
        Dim LookCh As Integer
        ' Each header row holds thirteen strings, but only elements 0 to 6 are passed on, matching
        ' the seven data cells of each row.
        Dim HeadRow1() As String
        Dim HeadRow2() As String
        Dim HeadRow3() As String
        Dim HeadRow4() As String
        '-------------------------------------------------------------------------------------------------
        If Fnum = 0 Then
            ' Both flags start at zero so the header block runs on the first look. Part then
            ' becomes 1 and LookCh 1, and the Or test stays false for every later look.
            LookCh = 0
            Part = 0
            ' Zeroes the index-0 entry of this cumulative array before the loop; the loop itself
            ' only reads indexes 1 and up.
            BE(ColFrom).BE.LoSpentCum(0) = 0
            ' When Separator is below 1 the loop body never runs, so no headings and no rows are
            ' written, but the footer test and the layout settings below still apply.
            For Look = 1 To Separator
                If Part = 0 Or LookCh = 0 Then
                    LookCh = 1
                    ' The title depends on InfoFracOptID; any value outside 0 to 3 writes no
                    ' title.
                    Select Case InfoFracOptID
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, HE)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, HE)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, HE)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, HE)
                    End Select
                    ' The EstNpct subheading, formatted with InfoText, appears only for designs
                    ' above 3.
                    If BE(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(EstNpct, InfoText), 0, HE, 3)
                    End If
                    ' Option 3 writes two subheadings, one naming BFE and one naming BFH. Options
                    ' 0 and 1 name BFE only, and option 2 names BFH only.
                    Select Case InfoFracOptID
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, BE(0).BFE.Name, 0, HE, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, BE(0).BFE.Name, 0, HE, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, BE(0).BFH.Name, 0, HE, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, BE(0).BFE.Name, 0, HE, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, BE(0).BFH.Name, 0, HE, 3)
                    End Select
                    HeadRow1 = New String() {StringTable.GetResourceString(281104),
                                             StringTable.GetResourceString(1478227),
                                             StringTable.GetResourceString(1478074),
                                             StringTable.GetResourceString(1478074),
                                             StringTable.GetResourceString(1942525),
                                             StringTable.GetResourceString(1478074),
                                             StringTable.GetResourceString(1478074),
                                             "", "", "", "", "", ""}
                    HeadRow2 = New String() {StringTable.GetResourceString(281104),
                                             StringTable.GetResourceString(1478227),
                                             StringTable.GetResourceString(1478074),
                                             StringTable.GetResourceString(1478074),
                                             StringTable.GetResourceString(1942546),
                                             StringTable.GetResourceString(124994),
                                             StringTable.GetResourceString(1894965),
                                             "", "", "", "", "", ""}
                    HeadRow3 = New String() {StringTable.GetResourceString(281104),
                                             StringTable.GetResourceString(74411),
                                             StringTable.GetResourceString(1943587),
                                             StringTable.GetResourceString(1894965),
                                             StringTable.GetResourceString(1942613),
                                             StringTable.GetResourceString(1943587),
                                             StringTable.GetResourceString(124994),
                                             "", "", "", "", "", ""}
                    HeadRow4 = New String() {StringTable.GetResourceString(74400),
                                             StringTable.GetResourceString(1942634),
                                             StringTable.GetResourceString(1943608),
                                             StringTable.GetResourceString(1943587),
                                             StringTable.GetResourceString(1943629),
                                             StringTable.GetResourceString(1943608),
                                             StringTable.GetResourceString(1943587),
                                             "", "", "", "", "", ""}
                    ' The first header row is written only for designs 2, 3, 5, 6, 8 and 9, so
                    ' designs 4 and 7 get a three-row header, as do designs outside these lists.
                    Select Case BE(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(HeadRow1(0), 0, HeadRow1(1), 0, HeadRow1(2), 0, HeadRow1(3), 0,
                                                          HeadRow1(4), 0, HeadRow1(5), 0, HeadRow1(6), 0, HE)
                    End Select
                    ' Rows two to four are always written, in order, after the optional first row.
                    ArgumentBridge.InvokeLateCall(HeadRow2(0), 0, HeadRow2(1), 0, HeadRow2(2), 0, HeadRow2(3), 0,
                                                  HeadRow2(4), 0, HeadRow2(5), 0, HeadRow2(6), 0, HE)
                    ArgumentBridge.InvokeLateCall(HeadRow3(0), 0, HeadRow3(1), 0, HeadRow3(2), 0, HeadRow3(3), 0,
                                                  HeadRow3(4), 0, HeadRow3(5), 0, HeadRow3(6), 0, HE)
                    ArgumentBridge.InvokeLateCall(HeadRow4(0), 0, HeadRow4(1), 0, HeadRow4(2), 0, HeadRow4(3), 0,
                                                  HeadRow4(4), 0, HeadRow4(5), 0, HeadRow4(6), 0, HE)
                End If
                ' A fresh array is made for every look, so cells left unset by the branches below
                ' stay Nothing. For example, design 4 with InfoFracOptID 1 appends a row that
                ' carries only the look label.
                FormatArray = New Object(10) {}
                ' Cell 0 is the look number. Looks after ColFrom get a suffix appended: with
                ' ColFrom 3 and Separator 5, looks 1 to 3 show as plain "1" to "3", and looks 4
                ' and 5 carry the extra text.
                FormatArray(0) = Look.ToString()
                If Look > ColFrom Then
                    FormatArray(0) = FormatArray(0) & StringTable.GetResourceString(1942701)
                End If
                ' Cell 1 is always InfoPropsAct(Look) formatted with LevelText. Cells 2 and 3 are
                ' the incremental and cumulative spent values formatted with InfoText, cell 4 is
                ' usually NominalLevel formatted with AccText, and cells 5 and 6 are the
                ' incremental and cumulative percentages formatted with SpentText.
                Select Case BE(0).GSDesign
                    ' Designs 4 and 7 fill cells only when InfoFracOptID is 0. TestDirection 1
                    ' reads BFE's Lo arrays and TestDirection 0 reads its Hi arrays; any other
                    ' direction leaves the cells empty.
                    Case 4, 7
                        Select Case BE(ColFrom).BE.TestDirection
                            Case 1
                                Select Case InfoFracOptID
                                    Case 0
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentInc(Look), InfoText)
                                        FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentCum(Look), InfoText)
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFE.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentPctCum(Look), SpentText)
                                End Select
                            Case 0
                                Select Case InfoFracOptID
                                    Case 0
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentInc(Look), InfoText)
                                        FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentCum(Look), InfoText)
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFE.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentPctCum(Look), SpentText)
                                End Select
                        End Select
                    ' Designs 5 and 8 read BFE's total arrays regardless of TestDirection and
                    ' InfoFracOptID.
                    Case 5, 8
                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                        ' When FuncID is 7, the spent values in cells 2 and 3 are halved, while
                        ' the percentages in cells 5 and 6 are shown unscaled. For example, a
                        ' TotSpentInc of 0.05 is printed as 0.025.
                        If BE(ColFrom).BFE.FuncID = 7 Then
                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentInc(Look) / 2, InfoText)
                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentCum(Look) / 2, InfoText)
                        Else
                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentInc(Look), InfoText)
                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentCum(Look), InfoText)
                        End If
                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFE.NominalLevel(Look), AccText)
                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctInc(Look), SpentText)
                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctCum(Look), SpentText)
                    ' Designs 6 and 9 fill cells only for InfoFracOptID 1, 2 or 3, and only when
                    ' TestDirection is 1 or 0.
                    Case 6, 9
                        Select Case BE(ColFrom).BE.TestDirection
                            Case 1
                                Select Case InfoFracOptID
                                    Case 1
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        ' Here the scaling is the reverse of designs 5 and 8. With
                                        ' FuncID 7 the raw values are shown; any other FuncID
                                        ' doubles cells 2 and 3, so a LoSpentInc of 0.0125 prints
                                        ' as 0.025. Cells 5 and 6 are never scaled.
                                        If BE(ColFrom).BFE.FuncID = 7 Then
                                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentCum(Look), InfoText)
                                        Else
                                            FormatArray(2) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFE.LoSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFE.LoSpentCum(Look), InfoText)
                                        End If
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFE.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.LoSpentPctCum(Look), SpentText)
                                    Case 2
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        ' Option 2 reads BFH instead of BFE, and its Lo/Hi pairing
                                        ' is the opposite of option 1. TestDirection 1 takes BFH's
                                        ' Hi arrays here, while TestDirection 0 takes its Lo
                                        ' arrays below.
                                        If BE(ColFrom).BFH.FuncID = 7 Then
                                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFH.HiSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFH.HiSpentCum(Look), InfoText)
                                        Else
                                            FormatArray(2) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFH.HiSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFH.HiSpentCum(Look), InfoText)
                                        End If
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFH.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFH.HiSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFH.HiSpentPctCum(Look), SpentText)
                                    ' Option 3 reads BFE's total arrays without any FuncID
                                    ' scaling.
                                    Case 3
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentInc(Look), InfoText)
                                        FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentCum(Look), InfoText)
                                        ' In option 3, cell 4 holds a fixed resource string on the
                                        ' first look and an empty string on every later look,
                                        ' instead of a nominal level.
                                        Select Case Look
                                            Case 1
                                                FormatArray(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                FormatArray(4) = ""
                                            Case Else
                                                FormatArray(4) = ""
                                        End Select
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctCum(Look), SpentText)
                                End Select
                            ' This mirrors the direction-1 block: option 1 takes BFE's Hi arrays,
                            ' option 2 takes BFH's Lo arrays, and option 3 is the same as above,
                            ' including the FuncID doubling rule.
                            Case 0
                                Select Case InfoFracOptID
                                    Case 1
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        If BE(ColFrom).BFE.FuncID = 7 Then
                                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentCum(Look), InfoText)
                                        Else
                                            FormatArray(2) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFE.HiSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFE.HiSpentCum(Look), InfoText)
                                        End If
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFE.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.HiSpentPctCum(Look), SpentText)
                                    Case 2
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        ' Doubling is decided by BFH's own FuncID here, not by
                                        ' BFE's, just as in the direction-1 option-2 branch.
                                        If BE(ColFrom).BFH.FuncID = 7 Then
                                            FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFH.LoSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFH.LoSpentCum(Look), InfoText)
                                        Else
                                            FormatArray(2) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFH.LoSpentInc(Look), InfoText)
                                            FormatArray(3) = ValueFormatter.FormatValue(2 * BE(ColFrom).BFH.LoSpentCum(Look), InfoText)
                                        End If
                                        FormatArray(4) = ValueFormatter.FormatValue(BE(ColFrom).BFH.NominalLevel(Look), AccText)
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFH.LoSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFH.LoSpentPctCum(Look), SpentText)
                                    Case 3
                                        FormatArray(1) = ValueFormatter.FormatValue(BE(ColFrom).InfoPropsAct(Look), LevelText)
                                        FormatArray(2) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentInc(Look), InfoText)
                                        FormatArray(3) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentCum(Look), InfoText)
                                        Select Case Look
                                            Case 1
                                                FormatArray(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                FormatArray(4) = ""
                                            Case Else
                                                FormatArray(4) = ""
                                        End Select
                                        FormatArray(5) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctInc(Look), SpentText)
                                        FormatArray(6) = ValueFormatter.FormatValue(BE(ColFrom).BFE.TotSpentPctCum(Look), SpentText)
                                End Select
                        End Select
                End Select
                ' Incrementing Part after the header test keeps the header from repeating. When
                ' the loop finishes, Part equals Separator, and the caller receives that value
                ' through the ByRef parameter.
                Part = Part + 1
                ' Only cells 0 to 6 are sent, each followed by a 0 argument, in the same column
                ' order as the header rows.
                ArgumentBridge.AppendNumberedValues(FormatArray(0), 0, FormatArray(1), 0, FormatArray(2), 0, FormatArray(3), 0,
                                                    FormatArray(4), 0, FormatArray(5), 0, FormatArray(6), 0, HE, "", 0)
            Next Look
            ' The footer is written only when some looks lie beyond ColFrom, which is exactly the
            ' case in which suffixed look labels were produced.
            If ColFrom < Separator Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, HE, 0)
            End If
        Else
            ' When Fnum is nonzero, no table is built. The output is a title, an empty subheading
            ' that acts as a spacer, and one message subheading, and Part and FormatArray are left
            ' unchanged.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, HE)
            ArgumentBridge.AddFirstSubheading("", 0, HE, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, HE, 3)
        End If
        ' Runs on both branches, so the same centred layout, precision and fixed margin and
        ' spacing values are applied whether a table or the short message section was written.
        ArgumentBridge.ApplyReportSettings(HE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                                           1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
