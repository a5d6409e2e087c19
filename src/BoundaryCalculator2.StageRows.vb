' Builds report tables for a staged design by passing the caller's variables through by reference.
' WriteRows writes a heading block once, then one row per stage from 1 to stageCount, and then
' applies the layout settings to the heading object. WriteDesignStages uses looks(0).GSDesign to
' choose which boundary numbers to hand to WriteBoundaryRows, and in what order. rowCount,
' rowValues and heading are shared with the callees: each of them may reset, reallocate or extend
' these values.
Partial Module BoundaryCalculator2

    ''' <summary>
    ''' Fills one table, one row per stage. rowCount is reset to zero and then counts the rows
    ''' written, so on return it equals stageCount when that is at least 1, and 0 otherwise.
    ''' </summary>
    Private Sub WriteRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer,
                          ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(),
                          ByRef value As Double, ByRef valueFormat As String, ByRef format2 As String,
                          ByRef format3 As String, ByRef propFormat As String, ByRef rowValues As Object(),
                          ByRef summaryValue As Double, ByRef summaryFormat As String, ByRef sampleFormat As String,
                          ByRef sigFormat As String, ByRef dfFormat As String, ByRef heading As PanelObjects.HeType)

        ' The flag guards the heading block. At stage 1, rowCount is 0, so the block runs and sets
        ' the flag. On later stages rowCount is at least 1 and the flag is 1, so both parts of the
        ' Or are false and the heading is not repeated.
        Dim headerWritten As Integer = 0
        Dim productValue As Double
        rowCount = 0
        For stage As Integer = 1 To stageCount
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, heading)
                ' This subheading formats InfoMaxVal using lookIndex as the element index, not the
                ' stage. The heading value is therefore the same no matter which stages follow.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, heading, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, heading, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(summaryValue, summaryFormat), 0, heading, 3)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, heading)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, heading)
                ' This caption line passes six strings, the same number of values each row appends
                ' at the end of the loop body.
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921204), 0, StringTable.GetResourceString(1956199), 0, heading)
            End If
            ' ReDim replaces the caller's array, because it is passed ByRef, with a fresh one
            ' indexed 0 to 10. Values from the previous stage are dropped, and slots 0, 9 and 10
            ' stay Nothing.
            ReDim rowValues(10)
            rowValues(1) = stage.ToString
            rowValues(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), propFormat)
            rowValues(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), propFormat)
            ' This large negative sentinel is what gets formatted when the guard below fails. The
            ' guard fails when the stage's InfoMaxVal is not positive or its InfoPropsAct is
            ' negative.
            productValue = -1.7E+308
            ' And evaluates both comparisons. The test reads InfoMaxVal at the stage index, but
            ' the product uses InfoMaxVal at lookIndex. Example: InfoPropsAct(stage) = 0.5 and
            ' InfoMaxVal(lookIndex) = 20 give 10, provided InfoMaxVal(stage) > 0.
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                productValue = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(lookIndex)
            End If
            rowValues(4) = ValueFormatter.FormatValue(productValue, valueFormat)
            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(stage), valueFormat)
            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(stage), sampleFormat)
            ' The significance value comes from element 0 of Sig1K, so every stage row shows the
            ' same figure.
            rowValues(7) = ValueFormatter.FormatValue(looks(0).Sig1K(0), sigFormat)
            rowValues(8) = ValueFormatter.FormatValue(looks(lookIndex).df(stage), dfFormat)
            rowCount = rowCount + 1
            ' Appends slots 1, 2, 4, 6, 7 and 8 in that order: stage number, proportion, product,
            ' N1, significance and df.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(4), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, heading, "", 0)
        Next
        ' Runs once after the loop. If stageCount is below 1, the loop body never runs and no
        ' heading or rows are added, but these settings are still applied to heading.
        ArgumentBridge.ApplyReportSettings(heading, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

    ''' <summary>
    ''' Picks the boundary passes for the design. Every pass shares the same rowCount, rowValues and
    ''' heading by reference, so the passes write into one accumulated result in call order.
    ''' </summary>
    Private Sub WriteDesignStages(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef looks As DesignModel.LookType(),
                                  ByRef stageCount As Integer, ByRef boundarySelection As Integer, ByRef value As Double,
                                  ByRef valueFormat As String, ByRef format2 As String, ByRef format3 As String,
                                  ByRef propFormat As String, ByRef format5 As String, ByRef rowValues As Object(),
                                  ByRef rulers As PanelObjects.RulerType(), ByRef heading As PanelObjects.HeType)
        ' boundary is passed ByRef, and it is set again before each call. Any change
        ' WriteBoundaryRows makes to it does not carry into the next pass.
        Dim boundary As Integer
        ' Only GSDesign values 1 through 9 are handled. Any other value matches no case, and
        ' nothing is written.
        Select Case looks(0).GSDesign
            Case 1
                ' Designs 1, 2, 4, 5, 7 and 8 make a single pass with boundary 0, whatever
                ' boundarySelection is.
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 2
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 3
                ' With boundarySelection 0, design 3 makes three passes with boundary 1, 2 and 3,
                ' in that order. Any other selection makes only the boundary 1 pass.
                If boundarySelection = 0 Then
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 2
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 3
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                End If

            Case 4
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 5
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 6
                ' Design 6 follows the same rule as design 3: three ordered passes when
                ' boundarySelection is 0, otherwise boundary 1 alone.
                If boundarySelection = 0 Then
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 2
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 3
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                End If

            Case 7
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 8
                boundary = 0
                WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
            Case 9
                ' Design 9 repeats the same choice, so designs 3, 6 and 9 differ only in the
                ' GSDesign value that WriteBoundaryRows receives through looks.
                If boundarySelection = 0 Then
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 2
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                    boundary = 3
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                Else
                    boundary = 1
                    WriteBoundaryRows(boundary, lookIndex, rowCount, looks, stageCount, boundarySelection, value, valueFormat, format2, format3, propFormat, format5, rowValues, rulers, heading)
                End If

        End Select
    End Sub
End Module
