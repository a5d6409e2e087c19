' Builds the per-look boundary table of a report: one header block, then one row per look listing
' formatted boundary values and the actual information proportion at that look. The design code in
' the first element of the designs array chooses the layout, while the boundary and information
' values are read from the element at the caller's index. Headers and rows are pushed into the
' report object through ArgumentBridge calls, and the report layout settings are applied once
' after the last look. Codes 2, 5 and 8 overwrite the first design's AlternativeHypo with 2, so
' callers see that change after the call returns.
Partial Module SpendingTableWriter


    ''' <summary>
    ''' Fills the table for looks 1 through lookCount and leaves rowCount equal to the number of
    ''' looks processed. Every argument is passed by reference, and the routine writes to rowCount,
    ''' cells, designs(designIndex).BE.LoSpentCum(0) and, for some codes,
    ''' designs(0).AlternativeHypo. If lookCount is below 1 the loop body never runs, so no title,
    ''' headers or rows are written and rowCount stays 0, yet the final layout settings are still
    ''' applied.
    ''' </summary>
    Private Sub FillBoundaryRows(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef designs() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef infoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        ' Resetting rowCount here makes it count only this table, and together with headerWritten
        ' it makes the header test below true on the first look only.
        rowCount = 0
        Dim headerWritten As Integer = 0
        designs(designIndex).BE.LoSpentCum(0) = 0 'for alignment of fixed table;
        ' Looks are numbered from 1 and the same number indexes the bound and information arrays.
        ' For example, lookCount = 3 writes the header once, then rows for looks 1, 2 and 3, and
        ' rowCount ends at 3.
        For look As Integer = 1 To lookCount 'boundary info
            ' On the first pass both counters are 0. headerWritten becomes 1 here and rowCount
            ' becomes 1 below, so the test is false for every later look and the header is written
            ' once, just before the first row.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value is read from the design at designIndex, using
                ' designIndex again as the position in InfoMaxVal, and is formatted with
                ' infoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(designs(designIndex).InfoMaxVal(designIndex), infoFormat), 0, report, 3)
                ' The alternative hypothesis text comes from the first design, as does the design
                ' code used below, not from designs(designIndex).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, designs(0).AltHypoStr, 0, report, 3)
                DesignModel.PrepareLook(designs(0), report) ''zero table
                ' Column labels depend on the design code. In each branch, the last header call
                ' passes as many labels as the matching row branch passes values: three for code 1
                ' (look, one bound, proportion), four for codes 2, 3, 4 and 7, and six for codes
                ' 5, 6, 8 and 9.
                Select Case designs(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Code 2 forces the alternative hypothesis to 2 before the labels are
                        ' written, and the row branch repeats the same assignment, so headers and
                        ' rows agree on which bound side is shown.
                        If designs(0).GSDesign = 2 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If designs(0).GSDesign = 5 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The middle label line depends on AlternativeHypo. Code 5 has just set it
                        ' to 2, so only code 6 can reach the Else branch.
                        If designs(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If designs(0).GSDesign = 8 Then designs(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' As with codes 5 and 6, code 8 has just been forced to 2, so only code 9
                        ' can take the Else branch.
                        If designs(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' For any other design code no column labels are written, but the title and
                    ' subheadings above still appear.
                    Case Else
                End Select
            End If
            ' rowCount is raised before the design code is checked, so a look with an unrecognised
            ' code still counts even though no row is appended.
            rowCount = rowCount + 1
            ' ReDim without Preserve gives each row a fresh 21-slot array, so no value carries
            ' over from the previous look. Position 1 is never filled, and values start at
            ' position 2.
            ReDim cells(20)
            ' Each bound cell passes the z value and boundScale through DesignModel.FormatBound
            ' and then formats the result with boundFormat. The last cell holds the actual
            ' information proportion at this look, formatted with propFormat.
            Select Case designs(0).GSDesign
                Case 1
                    cells(0) = look.ToString
                    ' Code 1 shows a single bound column: the upper BE bound when the alternative
                    ' hypothesis is 2, otherwise the lower one.
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                    End If
                    cells(3) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = look.ToString
                    ' Repeats the forcing done in the header, so code 2 always takes the first
                    ' branch, while code 3 follows whatever AlternativeHypo already holds.
                    If designs(0).GSDesign = 2 Then designs(0).AlternativeHypo = 2
                    ' The BE and BH bounds are taken from opposite sides: upper BE with lower BH
                    ' when the hypothesis is 2, and lower BE with upper BH otherwise.
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Codes 4 and 7 produce identical rows, pairing BE with BFE on opposite sides, and
                ' they also share identical header labels.
                Case 4
                    cells(0) = look.ToString
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Four bound columns follow. When the hypothesis is 2, BE and BFH use their upper
                ' bounds and BFE and BH their lower bounds; otherwise every side flips. Codes 8
                ' and 9 build exactly the same row.
                Case 5, 6
                    cells(0) = look.ToString
                    ' Forcing code 5 to hypothesis 2 means it always takes the first branch,
                    ' matching the header labels chosen for it.
                    If designs(0).GSDesign = 5 Then designs(0).AlternativeHypo = 2
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                ' This branch is the same as the code 4 row: BE against BFE on opposite sides,
                ' then the proportion.
                Case 7
                    cells(0) = look.ToString
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                ' Same four-bound layout as codes 5 and 6. Code 8 is forced to hypothesis 2 here,
                ' as it was in the header.
                Case 8, 9
                    cells(0) = look.ToString
                    If designs(0).GSDesign = 8 Then designs(0).AlternativeHypo = 2
                    If designs(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(designs(designIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    cells(6) = prefix & NumberFormatter.FormatValue(designs(designIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                ' An unrecognised code appends nothing for this look, although rowCount has
                ' already been raised.
                Case Else
            End Select
        Next
        ' Report settings are applied once per call, after every row has been appended, including
        ' when the loop wrote nothing.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub


End Module
