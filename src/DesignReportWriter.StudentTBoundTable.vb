' Builds a tabular boundary report for one design and writes it into the report object passed in.
' The routine writes a title, subheadings and column headers once. It then writes one numbered row
' per look, with the columns chosen by the design type stored in designs(0).GSDesign. Each
' boundary value goes through DesignModel.FormatBound, then StepTowards, then
' ValueFormatter.FormatValue before it reaches the row. Layout settings are applied to the report
' last, after every row has been written.
Partial Module DesignReportWriter
''' <summary>
''' Writes a header, then lookCount rows, then layout settings, all into report. The design type and
''' hypothesis flag come from designs(0), while the bounds, df and information values come from
''' designs(designIndex). rowCount is reset and then counts the rows. cells is reallocated for every
''' row, so the caller gets back the last row's array. For GSDesign 2, 5 and 8 the routine writes
''' AlternativeHypo = 2 into the caller's designs(0).
''' </summary>
Private Sub WriteBoundaryReport(ByRef designIndex As Integer,ByRef rowCount As Integer,ByRef lookCount As Integer,ByRef designs() As DesignModel.LookType,ByRef rulers() As PanelObjects.RulerType,ByRef boundScale as Double,ByRef stepCount As Integer,ByRef maxInfoFormat As String,ByRef spareFormat As String,ByRef boundFormat As String,ByRef infoFormat As String,ByRef cells() As Object,ByRef report As PanelObjects.HeType)
' rowCount is reset here, so the header test below always fires on the first pass of the loop.
rowCount = 0
            Dim ccdc, headerWritten As Integer
            Dim strDF As String
            headerWritten = 0
            ' Element 0 of BE.LoSpentCum is zeroed before any row is written; nothing else in this
            ' routine reads or writes it.
            designs(designIndex).BE.LoSpentCum(0) = 0.0#
            strDF = ""
            ' Looks run from 1 to lookCount, so every per-look array used below (HiBndZ, LoBndZ,
            ' df, InfoPropsAct) must hold indices up to lookCount. If lookCount is below 1 the
            ' loop is skipped and only the settings call at the end runs.
            For ccdc = 1 To lookCount
          ' Both conditions are true only on the first iteration, because headerWritten becomes 1
          ' and rowCount becomes 1 before the second pass. The header is therefore written exactly
          ' once per call when lookCount is at least 1.
          If (rowCount = 0) Or (headerWritten = 0) Then
                    headerWritten = 1
                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1955824), 0, report)
                    ' The maximum information value is read at index designIndex of the selected
                    ' design's InfoMaxVal array and formatted with maxInfoFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(designs(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, designs(0).AltHypoStr, 0, report, 3)
                  
                 ' PrepareLook runs on designs(0) after the title and subheadings, so its output
                 ' lands before the column header rows written below.
                 Call DesignModel.PrepareLook(designs(0), report)

                    ' The column header rows must match the column count of the data rows chosen
                    ' by the second Select on the same GSDesign value. Case 1 has two value
                    ' columns, cases 2, 3, 4 and 7 have three, and cases 5, 6, 8 and 9 have five.
                    Select Case designs(0).GSDesign
                        Case 1
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 2, 3
                            ' For design 2 the flag is forced here, before the header text is
                            ' chosen, so the header and the rows both take the AlternativeHypo = 2
                            ' branch.
                            If (designs(0).GSDesign = 2) Then designs(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 4
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 5, 6
                            If (designs(0).GSDesign = 5) Then designs(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            ' The middle header row differs with the hypothesis flag, in step with
                            ' the Hi/Lo swap of the bound columns in the matching row case.
                            If (designs(0).AlternativeHypo = 2) Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 7
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                        Case 8, 9
                            If (designs(0).GSDesign = 8) Then designs(0).AlternativeHypo = 2
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                            If (designs(0).AlternativeHypo = 2) Then
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            Else
                                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                            End If
                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                       
                        ' Any other design type gets no column header, and its rows below are also
                        ' empty, although rowCount still advances.
                        Case Else
                    End Select
                End If
                ' rowCount goes up once per look, including looks for a design type that writes
                ' nothing.
                rowCount = rowCount + 1
                ' A fresh 21-element array is allocated on every row, so no value can carry over
                ' from the previous look. Index 1 is never filled in any case.
                ReDim cells(20)
                ' Each case fills cells(0) with the look number, then the bound columns from index
                ' 2, then the information column last.
                Select Case designs(0).GSDesign
                    Case 1
                        cells(0) = ccdc.ToString
                        ' With AlternativeHypo = 2 the single bound column uses BE.HiBndZ;
                        ' otherwise it uses BE.LoBndZ. Either way the value passes through
                        ' FormatBound with boundScale, then StepTowards with df(ccdc), boundScale
                        ' and stepCount, then FormatValue with boundFormat.
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        ' The actual information proportion for this look is formatted with
                        ' infoFormat, and strDF is prefixed to it in every case.
                        cells(3) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ' Case 1 appends three values: look number, bound and information.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
                        
                    Case 2, 3
                        cells(0) = ccdc.ToString
                        ' The forcing is repeated per row, so the flag for design 2 holds even if
                        ' the header branch did not run first.
                        If (designs(0).GSDesign = 2) Then designs(0).AlternativeHypo = 2
                        ' Example: for look 3 of design 2, cells(2) comes from BE.HiBndZ(3) and
                        ' cells(3) from BH.LoBndZ(3). Under the other flag value the two sides
                        ' swap to BE.LoBndZ and BH.HiBndZ.
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        cells(4) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                  
                    Case 4
                        cells(0) = ccdc.ToString
                        ' Design 4 pairs the BE bound with the opposite side of the BFE bound,
                        ' chosen by the same hypothesis flag.
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        cells(4) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                  
                    ' Designs 5 and 6 fill four bound columns, from BE, BFE, BH and BFH. With
                    ' AlternativeHypo = 2 the sides are Hi, Lo, Lo, Hi; otherwise they are Lo, Hi,
                    ' Hi, Lo.
                    Case 5, 6
                        cells(0) = ccdc.ToString
                        ' As in the header, design 5 forces AlternativeHypo to 2 on designs(0)
                        ' before the branch is taken.
                        If (designs(0).GSDesign = 5) Then designs(0).AlternativeHypo = 2
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(4) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(5) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFH.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(4) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(5) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFH.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        ' Because four bound columns occupy cells 2 to 5, the information value
                        ' moves to index 6 for these design types.
                        cells(6) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ' Six values are appended: look number, four bounds and information. This
                        ' matches the five value columns written in the header.
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                   
                    ' Design 7 produces the same columns and sources as design 4, but keeps its
                    ' own branch.
                    Case 7
                        cells(0) = ccdc.ToString
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        cells(4) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
                   
                    ' Designs 8 and 9 mirror designs 5 and 6, with design 8 forcing the hypothesis
                    ' flag just as design 5 does.
                    Case 8, 9
                        cells(0) = ccdc.ToString
                        If (designs(0).GSDesign = 8) Then designs(0).AlternativeHypo = 2
                        If (designs(0).AlternativeHypo = 2) Then
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(4) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(5) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFH.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        Else
                            cells(2) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BE.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(3) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFE.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(4) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BH.HiBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                            cells(5) = ValueFormatter.FormatValue(StepTowards(DesignModel.FormatBound(designs(designIndex).BFH.LoBndZ(ccdc), boundScale), designs(designIndex).df(ccdc), boundScale, stepCount), boundFormat)
                        End If
                        cells(6) = strDF & ValueFormatter.FormatValue(designs(designIndex).InfoPropsAct(ccdc), infoFormat)
                        ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0,
                                    cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                   
                    ' Unlisted design types append no row for this look.
                    Case Else
                End Select
            Next ccdc
            ' Layout and precision settings are applied once, after all rows have been appended.
            ' This call runs even when the loop wrote nothing.
            ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
        
End Sub

End Module
