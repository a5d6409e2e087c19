Imports System.Math
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic

Partial Module GroupSequentialReport3

    ''' <summary>
    ''' Writes one spending table for column j of pc: a title, subheadings, up to four heading rows,
    ''' then one row per look from 1 to cscItemIndex. The title and the spending side are chosen by
    ''' i (0 to 3). Every per-look array read below must have an upper bound of at least
    ''' cscItemIndex. Because ff and gGrid are ByRef, the caller sees the last row's array and the
    ''' number of rows written.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef i As Integer, _
                                  j As Integer, _
                                  ByRef cscItemIndex As Integer, _
                                  ByRef pc As DesignModel.LookType(), _
                                  ByRef gGrid As Integer, _
                                  ByRef ct As Integer, _
                                  ByRef Tot1Hold As Double, _
                                  ByRef ByVarNameIL As String, _
                                  ByRef ByVarNameCL As String, _
                                  ByRef ByVarNameIC As String, _
                                  ByRef ByVarNameNL As String, _
                                  ByRef ByVarNameCC As String, _
                                  ByRef ff As Object(), _
                                  ByRef RulerType As PanelObjects.RulerType(), _
                                  ByRef hhe As PanelObjects.HeType)

        ' When ct is not zero, no table is written. Only a title and a message are written, and
        ' the layout settings at the end are applied in both cases.
        If ct = 0 Then
            Dim LineCount As Integer = 0
            gGrid = 0
            ' This writes slot 0 of the lower cumulative spending array in place. The loop starts
            ' at look 1, so slot 0 is never printed here.
            pc(j).BE.LoSpentCum(0) = 0.0
            ' If cscItemIndex is below 1, the loop body never runs, so no headings or rows are
            ' written.
            For Look As Integer = 1 To cscItemIndex
                ' gGrid is zero only before the first row, and LineCount becomes 1 at once. So the
                ' title, subheadings and heading rows are written exactly once, above look 1.
                If gGrid = 0 Or LineCount = 0 Then
                    LineCount = 1
                    ' Values of i outside 0 to 3 write no title but still write the table.
                    Select Case i
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, hhe)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, hhe)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, hhe)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, hhe)
                    End Select
                    ' The first subheading shows Tot1Hold in the same format as the spending
                    ' columns, ByVarNameIL.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(Tot1Hold, ByVarNameIL), 0, hhe, 3)
                    ' For i = 3, both pc(0).BE and pc(0).BH are named, because these rows mix both
                    ' objects. For i = 1 and i = 3, the BE line uses the same label.
                    Select Case i
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, pc(0).BE.Name, 0, hhe, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, pc(0).BE.Name, 0, hhe, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, pc(0).BH.Name, 0, hhe, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, pc(0).BE.Name, 0, hhe, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, pc(0).BH.Name, 0, hhe, 3)
                    End Select
                    ' Each heading array has 13 entries, but only the first seven are passed on.
                    ' This matches the seven values, ff(0) to ff(6), written per row.
                    Dim Heads = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Heads2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim Heads3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim Heads4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The extra top heading row appears only for these design codes. The other
                    ' three heading rows are always written.
                    Select Case pc(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(Heads(0), 0, Heads(1), 0, Heads(2), 0, Heads(3), 0, Heads(4), 0, Heads(5), 0, Heads(6), 0, hhe)
                    End Select
                    ArgumentBridge.InvokeLateCall(Heads2(0), 0, Heads2(1), 0, Heads2(2), 0, Heads2(3), 0, Heads2(4), 0, Heads2(5), 0, Heads2(6), 0, hhe)
                    ArgumentBridge.InvokeLateCall(Heads3(0), 0, Heads3(1), 0, Heads3(2), 0, Heads3(3), 0, Heads3(4), 0, Heads3(5), 0, Heads3(6), 0, hhe)
                    ArgumentBridge.InvokeLateCall(Heads4(0), 0, Heads4(1), 0, Heads4(2), 0, Heads4(3), 0, Heads4(4), 0, Heads4(5), 0, Heads4(6), 0, hhe)
                End If
                ' A new array is made for each look. Any column that the Select below does not
                ' fill stays Nothing and does not carry the previous look's text. Only slots 0 to
                ' 6 of the 11 are used.
                ff = New Object(10) {}
                ff(0) = Look.ToString
                ' Looks after j get a marker on their number. For example, with cscItemIndex = 5
                ' and j = 3, looks 4 and 5 are marked.
                If Look > j Then
                    ff(0) = ff(0) & StringTable.GetResourceString(1942701)
                End If
                ' The design code is read from pc(0), but every value comes from pc(j). Codes not
                ' listed here, and i or TestDirection values a case does not handle, leave columns
                ' 1 to 6 empty.
                Select Case pc(0).GSDesign
                    ' Design 1 always shows the lower spending of BE, whatever i or TestDirection
                    ' is.
                    Case 1
                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.LoSpentInc(Look), ByVarNameIL)
                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.LoSpentCum(Look), ByVarNameIL)
                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctInc(Look), ByVarNameCC)
                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctCum(Look), ByVarNameCC)
                    ' Designs 2, 5 and 8 show total spending of BE and its nominal level,
                    ' regardless of i.
                    Case 2
                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                    Case 3
                        ' TestDirection decides which side of each object is shown. With direction
                        ' 1, i = 1 uses the upper side of BE and i = 2 uses the lower side of BH.
                        ' Direction 0 swaps both.
                        Select Case pc(j).BE.TestDirection
                            Case 1
                                Select Case i
                                    Case 1
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.HiSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.HiSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctCum(Look), ByVarNameCC)
                                    Case 2
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BH.LoSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BH.LoSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BH.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BH.LoSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BH.LoSpentPctCum(Look), ByVarNameCC)
                                    ' For i = 3 the rows show total spending of BE. The nominal
                                    ' level column holds a fixed text on look 1 only and is blank
                                    ' on every later look.
                                    Case 3
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                                        Select Case Look
                                            Case 1
                                                ff(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                ' Case 2 and Case Else give the same blank cell, so
                                                ' only look 1 differs.
                                                ff(4) = ""
                                            Case Else
                                                ff(4) = ""
                                        End Select
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                                End Select
                            ' This mirrors the direction 1 branch with the sides swapped: lower
                            ' for BE and upper for BH.
                            Case 0
                                Select Case i
                                    Case 1
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.LoSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.LoSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctCum(Look), ByVarNameCC)
                                    Case 2
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BH.HiSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BH.HiSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BH.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BH.HiSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BH.HiSpentPctCum(Look), ByVarNameCC)
                                    Case 3
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                                        Select Case Look
                                            Case 1
                                                ff(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                ff(4) = ""
                                            Case Else
                                                ff(4) = ""
                                        End Select
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only when i = 0. For any other i, the row
                    ' carries just the look number.
                    Case 4, 7
                        Select Case pc(j).BE.TestDirection
                            Case 1
                                Select Case i
                                    Case 0
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.HiSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.HiSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctCum(Look), ByVarNameCC)
                                End Select
                            Case 0
                                Select Case i
                                    Case 0
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.LoSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.LoSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctCum(Look), ByVarNameCC)
                                End Select
                        End Select
                    Case 5, 8
                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                    ' Designs 6 and 9 follow the same choice of side by i and TestDirection as
                    ' design 3.
                    Case 6, 9
                        Select Case pc(j).BE.TestDirection
                            Case 1
                                Select Case i
                                    Case 1
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.HiSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.HiSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.HiSpentPctCum(Look), ByVarNameCC)
                                    Case 2
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BH.LoSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BH.LoSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BH.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BH.LoSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BH.LoSpentPctCum(Look), ByVarNameCC)
                                    Case 3
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                                        Select Case Look
                                            Case 1
                                                ff(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                ff(4) = ""
                                            Case Else
                                                ff(4) = ""
                                        End Select
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                                End Select
                            Case 0
                                Select Case i
                                    Case 1
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.LoSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.LoSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BE.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.LoSpentPctCum(Look), ByVarNameCC)
                                    Case 2
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BH.HiSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BH.HiSpentCum(Look), ByVarNameIL)
                                        ff(4) = NumberFormatter.FormatValue(pc(j).BH.NominalLevel(Look), ByVarNameNL)
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BH.HiSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BH.HiSpentPctCum(Look), ByVarNameCC)
                                    Case 3
                                        ff(1) = NumberFormatter.FormatValue(pc(j).InfoPropsAct(Look), ByVarNameIC)
                                        ff(2) = NumberFormatter.FormatValue(pc(j).BE.TotSpentInc(Look), ByVarNameIL)
                                        ff(3) = NumberFormatter.FormatValue(pc(j).BE.TotSpentCum(Look), ByVarNameIL)
                                        Select Case Look
                                            Case 1
                                                ff(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                ff(4) = ""
                                            Case Else
                                                ff(4) = ""
                                        End Select
                                        ff(5) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctInc(Look), ByVarNameCC)
                                        ff(6) = NumberFormatter.FormatValue(pc(j).BE.TotSpentPctCum(Look), ByVarNameCC)
                                End Select
                        End Select
                End Select
                ' gGrid counts the rows written. It is nonzero from the second look on, which
                ' keeps the heading block from repeating.
                gGrid = gGrid + 1
                ArgumentBridge.AppendNumberedValues(ff(0), 0, ff(1), 0, ff(2), 0, ff(3), 0, ff(4), 0, ff(5), 0, ff(6), 0, hhe, "", 0)
            Next Look
            ' The footer explains the marker added to looks after j. It is written only when at
            ' least one look was marked, for example j = 3 with cscItemIndex = 5, but not j = 5.
            If j < cscItemIndex Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, hhe, 0)
            End If
        Else
            ' The title uses the same resource as i = 0 whatever i is, and the empty subheading
            ' leaves a blank line before the message.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, hhe)
            ArgumentBridge.AddFirstSubheading("", 0, hhe, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, hhe, 3)
        End If
        ' The same layout settings are applied whether a table or only the message was written.
        ArgumentBridge.ApplyReportSettings(hhe, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
