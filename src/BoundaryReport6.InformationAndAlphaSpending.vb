Option Strict Off
Option Explicit On

Partial Module BoundaryReport6

#Region "PowerPoint functions"

    Private Sub WriteReport(ByRef ShapeIndex As Integer, ByRef b As Integer, ByRef iDT As Integer, ByRef Mydate() As DesignModel.LookType, ByRef IRowNo() As PanelObjects.RulerType, ByRef iLimTable As Double, ByRef str1_Renamed As String, ByRef str2_Renamed As String, ByRef str3_Renamed As String, ByRef num8_Renamed As String, ByRef Data As Object(), ByRef x As Double, ByRef xxx As String, ByRef xxx1 As String, ByRef xxx2 As String, ByRef xxx3 As String, ByRef ReportType_Renamed As PanelObjects.HeType)
        'Table data

        Dim bHead As Integer = 0
        ' b is ByRef and counts the rows written, so the caller gets iDT back, or 0 when iDT is
        ' below 1.
        b = 0
        ' When iDT is below 1, no header and no rows are written, but the layout settings after
        ' the loop are still applied.
        For j As Integer = 1 To iDT

            ' bHead becomes 1 and b grows on the first pass, so the title, subheadings and
            ' column-heading lines are written once, above the first row only.
            If b = 0 Or bHead = 0 Then
                bHead = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, ReportType_Renamed)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(Mydate(ShapeIndex).InfoMaxVal(ShapeIndex), str1_Renamed), 0, ReportType_Renamed, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Mydate(0).AltHypoStr, 0, ReportType_Renamed, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(x, xxx), 0, ReportType_Renamed, 3)
                ' These three calls write the column-heading lines in order, and they must come
                ' before any row.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, ReportType_Renamed)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, ReportType_Renamed)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(1956199), 0, ReportType_Renamed)
            End If

            'Number
            ReDim Data(10)
            Data(1) = j.ToString
            Data(2) = NumberFormatter.FormatValue(Mydate(0).InfoPropsAct(j), num8_Renamed)
            Data(3) = NumberFormatter.FormatValue(Mydate(0).InfoPropsAct(j), num8_Renamed)
            ' This sentinel is formatted whenever the stage has no positive maximum or its
            ' proportion is negative.
            Dim v1 As Double = -1.7E+308
            If Mydate(0).InfoMaxVal(j) > 0 And Mydate(0).InfoPropsAct(j) >= 0 Then
                ' For example, a proportion of 0.5 and a maximum of 200 at ShapeIndex give 100.
                v1 = Mydate(0).InfoPropsAct(j) * Mydate(0).InfoMaxVal(ShapeIndex)
            End If
            Data(4) = NumberFormatter.FormatValue(v1, str1_Renamed)
            Data(5) = NumberFormatter.FormatValue(Mydate(ShapeIndex).InfoVal(j), str1_Renamed)
            Data(6) = NumberFormatter.FormatValue(Mydate(ShapeIndex).N1(j), xxx1)
            ' This always reads index 0, so every row shows the same value in this column.
            Data(7) = NumberFormatter.FormatValue(Mydate(0).Sig1K(0), xxx2)
            Data(8) = NumberFormatter.FormatValue(Mydate(ShapeIndex).df(j), xxx3)
            b = b + 1

            ' Six columns are written per row, in this order: stage number, proportion, scaled
            ' value, N1, Sig1K and df.
            ArgumentBridge.AppendNumberedValues(Data(1), 0, Data(2), 0, Data(4), 0, Data(6), 0, Data(7), 0, Data(8), 0, ReportType_Renamed, "", 0)
        Next j
        ' This is called once, after all rows, so the settings cover the whole table.
        ArgumentBridge.ApplyReportSettings(ReportType_Renamed, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

#End Region



    Private Sub DispatchByDesign(ByRef ShapeIndex As Integer, ByRef iDT As Integer, ByRef Mydate() As DesignModel.LookType, ByRef iLimTable As Integer, ByRef iName As Integer, ByRef iRow As Double, ByRef str1_Renamed As String, ByRef str2_Renamed As String, ByRef str3_Renamed As String, ByRef num8_Renamed As String, ByRef num9_Renamed As String, ByRef Data As Object(), ByRef IRowNo() As PanelObjects.RulerType, ByRef ReportType_Renamed As PanelObjects.HeType)
        Dim i As Integer

        ' A GSDesign outside 1 to 9 matches no case and prints nothing.
        Select Case Mydate(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 print a single table, selected by i = 0.
            Case 1  'BEZ
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 2  'BCZ
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 3  'BTZ
                ' For designs 3, 6 and 9, iName = 0 prints three tables in the order i = 1, 2, 3.
                ' Any other iName prints only the table for i = 1.
                If iName = 0 Then
                    ' i is passed ByRef and is set again before each call, so a change made by the
                    ' callee does not affect the next table.
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 2
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 3
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                Else
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                End If
            Case 4  'BEB
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 5  'BCB
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 6  'BTB
                If iName = 0 Then
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 2
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 3
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                Else
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                End If
            Case 7 'BEQ
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 8  'BCQ
                i = 0
                FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
            Case 9  'BTQ
                If iName = 0 Then
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 2
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                    i = 3
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                Else
                    i = 1
                    FillReportRows(i, ShapeIndex, iDT, Mydate, iLimTable, iName, iRow, str1_Renamed, str2_Renamed, str3_Renamed, num8_Renamed, num9_Renamed, Data, IRowNo, ReportType_Renamed)
                End If
        End Select

    End Sub

End Module
