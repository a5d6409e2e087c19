' Builds a report table of group-sequential boundaries for one look, with one row for each
' analysis from 1 to N. On the first pass it writes a title, two subheadings and header rows that
' depend on the design. Every pass then fills RowData with the row number, the Z boundaries chosen
' by Look(0).GSDesign and AlternativeHypo, and three information columns, and appends the row
' through ArgumentBridge. All output goes into the shared HeAn object, and ApplyReportSettings
' lays it out once all rows are in. Look(0) supplies the design and hypothesis choice, while
' Look(LookIndex) supplies the numbers shown.
Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Every parameter is ByRef, so changes reach the caller. CalcNextLoop ends equal to N, or 0
    ''' when N is below 1. RowData ends holding the last row's array, and Look(0).AlternativeHypo
    ''' may be overwritten with 2. Title3, Title4, Title5 and MxSmg are used only as the second
    ''' argument to FormatValue. Every array read at ColIndex must reach index N.
    ''' </summary>
    Private Sub WriteBoundsTable(ByRef LookIndex As Integer, ByRef CalcNextLoop As Integer, ByRef N As Integer, ByRef InfoActTime() As Double, ByRef Look As DesignModel.LookType(), ByRef Ruler() As PanelObjects.RulerType, ByRef Iterate As Double, ByRef MxSmg As String, ByRef BndType As String, ByRef Title3 As String, ByRef Title4 As String, ByRef Title5 As String, ByRef RowData() As Object, ByRef HeAn As PanelObjects.HeType)
        Dim Spacer As String
        ' CalcNextLoop and FirstCalc both start at zero, so the header block below runs on the
        ' first pass. After pass 1 both are 1, and CalcNextLoop only grows, so neither test in
        ' that If is true again. With N = 3 the headers are written once and CalcNextLoop ends at
        ' 3.
        CalcNextLoop = 0
        Dim FirstCalc As Integer
        FirstCalc = 0
        ' Element 0 of LoSpentCum for the reported look is zeroed before any row is built. The
        ' loop starts at index 1 and never writes that element.
        Look(LookIndex).BE.LoSpentCum(0) = 0.0#
        ' Rows are numbered from 1. When N is below 1 the loop body never runs, so HeAn gets no
        ' title, headings or rows, only the final layout call.
        For ColIndex = 1 To N
            ' This is true only on the first pass. On later passes the title, subheadings and
            ' column captions are not repeated.
            If CalcNextLoop = 0 Or FirstCalc = 0 Then
                FirstCalc = 1
                ' The title is written first, then two subheadings, then the header rows for the
                ' design, in that order.
                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1941536), 0, HeAn)
                Dim LName As String = Global.StringTable.GetResourceString(1941573)
                ' The first subheading shows InfoMaxVal of the reported look, read at position
                ' LookIndex of its own array and formatted with MxSmg.
                Call ArgumentBridge.AddFirstSubheading(LName, 0, ValueFormatter.FormatValue(Look(LookIndex).InfoMaxVal(LookIndex), MxSmg), 0, HeAn, 3)
                Call ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(878214), 0, Look(0).AltHypoStr, 0, HeAn, 3)
                ' PrepareLook runs on Look(0) with the same HeAn, after the subheadings and before
                ' the header rows for the design.
                Call DesignModel.PrepareLook(Look(0), HeAn)
                ' Each design writes header rows whose last row has as many captions as its data
                ' rows carry values. That is five for design 1, six for designs 2 to 4 and 7, and
                ' eight for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets no header rows
                ' here and no data rows below, though the loop still counts passes.
                Select Case Look(0).GSDesign
                    Case 1
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1585809), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                    Case 2, 3
                        ' For design 2, AlternativeHypo on the caller's Look(0) is forced to 2
                        ' before any row is built. Design 3 keeps the value passed in.
                        If Look(0).GSDesign = 2 Then Look(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                    Case 4
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(33872), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                    Case 5, 6
                        ' For design 5, AlternativeHypo is forced to 2, and design 6 keeps its
                        ' value. These designs write three header rows: a single-caption line, a
                        ' line chosen by AlternativeHypo, and then the eight column captions.
                        If Look(0).GSDesign = 5 Then Look(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941697), 0, HeAn)
                        ' This is the only header text that depends on AlternativeHypo. Designs 1
                        ' to 4 and 7 use the same captions for either value.
                        If Look(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941738), 0, "", 0, Global.StringTable.GetResourceString(1941779), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941820), 0, "", 0, Global.StringTable.GetResourceString(1941861), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        End If
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941902), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1941923), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                    Case 7
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941614), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(33828), 0, Global.StringTable.GetResourceString(33872), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                    Case 8, 9
                        ' Designs 8 and 9 write the same three header rows as designs 5 and 6, and
                        ' design 8 forces AlternativeHypo to 2.
                        If Look(0).GSDesign = 8 Then Look(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941697), 0, HeAn)
                        If Look(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941738), 0, "", 0, Global.StringTable.GetResourceString(1941779), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, Global.StringTable.GetResourceString(1941820), 0, "", 0, Global.StringTable.GetResourceString(1941861), 0, "", 0, Global.StringTable.GetResourceString(74457), 0, "", 0, Global.StringTable.GetResourceString(74411), 0, HeAn)
                        End If
                        Call ArgumentBridge.InvokeLateCall(Global.StringTable.GetResourceString(74400), 0, Global.StringTable.GetResourceString(1941655), 0, Global.StringTable.GetResourceString(1941902), 0, Global.StringTable.GetResourceString(1941676), 0, Global.StringTable.GetResourceString(1941923), 0, Global.StringTable.GetResourceString(1012407), 0, Global.StringTable.GetResourceString(74457), 0, Global.StringTable.GetResourceString(1012407), 0, HeAn)
                End Select
            End If
            ' The count is incremented on every pass, including passes for an unhandled design.
            ' That keeps the header test above false from the second pass onward.
            CalcNextLoop = CalcNextLoop + 1
            ' ReDim without Preserve gives a fresh 21-element array (indices 0 to 20) on each
            ' pass, so no value from the previous row carries over. At most slots 0 to 8 are
            ' filled.
            ReDim RowData(20)
            Select Case Look(0).GSDesign
                Case 1
                    RowData(0) = ColIndex.ToString
                    ' Design 1 shows a single bound column: BE.HiBndZ when AlternativeHypo is 2,
                    ' and BE.LoBndZ otherwise. Each bound is passed through FormatBound with
                    ' Iterate and then formatted with Title3.
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                    End If
                    ' In every design the three information columns follow the bounds. They are
                    ' InfoPropsActTime and InfoPropsAct of the reported look, both formatted with
                    ' Title4, on either side of the caller's InfoActTime formatted with Title5.
                    RowData(3) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(4) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(5) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ' Only the filled slots are passed, each followed by a 0, and together they
                    ' form one row appended to HeAn.
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, HeAn, "", 0)
                Case 2, 3
                    RowData(0) = ColIndex.ToString
                    ' AlternativeHypo is forced again on every row, so for design 2 the rows
                    ' always read BE.HiBndZ and BH.LoBndZ, matching the state left by the header
                    ' pass.
                    If Look(0).GSDesign = 2 Then Look(0).AlternativeHypo = 2
                    ' The two bounds switch sides together. When AlternativeHypo is 2, BE gives
                    ' its high bound and BH its low bound; otherwise BE gives its low bound and BH
                    ' its high bound.
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.LoBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.HiBndZ(ColIndex), Iterate), Title3)
                    End If
                    RowData(4) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(5) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(6) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ' This row has six values, which matches the six captions written for designs
                    ' 2 and 3.
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, RowData(6), 0, HeAn, "", 0)
                Case 4
                    RowData(0) = ColIndex.ToString
                    ' Design 4 pairs BE with BFE on opposite sides. With AlternativeHypo 2 the row
                    ' shows BE high and BFE low; otherwise it shows BE low and BFE high.
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.LoBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.HiBndZ(ColIndex), Iterate), Title3)
                    End If
                    RowData(4) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(5) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(6) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, RowData(6), 0, HeAn, "", 0)
                ' Designs 5 and 6 fill four bound columns, so the information columns move to
                ' slots 6 to 8.
                Case 5, 6
                    RowData(0) = ColIndex.ToString
                    If Look(0).GSDesign = 5 Then Look(0).AlternativeHypo = 2
                    ' When AlternativeHypo is 2 the four columns read BE high, BFE low, BH low and
                    ' BFH high. Otherwise every side flips, so BE and BFE, and BH and BFH, always
                    ' show opposite sides.
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFH.HiBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFH.LoBndZ(ColIndex), Iterate), Title3)
                    End If
                    RowData(6) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(7) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(8) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ' This row has eight values, which matches the eight captions written for
                    ' designs 5 and 6.
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, RowData(6), 0, RowData(7), 0, RowData(8), 0, HeAn, "", 0)
                ' Design 7 fills its row the same way as design 4, reading BE and BFE.
                Case 7
                    RowData(0) = ColIndex.ToString
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.LoBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.HiBndZ(ColIndex), Iterate), Title3)
                    End If
                    RowData(4) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(5) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(6) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, RowData(6), 0, HeAn, "", 0)
                ' Designs 8 and 9 fill their rows exactly like designs 5 and 6, and design 8
                ' forces AlternativeHypo to 2 again on every row.
                Case 8, 9
                    RowData(0) = ColIndex.ToString
                    If Look(0).GSDesign = 8 Then Look(0).AlternativeHypo = 2
                    If Look(0).AlternativeHypo = 2 Then
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFH.HiBndZ(ColIndex), Iterate), Title3)
                    Else
                        RowData(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BE.LoBndZ(ColIndex), Iterate), Title3)
                        RowData(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFE.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BH.HiBndZ(ColIndex), Iterate), Title3)
                        RowData(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(Look(LookIndex).BFH.LoBndZ(ColIndex), Iterate), Title3)
                    End If
                    RowData(6) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsActTime(ColIndex), Title4)
                    RowData(7) = Spacer & ValueFormatter.FormatValue(InfoActTime(ColIndex), Title5)
                    RowData(8) = Spacer & ValueFormatter.FormatValue(Look(LookIndex).InfoPropsAct(ColIndex), Title4)
                    ArgumentBridge.AppendNumberedValues(RowData(0), 0, RowData(2), 0, RowData(3), 0, RowData(4), 0, RowData(5), 0, RowData(6), 0, RowData(7), 0, RowData(8), 0, HeAn, "", 0)
            End Select
        Next
        ' This runs once after the loop, even when no row was written. It applies a centered
        ' layout, double precision and a fixed set of spacing values to everything collected in
        ' HeAn.
        Call ArgumentBridge.ApplyReportSettings(HeAn, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
