Imports System.Math
Imports System.IO.File
Imports System.Drawing.Imaging.ImageFormat
Imports Nevron.Chart
Imports Nevron.Chart.WinForm
Imports System.Runtime.InteropServices
Imports TXTextControl
Imports Extreme.Numerics
Imports FarPoint.Win.Spread
Imports System.Reflection
Imports GrapeCity.Spreadsheet
Imports Nevron.Presentation.Cells
Imports Nevron.Presentation

Partial Module BoundaryReport

    ''' <summary>
    ''' Writes one page: a title, subheadings, column headings that depend on De(0).GSDesign, one
    ''' row per design from cellO(1..LastDesign, …), a footer, and the layout settings. l is ByRef,
    ''' and after a run it holds the number of rows written, which equals LastDesign when LastDesign
    ''' ≥ 1.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef StartDesign As Integer, ByRef i As Integer, ByRef LastDesign As Integer, ByRef De() As DesignModel.LookType, ByRef l As Integer, _
                             ByRef rholook As Double, ByRef epslonlook As Double, ByRef sigmalook As Double, _
                             ByRef muA As Double, ByRef nstarA As Integer, ByRef deltastarA As Double, ByRef SubArow As Boolean, ByRef panel As Pass2023.PanelFrm, _
                             ByRef SubAMeanType As DesignModel.GSMeanType, ByRef ConditionType As Integer, ByRef betaA4 As Double, ByRef betaAIIIB As Integer, _
                             ByRef Kee_ As Double, ByRef Zee As Double, ByRef Caption1 As String, ByRef Caption2 As String, _
                             ByRef Caption3 As String, ByRef Caption4 As String, ByRef cellO As Object(,), ByRef rowmax As Integer(), _
                             ByRef TCR() As PanelObjects.RulerType, ByRef HEader As PanelObjects.HeType)
        Dim Text As String, TextGroups As String
        Dim TotAmostras As Integer
        ' j stays 1 throughout, so only entry 1 of Del is ever read for the title and the means.
        Dim j As Integer = 1, Contj As Integer = 0
        ' Resetting l is what makes the first pass write the headings. A leftover value from the
        ' caller would have no effect here only because Contj also starts at 0.
        l = 0
        For k = 1 To LastDesign
            ' The heading block runs only on the first pass. Contj is set to 1 straight away and l
            ' is incremented after every pass, so from k = 2 on both tests fail. With LastDesign
            ' below 1 the loop never runs, and the page gets only the footer and the settings.
            If l = 0 Or Contj = 0 Then
                Contj = 1
                If StartDesign = 0 Then
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943951), 0, HEader)
                Else
                    ' The title reads De(i), but everything else on the page reads De(0).
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & De(i).Del(j).Delta, 0, HEader)
                End If
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(nstarA, 0), 0, HEader, 3)
                ArgumentBridge.AddFirstSubheading(RandomSource.DescribeValue(deltastarA, SubArow, StringTable.GetResourceString(102516)), 2, HEader, 3)
                For cont = 1 To LastDesign
                    ' TotAmostras starts at 0 because Integer locals default to zero. It sums
                    ' rowmax(1..LastDesign). For example, rowmax(1) = 10 and rowmax(2) = 12 give
                    ' 22.
                    TotAmostras = TotAmostras + rowmax(cont)
                Next
                ' When every group has a zero count, the per-group listing is left out entirely.
                If TotAmostras > 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, HEader, 3)
                    For cont = 1 To LastDesign
                        TextGroups = TextGroups & StringTable.GetResourceString(1890380) & cont.ToString & StringTable.GetResourceString(260274) & _
                                    CType(rowmax(cont), String)
                        ' The separator goes only between entries, never after the last one. Two
                        ' groups give "entry1, sep, entry2". TextGroups starts as Nothing, which
                        ' VB concatenates as an empty string.
                        If cont < LastDesign Then TextGroups = TextGroups & StringTable.GetResourceString(74466)
                    Next
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, TextGroups, 0, HEader, 3)
                End If

                DesignModel.PrepareLook(De(0), HEader)
                DesignModel.WriteCondition(ConditionType, De(0), HEader)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, De(0).AltHypoStr, 0, HEader, 3)

                ' A betaAIIIB value outside 0..11 leaves Text as Nothing, and the heading is then
                ' written with an empty value.
                Select Case betaAIIIB
                    Case 0 : Text = StringTable.GetResourceString(1944362)
                    Case 1 : Text = StringTable.GetResourceString(1183358)
                    Case 2 : Text = StringTable.GetResourceString(1965155)
                    Case 3 : Text = StringTable.GetResourceString(1965194)
                    Case 4 : Text = StringTable.GetResourceString(1965227)
                    Case 5 : Text = StringTable.GetResourceString(1965256)
                    Case 6 : Text = StringTable.GetResourceString(1965303)
                    Case 7 : Text = StringTable.GetResourceString(1965376)
                    Case 8 : Text = StringTable.GetResourceString(1965457)
                    Case 9 : Text = StringTable.GetResourceString(1965530)
                    Case 10 : Text = StringTable.GetResourceString(1965603)
                    ' Kee_ and Zee are turned into text by VB's default conversion, so their
                    ' decimal format follows the current culture.
                    Case 11 : Text = StringTable.GetResourceString(1965680) & Kee_ & StringTable.GetResourceString(1965747) & Zee _
                            & StringTable.GetResourceString(39297)
                End Select
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, Text, 0, HEader, 3)

                If StartDesign = 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0, De(0).Del(j).M2, 0, HEader, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0, De(0).Del(j).M2, 0, HEader, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(2675), 0, HEader, 3)
                Else
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0, De(0).Del(j).M1, 0, HEader, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0, De(0).Del(j).M2, 0, HEader, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, De(0).Del(j).Delta, 0, HEader, 3)
                End If
                Select Case De(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HEader)
                    Case 2, 3
                        ' This writes into De(0), which the caller passed ByRef, so the caller's
                        ' design keeps AlternativeHypo = 2 after the report is built.
                        If De(0).GSDesign = 2 Then De(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HEader)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HEader)
                    Case 5, 6
                        ' Design 5 is forced to AlternativeHypo = 2 before the test below, so it
                        ' always gets the first heading variant. Design 6 keeps the value it was
                        ' given, so either variant can appear. This also writes into the caller's
                        ' De(0).
                        If De(0).GSDesign = 5 Then De(0).AlternativeHypo = 2
                        If De(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1965957), 0, HEader)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1966041), 0, HEader)
                        End If
                        ' The heading rows for designs 5, 6, 8 and 9 must span the 11 cells
                        ' written per row below. Empty strings fill the cells that carry no label.
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, _
                                                      "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, HEader)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, HEader)
                    Case 8, 9
                        If De(0).GSDesign = 8 Then De(0).AlternativeHypo = 2
                        ' This follows the same rule as designs 5 and 6: design 8 is forced to 2
                        ' first, and design 9 uses its stored AlternativeHypo.
                        If De(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1965957), 0, HEader)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1966041), 0, HEader)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, _
                                                      "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, HEader)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, HEader)
                End Select
            End If
            l = l + 1
            ' Each row must have exactly as many cells as the column headings written for the same
            ' GSDesign above. Design 1 has 5 cells, designs 2, 3, 4 and 7 have 7, and designs 5,
            ' 6, 8 and 9 have 11. Column 3 of cellO is never printed. Any other GSDesign value
            ' prints no row, although l still counts the pass.
            Select Case De(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, HEader, "", 0)
                Case 2, 3
                    ArgumentBridge.AppendNumberedValues(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, _
                                                        cellO(k, 6), 0, cellO(k, 7), 0, HEader, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, _
                                                        cellO(k, 6), 0, cellO(k, 7), 0, HEader, "", 0)
                Case 5, 6
                    ArgumentBridge.InvokeLateBound(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, _
                                                   cellO(k, 6), 0, cellO(k, 7), 0, cellO(k, 8), 0, cellO(k, 9), 0, cellO(k, 10), 0, _
                                                   cellO(k, 11), 0, HEader, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, _
                                                        cellO(k, 6), 0, cellO(k, 7), 0, HEader, "", 0)
                Case 8, 9
                    ArgumentBridge.InvokeLateBound(cellO(k, 0), 0, cellO(k, 1), 0, cellO(k, 2), 0, cellO(k, 4), 0, cellO(k, 5), 0, _
                                                   cellO(k, 6), 0, cellO(k, 7), 0, cellO(k, 8), 0, cellO(k, 9), 0, cellO(k, 10), 0, _
                                                   cellO(k, 11), 0, HEader, "", 0)
            End Select
        Next
        ' The footer and the settings are written once, after all rows, so the settings apply to
        ' the whole page.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, HEader, 0)
        ArgumentBridge.ApplyReportSettings(HEader, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
                                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, _
                                           0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
