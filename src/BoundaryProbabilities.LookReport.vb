' Builds report tables about boundary looks. WriteLookReport fills the supplied report object with
' a heading block and one row per look. DispatchByDesign picks how many times WriteSpendRows is
' called, and with which section number, from the design code stored in looks(0). Both routines
' take every argument ByRef, so rowCount, the reused values array and report carry state back to
' the caller and from one WriteSpendRows call to the next.
Partial Module BoundaryProbabilities

    ''' <summary>
    ''' Loops stages 1 to lookCount, writing the heading once before the first row and then one
    ''' formatted row per stage, and finishes by applying layout settings to report. Heading figures
    ''' come from looks(lookIndex), while the per-stage fraction and sigma come from looks(0).
    ''' </summary>
    Private Sub WriteLookReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef alpha As Double, ByRef infoFormat As String, ByRef format2 As String, ByRef format3 As String, ByRef fractionFormat As String, ByRef values() As Object, ByRef criticalValue As Double, ByRef criticalFormat As String, ByRef sampleSizeFormat As String, ByRef sigmaFormat As String, ByRef dfFormat As String, ByRef report As PanelObjects.HeType)

        ' Acts as a flag (0 or 1), so the heading block is written only once per call.
        Dim headerWritten As Integer = 0
        ' rowCount is ByRef, so after the loop the caller sees the number of rows added. That is
        ' lookCount when lookCount is at least 1, and 0 when the loop does not run.
        rowCount = 0

        For stage = 1 To lookCount

            ' On stage 1 both operands are true, because rowCount was just reset and the flag is
            ' still 0. After the first row, rowCount is at least 1 and the flag is 1, so the
            ' heading is not repeated.
            If (rowCount = 0 Or headerWritten = 0) Then

                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The maximum-information subheading is read at index lookIndex of
                ' looks(lookIndex), not at the current stage.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(criticalValue, criticalFormat), 0, report, 3)


                ' These three calls write the column heading lines, and they stay in this order
                ' because they stack above the rows.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(1956199), 0, report)

            End If

            ' ReDim without Preserve discards the previous row's entries and gives indexes 0 to
            ' 10. Only indexes 1 to 8 are filled below.
            ReDim values(10)

            values(1) = stage.ToString
            values(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), fractionFormat)
            values(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), fractionFormat)

            ' Keeps this large negative value when the guard below fails, that is, when
            ' InfoMaxVal(stage) is not positive or the fraction is negative; the value is
            ' formatted as is. Example: fraction 0.5 with InfoMaxVal(lookIndex) = 12 gives 6.
            Dim infoValue As Double = -1.7E+308
            ' VB And evaluates both sides, so InfoMaxVal(stage) and InfoPropsAct(stage) must both
            ' be valid indexes for every stage up to lookCount.
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                infoValue = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(lookIndex)
            End If

            values(4) = ValueFormatter.FormatValue(infoValue, infoFormat)
            values(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(stage), infoFormat)
            values(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(stage), sampleSizeFormat)
            ' Sigma is taken from Sig1K(0) of the first look, so every row shows the same value.
            values(7) = ValueFormatter.FormatValue(looks(0).Sig1K(0), sigmaFormat)
            values(8) = ValueFormatter.FormatValue(looks(lookIndex).df(stage), dfFormat)

            rowCount = rowCount + 1
            ' The row count is raised before the row is appended. The row gets the stage number,
            ' the fraction, the scaled information, the sample size, sigma and df, in that order.
            ArgumentBridge.AppendNumberedValues(values(1), 0, values(2), 0, values(4), 0, values(6), 0, values(7), 0, values(8), 0, report, "", 0)

        Next stage

        ' Runs once after the loop, even when lookCount is below 1 and no rows were added.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub
    ''' <summary>
    ''' Designs 1, 2, 4, 5, 7 and 8 make one WriteSpendRows call with section 0. Designs 3, 6 and 9
    ''' make three calls with sections 1, 2 and 3 when analysisMode is 0, and otherwise one call
    ''' with section 1. Any other design value writes nothing.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef analysisMode As Integer, ByRef alpha As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String, ByRef format4 As String, ByRef format5 As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        Dim section As Integer

        ' Only element 0 of looks decides the branch, so looks must have at least that element.
        Select Case looks(0).GSDesign
            Case 1
                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 2
                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 3
                ' The three calls run in section order 1, 2, 3. Each call receives the same ByRef
                ' rowCount and values that the previous call may have changed.
                If (analysisMode = 0) Then
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 2
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 3
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                Else
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                End If

            Case 4
                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 5
                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 6
                If (analysisMode = 0) Then
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 2
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 3
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                Else
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                End If

            Case 7

                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 8
                section = 0
                WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)

            Case 9
                If (analysisMode = 0) Then
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 2
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                    section = 3
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                Else
                    section = 1
                    WriteSpendRows(section, lookIndex, rowCount, looks, lookCount, analysisMode, alpha, format1, format2, format3, format4, format5, values, rulers, report)
                End If

        End Select

    End Sub

End Module
