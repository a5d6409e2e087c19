' Writes a group-sequential boundary table into a report object, with one row per look. The design
' type and the alternative-hypothesis side are read from looks(0). The bound and information
' values are read from looks(designIndex). FillReportRows first writes a title block and column
' headers that depend on GSDesign, then one row per look whose columns match those headers. It
' ends by applying fixed layout settings. Every write goes through ArgumentBridge into the same
' report object, so the order of the calls is the order of the rows in the report.
Partial Module BoundaryCalculator5

#Region "Methods"
	''' <summary>
	''' Every argument is passed ByRef. The caller sees rowCount as the number of rows written,
	''' rowValues as the cells of the last row, and any change made to looks(0).AlternativeHypo.
	''' Looks are numbered from 1 to lookCount, so the bound and information arrays must accept
	''' indexes up to lookCount. If lookCount is below 1, the loop writes nothing and rowCount stays
	''' 0, but the layout settings are still applied.
	''' </summary>
	Private Sub FillReportRows(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef extraFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues As Object(), ByRef report As PanelObjects.HeType)
		rowCount = 0
		Dim infoPrefix As String
		Dim headerWritten As Integer = 0
		' Slot 0 of the cumulative spent array for the chosen design is cleared before the table
		' is built. The per-look values read below start at index 1.
		looks(designIndex).BE.LoSpentCum(0) = 0
		' The prefix stays empty here, so each information cell is just the formatted value.
		infoPrefix = ""
		Dim firstLook As Integer = 1
		For look As Integer = firstLook To lookCount
            ' rowCount is 0 only before the first row is added, and headerWritten is set to 1 in
            ' the same block. Together they make the title and headers appear exactly once, above
            ' the row for look 1.
            If (rowCount = 0) Or (headerWritten = 0) Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information shown in the subheading is taken from
                ' looks(designIndex), indexed by designIndex, and formatted with maxInfoFormat
                ' rather than infoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook gets looks(0) and the report before any column headers are added.
                ' Headers written before this call would land ahead of whatever it writes.
                DesignModel.PrepareLook(looks(0), report)
                ' The header text must match the width of the rows built in the second Select
                ' below. Designs 1, 2–3, 4, 5–6, 7 and 8–9 use 3, 4, 4, 6, 4 and 6 cells
                ' respectively.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' For designs 2, 5 and 8, the alternative is forced to 2 before the
                        ' headers are chosen. Their partner designs 3, 6 and 9 keep whatever value
                        ' the caller set.
                        If (looks(0).GSDesign = 2) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If (looks(0).GSDesign = 5) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Only designs 5, 6, 8 and 9 choose their header row by side. The other
                        ' designs use fixed header text whatever AlternativeHypo holds.
                        If (looks(0).AlternativeHypo = 2) Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If (looks(0).GSDesign = 8) Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If (looks(0).AlternativeHypo = 2) Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The count goes up before the row is appended. After the loop it equals lookCount.
            rowCount += 1
            ' ReDim without Preserve gives a fresh 21-element array for each row, so no cell from
            ' the previous look carries over. Index 1 is never filled or passed on.
            ReDim rowValues(20)
            ' The row layout is chosen again from looks(0).GSDesign. It therefore always matches
            ' the header branch taken on the first pass.
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = look.ToString()
                    ' AlternativeHypo = 2 selects the upper efficacy bound HiBndZ; any other value
                    ' selects LoBndZ. Each bound is first passed through FormatBound with
                    ' boundScale and then formatted as text with boundFormat.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' The information cell comes from InfoPropsAct at the same look index as the
                    ' bound, formatted with infoFormat.
                    rowValues(3) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3
                    rowValues(0) = look.ToString()
                    ' This repeats the header-time override. Rows for design 2 therefore use the
                    ' upper efficacy side even if looks(0) was changed in between.
                    If (looks(0).GSDesign = 2) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        ' The BH column always takes the side opposite to BE. If BE uses HiBndZ,
                        ' BH uses LoBndZ, and the reverse.
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4
                    rowValues(0) = look.ToString()
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        ' Designs 4 and 7 pair BE with BFE instead of BH, again on opposite sides.
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6
                    rowValues(0) = look.ToString()
                    If (looks(0).GSDesign = 5) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Example with design 5, where AlternativeHypo is forced to 2. The row for
                    ' look 2 reads "2", then BE.HiBndZ(2), BFE.LoBndZ(2), BH.LoBndZ(2),
                    ' BFH.HiBndZ(2), then InfoPropsAct(2). Each pair alternates between the upper
                    ' and lower side.
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        ' On this branch BFH takes the upper side and BH the lower one. The else
                        ' branch swaps all four sides.
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' The information value always fills the last used slot: 3 for design 1, 4 for
                    ' four-column designs, and 6 here.
                    rowValues(6) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ' The cells are passed in column order, with slot 1 left out. Their count must
                    ' equal the header row's cell count for the table to line up.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7
                    rowValues(0) = look.ToString()
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 8, 9
                    rowValues(0) = look.ToString()
                    If (looks(0).GSDesign = 8) Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If (looks(0).AlternativeHypo = 2) Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(6) = infoPrefix & NumberFormatter.FormatValue(looks(designIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select
        Next look
        ' This runs once, after all rows have been appended. It sets the report's layout, number
        ' format, title kind, precision and a fixed list of numeric settings. It is applied even
        ' when no rows were written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
	End Sub
#End Region

End Module
