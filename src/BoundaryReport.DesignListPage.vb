' Builds a single report page inside header, which is passed ByRef to every ArgumentBridge call,
' in a fixed sequence: a title and subheadings about the simulation and the design, then column
' headings, one data row per look, and finally a footer and the page settings. Nearly all visible
' text comes from StringTable by numeric id rather than being written inline. Two Select Case
' blocks on looks(0).GSDesign must stay in step: one chooses the heading rows and the other the
' cells of each data row. For some designs the routine also changes AlternativeHypo in the
' caller's looks(0) while it builds the headings.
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
    ''' Writes one page: a title, subheadings, column headings that depend on looks(0).GSDesign, one
    ''' row per design from reportRows(1..numLooks, …), a footer, and the layout settings. rowCount is ByRef,
    ''' and after a run it holds the number of rows written, which equals numLooks when numLooks
    ''' ≥ 1.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef simMode As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, _
                             ByRef probSum As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, _
                             ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef seed As Double, ByRef seedFlag As Boolean, ByRef panel As Pass2023.PanelFrm, _
                             ByRef meanType As DesignModel.GSMeanType, ByRef ConditionType As Integer, ByRef boundScale As Double, ByRef testType As Integer, _
                             ByRef weight1 As Double, ByRef weight2 As Double, ByRef probFormat As String, ByRef boundFormat As String, _
                             ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows As Object(,), ByRef failCounts As Integer(), _
                             ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        ' Both strings start as Nothing, and VB treats Nothing as an empty string in
        ' concatenation, so TextGroups can be extended on the first pass without being set first.
        Dim Text As String, TextGroups As String
        Dim totalFailures As Integer
        ' j is never changed, so every read of Del(j) here reads Del(1); looks(0).Del must have an
        ' element at index 1, and so must looks(currentLook).Del when simMode is not 0.
        Dim j As Integer = 1, headerWritten As Integer = 0
        ' Resetting rowCount is what makes the first pass write the headings. A leftover value from the
        ' caller would have no effect here only because headerWritten also starts at 0.
        rowCount = 0
        ' Page row k takes its cells from row k of reportRows, so reportRows needs rows 1 through
        ' numLooks and row 0 is never read; failCounts likewise needs indexes 1 through numLooks.
        ' The loop bound is evaluated once, when the loop starts.
        For k = 1 To numLooks
            ' The heading block runs only on the first pass. headerWritten is set to 1 straight away and rowCount
            ' is incremented after every pass, so from k = 2 on both tests fail. With numLooks
            ' below 1 the loop never runs, and the page gets only the footer and the settings.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ' simMode 0 gives a plain title; any other value appends the first Delta of
                ' looks(currentLook), so in that case currentLook must be a valid index into
                ' looks.
                If simMode = 0 Then
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943951), 0, header)
                Else
                    ' The title reads looks(currentLook), but everything else on the page reads looks(0).
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & looks(currentLook).Del(j).Delta, 0, header)
                End If
                ' The simulation count is formatted with zero decimals, so it always appears as a
                ' whole number.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(numSims, 0), 0, header, 3)
                ' This call uses a different argument layout from its neighbours: a single string
                ' built by RandomSource.DescribeValue from seed, seedFlag and a label, passed with
                ' 2 instead of separate label and value pairs.
                ArgumentBridge.AddFirstSubheading(RandomSource.DescribeValue(seed, seedFlag, StringTable.GetResourceString(102516)), 2, header, 3)
                For cont = 1 To numLooks
                    ' totalFailures starts at 0 because Integer locals default to zero. It sums
                    ' failCounts(1..numLooks). For example, failCounts(1) = 10 and failCounts(2) = 12 give
                    ' 22.
                    totalFailures = totalFailures + failCounts(cont)
                Next
                ' The failure subheadings appear only when the summed count is positive, so a run
                ' with no failures adds neither the failure heading nor the per-group list.
                If totalFailures > 0 Then
                    ' The failure heading pairs a label with a fixed resource string as its value,
                    ' and the per-group list built below follows it as its own subheading.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, header, 3)
                    For cont = 1 To numLooks
                        ' Every group is listed, even one whose count is 0, as a label, its index,
                        ' a joiner and its count; the following test adds the separator only
                        ' between groups. Example: numLooks = 2 with counts 10 and 12 gives label,
                        ' 1, joiner, 10, separator, label, 2, joiner, 12, with no trailing
                        ' separator.
                        TextGroups = TextGroups & StringTable.GetResourceString(1890380) & cont.ToString & StringTable.GetResourceString(260274) & _
                                    CType(failCounts(cont), String)
                        If cont < numLooks Then TextGroups = TextGroups & StringTable.GetResourceString(74466)
                    Next
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, TextGroups, 0, header, 3)
                End If

                ' Both calls receive looks(0) and header, and they run before the
                ' alternative-hypothesis subheading that reads looks(0).AltHypoStr.
                DesignModel.PrepareLook(looks(0), header)
                DesignModel.WriteCondition(ConditionType, looks(0), header)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, header, 3)

                ' A testType value outside 0..11 leaves Text as Nothing, and the heading is then
                ' written with an empty value.
                Select Case testType
                    ' Each testType from 0 to 10 maps to one fixed resource string; only 11 builds
                    ' its text from several pieces.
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
                    ' weight1 and weight2 are turned into text by VB's default conversion, so their
                    ' decimal format follows the current culture.
                    Case 11 : Text = StringTable.GetResourceString(1965680) & weight1 & StringTable.GetResourceString(1965747) & weight2 _
                            & StringTable.GetResourceString(39297)
                End Select
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, Text, 0, header, 3)

                ' The label ids are the same in both branches, and only the values change with
                ' simMode. When simMode is not 0 the three values are M1, M2 and Delta of
                ' looks(0).Del(1); when simMode is 0 the third value is a fixed resource string.
                If simMode = 0 Then
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0, looks(0).Del(j).M2, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0, looks(0).Del(j).M2, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(2675), 0, header, 3)
                Else
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877627), 0, looks(0).Del(j).M1, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(877755), 0, looks(0).Del(j).M2, 0, header, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, looks(0).Del(j).Delta, 0, header, 3)
                End If
                ' Each design writes two or three heading rows through InvokeLateCall. The last
                ' row always starts with the same three labels and then adds design-specific
                ' column labels, which gives the cell count that the matching data rows below must
                ' use.
                Select Case looks(0).GSDesign
                    Case 1
                        ' The upper row leaves its first three cells empty, so its two labels sit
                        ' over the columns that follow them.
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    ' Designs 2 and 3 share the same heading rows; only design 2 has
                    ' AlternativeHypo changed.
                    Case 2, 3
                        ' This writes into looks(0), which the caller passed ByRef, so the caller's
                        ' design keeps AlternativeHypo = 2 after the report is built.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 4
                        ' Designs 4 and 7 write identical heading rows. Their last row is the same
                        ' as that of designs 2 and 3; only the labels in the upper row differ.
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    Case 5, 6
                        ' Design 5 is forced to AlternativeHypo = 2 before the test below, so it
                        ' always gets the first heading variant. Design 6 keeps the value it was
                        ' given, so either variant can appear. This also writes into the caller's
                        ' looks(0).
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' The two variant rows differ only in their two labels and leave the same
                        ' cells empty, so the column positions below do not depend on which one is
                        ' written.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1965957), 0, header)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1966041), 0, header)
                        End If
                        ' For these designs a second upper row, with labels in alternating cells,
                        ' sits between the variant row and the column labels.
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, _
                                                      "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, header)
                        ' After the three leading labels, the same pair of labels repeats four
                        ' times, giving eight design-specific columns and eleven in total.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, header)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, _
                                                      StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, header)
                    ' Designs 8 and 9 write exactly the same heading rows as 5 and 6. Design 8 is
                    ' forced to AlternativeHypo = 2 just as design 5 is, again in the caller's
                    ' looks(0), while design 9 keeps the value it was given.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1965957), 0, header)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, _
                                                          StringTable.GetResourceString(1966041), 0, header)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, _
                                                      "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, _
                                                      StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, header)
                End Select
            End If
            ' The increment sits outside the heading block, so it counts every pass, and that
            ' keeps the heading test false from the second pass on.
            rowCount = rowCount + 1
            ' Each row must have exactly as many cells as the column headings written for the same
            ' GSDesign above. Design 1 has 5 cells, designs 2, 3, 4 and 7 have 7, and designs 5,
            ' 6, 8 and 9 have 11. Column 3 of reportRows is never printed. Any other GSDesign value
            ' prints no row, although rowCount still counts the pass.
            Select Case looks(0).GSDesign
                ' Example: with GSDesign = 1 and k = 2, the row shows reportRows(2, 0), (2, 1),
                ' (2, 2), (2, 4) and (2, 5).
                Case 1
                    ArgumentBridge.AppendNumberedValues(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, header, "", 0)
                ' Designs 2, 3, 4 and 7 all use the same seven cells from columns 0, 1, 2, 4, 5, 6
                ' and 7, so for them reportRows needs at least eight columns.
                Case 2, 3
                    ArgumentBridge.AppendNumberedValues(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, _
                                                        reportRows(k, 6), 0, reportRows(k, 7), 0, header, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, _
                                                        reportRows(k, 6), 0, reportRows(k, 7), 0, header, "", 0)
                Case 5, 6
                    ' The eleven-cell rows go through InvokeLateBound rather than
                    ' AppendNumberedValues and read reportRows columns up to 11.
                    ArgumentBridge.InvokeLateBound(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, _
                                                   reportRows(k, 6), 0, reportRows(k, 7), 0, reportRows(k, 8), 0, reportRows(k, 9), 0, reportRows(k, 10), 0, _
                                                   reportRows(k, 11), 0, header, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, _
                                                        reportRows(k, 6), 0, reportRows(k, 7), 0, header, "", 0)
                Case 8, 9
                    ' Designs 8 and 9 take the same eleven cells as 5 and 6, which matches the
                    ' heading rows they share.
                    ArgumentBridge.InvokeLateBound(reportRows(k, 0), 0, reportRows(k, 1), 0, reportRows(k, 2), 0, reportRows(k, 4), 0, reportRows(k, 5), 0, _
                                                   reportRows(k, 6), 0, reportRows(k, 7), 0, reportRows(k, 8), 0, reportRows(k, 9), 0, reportRows(k, 10), 0, _
                                                   reportRows(k, 11), 0, header, "", 0)
            End Select
        Next
        ' The footer is written once, after the loop, so it appears even when numLooks is below 1
        ' and no heading or row was written.
        ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, header, 0)
        ' The settings are applied last, after all content, and use fixed values that do not
        ' depend on any parameter of this routine.
        ArgumentBridge.ApplyReportSettings(header, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
                                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, _
                                           0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
