Partial Module GroupSequentialReport
#Region "Functions - Common Error Studies"

    ''' <summary>
    ''' Write the table of the interim analyses
    ''' </summary>
    ''' <param name="Experiment">Experimental Series Number</param>
    ''' <param name="TempRow">Temporary variable to store Row Coordinate</param>
    ''' <param name="ntimes">Number of measured time points</param>
    ''' <param name="Look">Series Data</param>
    ''' <param name="RuleID">Correction Rule</param>
    ''' <param name="Ratio">Time ratio</param>
    ''' <param name="value">Format for the information values</param>
    ''' <param name="result1">Format for the time values</param>
    ''' <param name="result2">Field Name 2</param>
    ''' <param name="result3">Field Name 3</param>
    ''' <param name="result4">Format for the proportions</param>
    ''' <param name="xParams">Values of the current row</param>
    ''' <param name="timeRatio">Ratio shown in the heading</param>
    ''' <param name="ratioFormat">Format for the ratio shown in the heading</param>
    ''' <param name="countFormat">Format for the sample sizes</param>
    ''' <param name="timeFormat">Format for the information times and means</param>
    ''' <param name="lHand">Report handle</param>
    Private Sub FillTimingTable(ByRef Experiment As Integer, ByRef TempRow As Integer, ByRef ntimes As Integer,
                                ByRef Look() As DesignModel.LookType, ByRef RuleID() As PanelObjects.RulerType, ByRef Ratio As Double,
                                ByRef value As String, ByRef result1 As String, ByRef result2 As String,
                                ByRef result3 As String, ByRef result4 As String,
                                ByRef xParams() As Object, ByRef timeRatio As Double, ByRef ratioFormat As String,
                                ByRef countFormat As String, ByRef timeFormat As String, ByRef lHand As PanelObjects.HeType)

        Dim timeType1 As Double
        Dim rowNum As Integer = 0
        ' TempRow is ByRef, so after the loop the caller holds the number of rows written, which
        ' is ntimes when ntimes is at least 0.
        TempRow = 0
        For i = 1 To ntimes

            ' TempRow is reset above and rises by one per row, so the title, subheadings and
            ' column headings are written only before the first row. With ntimes below 1 the loop
            ' does not run and no headings appear.
            If (TempRow = 0) Or (rowNum = 0) Then
                rowNum = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, lHand)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(Look(Experiment).InfoMaxVal(Experiment), value), 0, lHand, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Look(0).AltHypoStr, 0, lHand, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(timeRatio, ratioFormat), 0, lHand, 3)
                ArgumentBridge.InvokeLateCall(String.Empty, 0, StringTable.GetResourceString(247266), 0, String.Empty, 0, StringTable.GetResourceString(247266), 0, String.Empty, 0, StringTable.GetResourceString(1965108), 0, lHand)
                ArgumentBridge.InvokeLateCall(String.Empty, 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(303445), 0, lHand)
                ' Nine column headings, matching the nine values each row passes to
                ' AppendNumberedValues. The two must change together.
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, lHand)
            End If

            ' Write results
            ReDim xParams(11)
            xParams(1) = i.ToString()
            xParams(2) = ValueFormatter.FormatValue(Look(0).InfoPropsActTime(i), timeFormat)
            xParams(3) = ValueFormatter.FormatValue(Look(Experiment).TimeVal(i), result1)
            xParams(4) = ValueFormatter.FormatValue(Look(0).InfoPropsAct(i), result4)
            xParams(5) = ValueFormatter.FormatValue(Look(0).InfoPropsAct(i), result4)
            ' Sentinel near the most negative Double, kept when the guard fails, so the column
            ' gets a placeholder rather than a product. Example: InfoPropsAct(i) = 0.5 and
            ' InfoMaxVal(Experiment) = 200 give 100.
            timeType1 = -1.7E+308
            If (Look(0).InfoMaxVal(i) > 0) And (Look(0).InfoPropsAct(i) >= 0) Then timeType1 = Look(0).InfoPropsAct(i) * Look(0).InfoMaxVal(Experiment)
            xParams(6) = ValueFormatter.FormatValue(timeType1, value)
            xParams(7) = ValueFormatter.FormatValue(Look(Experiment).InfoVal(i), value)
            xParams(8) = ValueFormatter.FormatValue(Look(Experiment).N1(i), countFormat)
            xParams(9) = ValueFormatter.FormatValue(Look(Experiment).N2(i), countFormat)
            xParams(10) = ValueFormatter.FormatValue(Look(0).Mean1Design, timeFormat)
            xParams(11) = ValueFormatter.FormatValue(Look(0).Mean2Design, timeFormat)
            TempRow = TempRow + 1
            ' The order of the arguments sets the order of the columns and must follow the
            ' headings written above.
            ArgumentBridge.AppendNumberedValues(xParams(1), 0, xParams(2), 0, xParams(3), 0, xParams(4), 0, xParams(7), 0, xParams(8), 0, xParams(9), 0, xParams(10), 0, xParams(11), 0, lHand, String.Empty, 0)
        Next
        ' Layout settings are applied once, after all rows, and even when no row was written.
        ArgumentBridge.ApplyReportSettings(lHand, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, String.Empty, String.Empty, ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

    ''' <summary>
    ''' Write the spending tables of the design stages
    ''' </summary>
    ''' <param name="Experiment">Experimental Series Number</param>
    ''' <param name="TempInf1">Result TempInf1</param>
    ''' <param name="Look">Series Data</param>
    ''' <param name="nCum">Total number of measured time points</param>
    ''' <param name="TempInf2">Result TempInf2</param>
    ''' <param name="Ratio">Time ratio</param>
    ''' <param name="value">Field Name</param>
    ''' <param name="result1">Field Name 1</param>
    ''' <param name="result2">Field Name 2</param>
    ''' <param name="result3">Field Name 3</param>
    ''' <param name="result4">Field Name 4</param>
    ''' <param name="xParams">Values of the current row</param>
    ''' <param name="RuleID">Correction Rule</param>
    ''' <param name="lHand">Report handle</param>
    Private Sub WriteDesignStages(ByRef Experiment As Integer, ByRef TempInf1 As Integer, ByRef Look() As DesignModel.LookType,
                                  ByRef nCum As Integer, ByRef TempInf2 As Integer, ByRef Ratio As Double,
                                  ByRef value As String, ByRef result1 As String, ByRef result2 As String,
                                  ByRef result3 As String, ByRef result4 As String, ByRef xParams() As Object,
                                  ByRef RuleID() As PanelObjects.RulerType, ByRef lHand As PanelObjects.HeType)

        Dim TempInfoError As Integer
        ' The design type decides how many spending tables are written. A GSDesign value outside 1
        ' to 9 writes none.
        Select Case Look(0).GSDesign

            Case 1
                ' Designs 1, 2, 4, 5, 7 and 8 write a single table with selector 0, whatever
                ' TempInf2 holds.
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 2
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 3
                ' For designs 3, 6 and 9, TempInf2 = 0 writes three tables with selectors 1, 2 and
                ' 3, in that order. Any other TempInf2 writes only the table for selector 1.
                If TempInf2 = 0 Then
                    TempInfoError = 1
                    ' The selector is assigned immediately before each call, so the value each
                    ' table receives does not depend on the previous call.
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 2
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 3
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                Else
                    TempInfoError = 1
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                End If

            Case 4
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 5
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 6
                If TempInf2 = 0 Then
                    TempInfoError = 1
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 2
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 3
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                Else
                    TempInfoError = 1
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                End If

            Case 7
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 8
                TempInfoError = 0
                FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)

            Case 9
                If TempInf2 = 0 Then
                    TempInfoError = 1
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 2
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                    TempInfoError = 3
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                Else
                    TempInfoError = 1
                    FillSpendingTable(TempInfoError, Experiment, TempInf1, Look, nCum, TempInf2, Ratio, value, result1, result2, result3, result4, xParams, RuleID, lHand)
                End If

        End Select
    End Sub

#End Region

End Module
