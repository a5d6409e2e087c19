Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Reads stage values from LookArr(0) and LookArr(ThisID) and formats them with the supplied
    ''' format strings. On return, TotalVal holds the number of rows written (MaxStage, or 0 when
    ''' MaxStage is below 1) and Resultant holds the last row's array.
    ''' </summary>
    Private Sub ExportRows(ByRef ThisID As Integer, ByRef TotalVal As Integer, _
                                        ByRef MaxStage As Integer, ByRef LookArr As DesignModel.LookType(), _
                                        ByRef Types() As PanelObjects.RulerType, ByRef MaxLen As Double, _
                                        ByRef Head1 As String, ByRef Head2 As String, ByRef HeadVal As String, _
                                        ByRef HeadPortion As String, ByRef Resultant As Object(), _
                                        ByRef NumRel As Double, ByRef CurrStage As String, _
                                        ByRef N1ValStr As String, ByRef NextNVal As String, _
                                        ByRef HtType As PanelObjects.HeType)

        Dim i As Integer
        Dim tempStr As String
        ' Starts False so the heading block is written on the first pass of the loop.
        Dim DoAny As Boolean = False
        Dim Val As Double

        ' Resetting here makes TotalVal serve as both the row counter and the first-row test
        ' below.
        TotalVal = 0
        tempStr = ""
        ' Stages are numbered from 1, so InfoPropsAct, InfoMaxVal, InfoVal and N1 need indexes up
        ' to MaxStage. With MaxStage below 1, no headings or rows are written, but the layout
        ' settings below are still applied.
        For i = 1 To MaxStage
            ' Both tests are true only on the first pass, since TotalVal rises by one and DoAny
            ' becomes True each time, so the headings appear once, above row 1.
            If TotalVal = 0 Or DoAny = False Then
                DoAny = True
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, HtType)
                ' This subheading shows entry ThisID's own InfoMaxVal at index ThisID in the Head1
                ' format, while the next one takes AltHypoStr from entry 0.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(LookArr(ThisID).InfoMaxVal(ThisID), Head1), 0, HtType, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LookArr(0).AltHypoStr, 0, HtType, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(NumRel, CurrStage), 0, HtType, 3)
                ' Three more header lines follow, built only from resource strings; the last call
                ' passes a fifth string before HtType.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, HtType)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, HtType)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1157486), 0, HtType)
            End If

            ' ReDim makes a fresh 11-element array for each stage, so no value from the previous
            ' row carries over. Because Resultant is ByRef, the caller's variable ends up pointing
            ' at the last array.
            ReDim Resultant(10)
            Resultant(1) = i.ToString()
            Resultant(2) = ValueFormatter.FormatValue(LookArr(0).InfoPropsAct(i), HeadPortion)
            Resultant(3) = ValueFormatter.FormatValue(LookArr(0).InfoPropsAct(i), HeadPortion)
            ' This extreme negative default is what gets formatted when the stage has no positive
            ' InfoMaxVal or has a negative InfoPropsAct.
            Val = -1.7E+308
            If LookArr(0).InfoMaxVal(i) > 0 And LookArr(0).InfoPropsAct(i) >= 0 Then
                ' Scales the stage's InfoPropsAct by entry 0's InfoMaxVal at index ThisID; for
                ' example, 0.25 times 40 gives 10, which is then formatted with Head1.
                Val = LookArr(0).InfoPropsAct(i) * LookArr(0).InfoMaxVal(ThisID)
            End If
            Resultant(4) = ValueFormatter.FormatValue(Val, Head1)
            Resultant(5) = ValueFormatter.FormatValue(LookArr(ThisID).InfoVal(i), Head1)
            Resultant(6) = ValueFormatter.FormatValue(LookArr(ThisID).N1(i), N1ValStr)
            ' Mean2Design is read from entry 0 without the stage index, so every row shows the
            ' same value here.
            Resultant(9) = ValueFormatter.FormatValue(LookArr(0).Mean2Design, NextNVal)

            ' The count rises only after the heading test, so the first pass still sees 0.
            TotalVal = TotalVal + 1
            ' Only slots 1, 2, 4, 6 and 9 are passed, in that order, each followed by 0, and then
            ' HtType.
            ArgumentBridge.AppendNumberedValues(Resultant(1), 0, Resultant(2), 0, Resultant(4), 0, Resultant(6), 0, Resultant(9), 0, HtType, "", 0)
        Next
        ' Runs once after all rows, setting layout, decimal format and precision for the whole
        ' HtType report.
        ArgumentBridge.ApplyReportSettings(HtType, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _
                   Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

    ''' <summary>
    ''' Calls WriteSpendTable with a table number chosen from looks(0).GSDesign and passes every
    ''' other argument through by reference.
    ''' </summary>
    Private Sub DispatchByDesignType(ByRef currentLook As Integer, ByRef lookCount As Integer, _
                                    ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, _
                                    ByRef errorCode As Integer, ByRef headerValue As Double, _
                                    ByRef spentFormat As String, ByRef timeFormat As String, _
                                    ByRef infoFormat As String, ByRef levelFormat As String, _
                                    ByRef pctFormat As String, ByRef rowValues As Object(), _
                                    ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Types 1, 2, 4, 5, 7 and 8 all write table 0. Types 3, 6 and 9 write tables 1 to 3 for
        ' errorCode 0, and only table 1 otherwise.
        Select Case looks(0).GSDesign
            ' GSDesign values outside 1 to 9 match no Case, so nothing is written for them.
            Case 1
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 2
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 3
                ' All three tables share lookCount and rowValues by reference, so each one sees the
                ' values left by the one before.
                If errorCode = 0 Then
                    ' errorCode is tested once, before these calls, so tables 2 and 3 still follow
                    ' table 1 even if WriteSpendTable changes errorCode through its reference.
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(2, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(3, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                Else
                    ' A nonzero errorCode reduces the output to table 1 alone.
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                End If

            Case 4
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 5
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 6
                ' Same table choice as design type 3.
                If errorCode = 0 Then
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(2, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(3, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                Else
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                End If

            Case 7
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 8
                Call WriteSpendTable(0, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                         spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
            Case 9
                ' Same table choice as design types 3 and 6.
                If errorCode = 0 Then
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(2, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                    Call WriteSpendTable(3, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                Else
                    Call WriteSpendTable(1, currentLook, lookCount, looks, rowCount, errorCode, headerValue, _
                                             spentFormat, timeFormat, infoFormat, levelFormat, pctFormat, rowValues, rulers, report)
                End If

        End Select

    End Sub
End Module
