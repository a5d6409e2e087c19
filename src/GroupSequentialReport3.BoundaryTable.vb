' Builds one report table of group sequential stopping boundaries for the design selected by
' designIndex, one row per look. On the first pass through the look loop it writes the title, two
' subheadings and column headings chosen by looks(0).GSDesign. Each iteration then formats that
' look's bounds and information value into cells and appends them as a row. Design codes 2, 5 and
' 8 also force looks(0).AlternativeHypo to 2, and that change persists for the caller. After the
' loop, report-wide layout settings are applied to the finished table.
Partial Module GroupSequentialReport3
    ''' <summary>
    ''' Parameters are ByRef, so rowCount ends as the number of rows written and cells holds the
    ''' last row built. Bounds and information come from looks(designIndex), while design code,
    ''' hypothesis and headings come from looks(0). If lookCount is below 1, the loop body never
    ''' runs, so no title, headings or rows are written, but ApplyReportSettings still runs.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef otherFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)
        rowCount = 0
        Dim infoPrefix = ""
        Dim iTest2 = 0
        ' Resets the first entry of the cumulative LoSpentCum array on the selected look before
        ' any rows are produced.
        looks(designIndex).BE.LoSpentCum(0) = 0

        infoPrefix = ""
        ' Looks are numbered from 1, so bound and information arrays are read at indices 1 through
        ' lookCount and index 0 is not shown. With lookCount = 4, the table gets rows 1, 2, 3 and
        ' 4.
        For x = 1 To lookCount
            ' rowCount is reset to 0 above and iTest2 is set to 1 inside, so the headings are
            ' written only on the first iteration.
            If rowCount = 0 Or iTest2 = 0 Then
                iTest2 = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value is formatted with maxInfoFormat, separate from
                ' infoFormat used for the per-look values.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' Runs after both subheadings and before the column headings, using looks(0) and
                ' the report.
                DesignModel.PrepareLook(looks(0), report)

                ' Every branch ends with a heading call whose entry count equals the number of
                ' values its rows append below. For example, design 1 has three headings and three
                ' row values, designs 2, 3, 4 and 7 have four, and designs 5, 6, 8 and 9 have six.
                ' A GSDesign outside 1 to 9 gets no headings here and no rows below.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 is handled as design 3 with AlternativeHypo forced to 2. The
                        ' assignment writes into looks(0), so it changes the caller's data.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5 and 6 get an extra leading heading line. The next line's
                        ' wording depends on AlternativeHypo, and the column headings follow after
                        ' it.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' Design 8 is treated like 9 with AlternativeHypo forced to 2, in the same
                        ' way as designs 2 and 5.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            rowCount = rowCount + 1

            ' A fresh 21-slot array, indices 0 to 20, is made for each row, so values from earlier
            ' rows cannot carry over. Only slots 0 and 2 to 6 are filled, depending on the design.
            cells = New Object(20) {}

            Select Case looks(0).GSDesign
                Case 1
                    cells(0) = x.ToString
                    ' AlternativeHypo chooses which side of each bound pair is shown. When it is
                    ' 2, the first bound comes from BE.HiBndZ; otherwise it comes from BE.LoBndZ.
                    If looks(0).AlternativeHypo = 2 Then
                        ' Each bound is first passed through DesignModel.FormatBound with
                        ' boundScale, and only then turned into text with boundFormat.
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                    End If
                    ' infoPrefix stays empty throughout, so the information cell is just
                    ' InfoPropsAct(x) formatted with infoFormat.
                    cells(3) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                Case 2, 3
                    cells(0) = x.ToString
                    ' This repeats the header-time override on every row, so the bound selection
                    ' below uses AlternativeHypo = 2 for design 2 even on the first row.
                    If (looks(0).GSDesign = 2) Then looks(0).AlternativeHypo = 2

                    ' The two bound columns always come from opposite sides. When AlternativeHypo
                    ' is 2, BE takes its high bound and BH its low bound; otherwise BE takes its
                    ' low bound and BH its high bound.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(x), boundScale), boundFormat)
                    End If
                    cells(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 4
                    cells(0) = x.ToString
                    ' Designs 4 and 7 produce the same row layout: the BE bound plus the
                    ' opposite-side BFE bound, followed by information.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                    End If
                    cells(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 5, 6
                    cells(0) = x.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                    ' The four bound columns alternate sides. With AlternativeHypo = 2 the order
                    ' is BE high, BFE low, BH low and BFH high, and the other case swaps every
                    ' side. For example, lookCount = 3 under design 5 gives three rows of six
                    ' values each: look number, four bounds and information.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(x), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(x), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(x), boundScale), boundFormat)
                    End If
                    cells(6) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ' cells(1) is never filled, so the appended values are slots 0 and 2 to 6
                    ' only.
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 7
                    cells(0) = x.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                    End If
                    cells(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                Case 8, 9
                    cells(0) = x.ToString
                    ' The row code for designs 8 and 9 matches designs 5 and 6 exactly, including
                    ' the forced AlternativeHypo for the lower code of the pair.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(x), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(x), boundScale), boundFormat)
                    Else
                        cells(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        cells(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                        cells(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(x), boundScale), boundFormat)
                        cells(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(x), boundScale), boundFormat)
                    End If
                    cells(6) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(x), infoFormat)
                    ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)

            End Select

        Next x


        ' Called once, after every row has been appended, to set the whole table's alignment,
        ' number format, title kind, precision and the spacing and size values given here.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
End Module
