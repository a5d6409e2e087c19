' Builds a report table of a group sequential design's boundaries, one row per look, inside the
' report object passed in. WriteDesignReport first writes a title, two subheadings and column
' header lines, once. The shape of those header lines depends on looks(0).GSDesign. Then, for each
' look from 1 to lookCount, it formats the matching boundary Z values from looks(lookIndex) and an
' information proportion into rowValues and appends them as a row. Designs 2, 5 and 8 overwrite
' looks(0).AlternativeHypo with 2, and the caller sees that change afterwards.
Partial Module GroupSequentialPlotBuilder2
    Private Sub WriteDesignReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundPrecision As Double, ByRef infoFormat As String, ByRef labelFormat As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef rowValues As Object(), ByRef report As PanelObjects.HeType)

        Dim prefix As String

        ' rowCount is reset here and handed back ByRef. After the loop it equals lookCount when
        ' lookCount is at least 1, and stays 0 otherwise. Every iteration counts a row, even one
        ' that appends nothing (Case Else).
        rowCount = 0 : Dim headerDone As Int32 = 0

        ' LoSpentCum(0) of BE is zeroed before any look is written. The loop below reads the bound
        ' arrays only at indices 1 through lookCount, so index 0 never appears in the table.
        looks(lookIndex).BE.LoSpentCum(0) = 0

        ' Each bound array and InfoPropsAct must hold an index for every look from 1 to lookCount.
        ' If lookCount is below 1, the body never runs and only the closing settings call is made.
        For look As Integer = 1 To lookCount

            ' write header table
            If (rowCount = 0 Or headerDone = 0) Then
                ' Setting headerDone here, together with rowCount rising right after this block,
                ' makes the condition false from the second look on, so the header is written once
                ' per call.
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The first subheading shows looks(lookIndex).InfoMaxVal(lookIndex) formatted with
                ' infoFormat. The second shows the text held in looks(0).AltHypoStr.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                DesignModel.PrepareLook(looks(0), report)

                ' The header columns mirror the row layouts below. Design 1 has three columns.
                ' Designs 2, 3, 4 and 7 have four. Designs 5, 6, 8 and 9 have six, with two lines
                ' above them. Any other value writes no column header.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on looks(0), so both the row loop
                        ' and the caller see it. Design 3 keeps whatever value is stored.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' For designs 5 and 6, the wording of this header line follows
                        ' AlternativeHypo, which is already 2 at this point for design 5.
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


            ' define line for table
            ReDim rowValues(20)
            ' rowValues was just ReDimmed to 21 empty slots (0 to 20), so no value carries over
            ' from the previous look. Slot 0 holds the look number, slot 1 is skipped, and the
            ' bound columns start at slot 2.
            Select Case looks(0).GSDesign
                Case 1 : rowValues(0) = look.ToString
                    ' With AlternativeHypo 2 the upper Z bound of BE is shown, otherwise the lower
                    ' one; at look 3 this reads BE.HiBndZ(3) or BE.LoBndZ(3). Each bound goes
                    ' through DesignModel.FormatBound with boundPrecision before being formatted
                    ' with boundFormat.
                    If looks(0).AlternativeHypo = 2 Then rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) Else rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat)
                    ' The last column is prefix followed by this look's InfoPropsAct value,
                    ' formatted with propFormat.
                    rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ' Values are passed as value, 0 pairs in column order, then the report, giving
                    ' three cells that line up with the three header columns written for design 1.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3 : rowValues(0) = look.ToString
                    ' Design 2 is held to AlternativeHypo 2 here as well, so the branch below
                    ' always picks the BE upper bound with the BH lower bound.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' The two bounds are taken in opposite directions: when BE uses its upper Z
                    ' bound, BH uses its lower one, and the other way round.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundPrecision), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundPrecision), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4 : rowValues(0) = look.ToString
                    ' In this single-line If, both colon-separated assignments after Then belong
                    ' to the Then branch, and both after Else belong to Else. Columns 2 and 3
                    ' therefore always come from the same choice: BE upper with BFE lower, or BE
                    ' lower with BFE upper.
                    If looks(0).AlternativeHypo = 2 Then rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundPrecision), boundFormat) Else rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundPrecision), boundFormat)
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6 : rowValues(0) = look.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        ' Four bounds are shown per look. With AlternativeHypo 2 they are the BE
                        ' upper, BFE lower, BH lower and BFH upper bounds, and the Else branch
                        ' flips each of them.
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundPrecision), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundPrecision), boundFormat) : rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundPrecision), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundPrecision), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundPrecision), boundFormat) : rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundPrecision), boundFormat)
                    End If
                    ' Slot 6 takes the information proportion, after the four bound columns in
                    ' slots 2 to 5, giving six cells to match the six header columns.
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7 : rowValues(0) = look.ToString
                    ' The layout and direction rule here are the same as for design 4: BE and BFE
                    ' bounds in opposite directions, chosen by AlternativeHypo.
                    If looks(0).AlternativeHypo = 2 Then rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundPrecision), boundFormat) Else rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundPrecision), boundFormat)
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                ' Designs 8 and 9 use the same rows as designs 5 and 6, with design 8 forced to
                ' AlternativeHypo 2 the way design 5 is.
                Case 8, 9 : rowValues(0) = look.ToString
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundPrecision), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundPrecision), boundFormat) : rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundPrecision), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundPrecision), boundFormat) : rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundPrecision), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundPrecision), boundFormat) : rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundPrecision), boundFormat)
                    End If
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                ' Any other design value appends no row, although rowCount was already incremented
                ' for this look.
                Case Else
            End Select

        Next
        ' Layout and numeric settings are applied once, after the header and all rows have been
        ' appended, and with the same fixed arguments for every design.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
