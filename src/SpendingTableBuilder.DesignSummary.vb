' Writes a labelled summary of one stage of a design into the report held by HE_curr, drawing
' design-level settings from P_Value(0) and stage-level values from P_Value(Stage). It also takes
' scalars the caller has already computed, such as AlphaSpent, CritVal and the bounds. Label text
' comes from StringTable resource ids, and each row goes out through
' ArgumentBridge.AppendNumberedValues in a fixed order: title, stage count, skipped looks, stage,
' hypothesis, boundary names, binding, spent and critical values, means, alpha, bounds and
' information. The title is set before any row is appended, and ApplyReportSettings is called
' last, once every row is in place. Because Interim and P_Value are ByRef, the two resets at the
' top are visible to the caller.
Partial Module SpendingTableBuilder
   Private Sub WriteDesignReport(ByRef N As Integer, ByRef CurrStudy As Integer, ByRef CritType As Integer, ByRef DesignParam As Double, ByRef j2 As Integer, ByRef j3 As Integer, ByRef CritValCum As Double, ByRef CritVal As Double, ByRef Stage As Integer, ByRef Interim As Integer, ByRef P_Value() As DesignModel.LookType, ByRef AlphaSpent As Double, ByRef nFix As Integer, ByRef PrintAlpha As Double, ByRef HypoType As Integer, ByRef AlternativeHypothesis As Double, ByRef LoInf As Double, ByRef HiInf As Double, ByRef NumericSoluVal As Double, ByRef ReEstType As Double, ByRef CritValStr As String, ByRef InfoMaxValStr As String, ByRef Ruler As PanelObjects.RulerType(), ByRef Panel As PanelObjects.PanelObjType(), ByRef HE_curr As PanelObjects.HeType)
      ' Interim is ByRef, so this zero is written back to the caller even though nothing below
      ' reads it.
      Interim = 0
      ' Writes into the caller's array, so Stage must be a valid index of P_Value and LoSpentCum
      ' must already be allocated; otherwise this throws before any report output.
      P_Value(Stage).BE.LoSpentCum(0) = 0
      ' N = 1 gives a title without a study number; any other N appends CurrStudy.ToString to a
      ' different label.
      If N = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, HE_curr)
      Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & CurrStudy.ToString, 0, HE_curr)
      End If

      ' The two resource strings are passed as a pair to InvokeLateCall before the first data row
      ' is written.
      Dim FontColor As String() = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
      ArgumentBridge.InvokeLateCall(FontColor(0), 0, FontColor(1), 0, HE_curr)
      ArgumentBridge.WriteComboEntry(Panel, HE_curr, "")

      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, P_Value(0).NumStages.ToString, 0, HE_curr, "", 0)
      ' GSDesign picks which boundary sets (BE, BH, BFE, BFH) report skipped looks, and a row
      ' appears only when that set's NumSkipped > 0. Each set reads its value from a fixed panel:
      ' BE from 1058, BH from 1059, BFE from 1060, BFH from 1061. For example, GSDesign 6 with
      ' BE.NumSkipped = 2 and the other three at 0 writes one row. A GSDesign outside 1 to 9
      ' writes none.
      Select Case P_Value(0).GSDesign
            Case 1
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
            Case 2
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
            ' When BH rows can appear (cases 3 and 6), the BE row uses label 1935431 instead of
            ' 1935380.
            Case 3
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, Panel(1059).Values2(0), 0, HE_curr, "", 0)
            Case 4
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
            Case 5
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
            Case 6
                  If P_Value(0).BE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, Panel(1058).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, Panel(1059).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, Panel(1061).Values2(0), 0, HE_curr, "", 0)
            Case 7
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
            Case 8
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
            ' As in case 6, BFE uses label 1935592 here rather than 1935541 because a BFH row may
            ' follow.
            Case 9
                  If P_Value(0).BFE.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, Panel(1060).Values2(0), 0, HE_curr, "", 0)
                  If P_Value(0).BFH.NumSkipped > 0 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, Panel(1061).Values2(0), 0, HE_curr, "", 0)
      End Select

      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, Stage.ToString, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, P_Value(0).AltHypoStr, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, P_Value(0).NIM, 0, HE_curr, "", 0)
      ' With nFix = 0, one name row is written per boundary set the design uses. With any other
      ' nFix, a single fixed label and value pair replaces all of them, whatever GSDesign is.
      If nFix = 0 Then
            Select Case P_Value(0).GSDesign
                  Case 1
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                  Case 2
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                  Case 3
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, P_Value(0).BH.Name, 0, HE_curr, "", 0)
                  Case 4
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                  Case 5
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                  ' The rows are written in the order BE, BFE, BH, BFH, which differs from the
                  ' skipped-look block above (BE, BH, BFE, BFH).
                  Case 6
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, P_Value(0).BE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, P_Value(0).BH.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, P_Value(0).BFH.Name, 0, HE_curr, "", 0)
                  Case 7
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                  Case 8
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                  Case 9
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, P_Value(0).BFE.Name, 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, P_Value(0).BFH.Name, 0, HE_curr, "", 0)
            End Select
      Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, HE_curr, "", 0)
      End If

      ' Designs 1 to 3 write no binding row. Cases 4/7 and 5/8 are handled identically, with one
      ' row whose value depends only on BFE.Binding: 0 gives text 270393, anything else gives
      ' 270408.
      Select Case P_Value(0).GSDesign
            Case 1, 2, 3
            Case 4, 7
                  If P_Value(0).BFE.Binding = 0 Then
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HE_curr, "", 0)
                  Else
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HE_curr, "", 0)
                  End If
            Case 5, 8
                  If P_Value(0).BFE.Binding = 0 Then
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HE_curr, "", 0)
                  Else
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HE_curr, "", 0)
                  End If
            ' Both sets at 0 give one combined row with 270393. A 0/1 mix gives two rows, with BFE
            ' under 1940876 and BFH under 1940919. Every other pairing falls to the last branch,
            ' for example both 1, or BFE = 1 with BFH = 2, and writes one combined row with
            ' 270408.
            Case 6, 9
                  If P_Value(0).BFE.Binding = 0 And P_Value(0).BFH.Binding = 0 Then
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, HE_curr, "", 0)
                  ElseIf P_Value(0).BFE.Binding = 0 And P_Value(0).BFH.Binding = 1 Then
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, HE_curr, "", 0)
                  ElseIf P_Value(0).BFE.Binding = 1 And P_Value(0).BFH.Binding = 0 Then
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, HE_curr, "", 0)
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, HE_curr, "", 0)
                  Else
                        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, HE_curr, "", 0)
                  End If
      End Select

      ' AlphaSpent is the only value in this block that is formatted here, using the caller's
      ' CritValStr format. The rows that follow pass their values unformatted.
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(AlphaSpent, CritValStr), 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, CritVal, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941036), 0, P_Value(0).Mean1Design, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941067), 0, P_Value(0).Mean2Design, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1165689), 0, NumericSoluVal, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941110), 0, PrintAlpha, 0, HE_curr, "", 0)
      ' LoInf is written in both branches. HypoType = 0 only adds the AlternativeHypothesis row in
      ' front of it.
      If HypoType = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941145), 0, AlternativeHypothesis, 0, HE_curr, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, LoInf, 0, HE_curr, "", 0)
      Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, LoInf, 0, HE_curr, "", 0)
      End If
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941231), 0, HiInf, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, j2, 0, HE_curr, "", 0)
      ' DesignParam is reported only for CritType = 1, so for other types its value never reaches
      ' the report.
      If CritType = 1 Then ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, DesignParam, 0, HE_curr, "", 0)
      ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, CritValCum, 0, HE_curr, "", 0)
      ' At the final stage (Stage = NumStages), two information rows are written:
      ' P_Value(0).InfoMaxVal(Stage) under one label and P_Value(Stage).InfoMaxVal(Stage) under
      ' another. Earlier stages write only the stage entry's value, under a third label. Both use
      ' the InfoMaxValStr format. For example, with NumStages = 3, Stage 2 gives one row and Stage
      ' 3 gives two.
      If Stage = P_Value(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(P_Value(0).InfoMaxVal(Stage), InfoMaxValStr), 0, HE_curr, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(P_Value(Stage).InfoMaxVal(Stage), InfoMaxValStr), 0, HE_curr, "", 0)
      Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(P_Value(Stage).InfoMaxVal(Stage), InfoMaxValStr), 0, HE_curr, "", 0)
      End If

      ' This flag is set on HE_curr before ApplyReportSettings, which receives the same report
      ' handle.
      HE_curr.AutoReport.VariableDecimalsWithinColumns = True
      ' These are the closing layout settings: left layout, the Minus1 decimal kind, title kind 0
      ' and double precision, followed by fixed numeric settings. Rows appended after this call
      ' would come after the settings were applied.
      ArgumentBridge.ApplyReportSettings(HE_curr, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
   End Sub
End Module
