Partial Module BoundaryReport

    Private Sub WriteBoundaryReport(ByRef N As Integer, ByRef I As Integer, ByRef J As Integer, ByRef Alpha1Cum As Double,
          ByRef SampleSize As Integer,
          ByRef ActualN As Integer, ByRef ChangeCrit As Double, ByRef Mean As Double, ByRef K1 As Integer, ByRef K2 As Integer,
          ByRef Stage As DesignModel.LookType(), ByRef CumAlpha As Double, ByRef vs As Integer, ByRef SampleSizeH As Double, ByRef TotalN As Integer, ByRef Power As Double,
          ByRef SampleSizeINeed As Double, ByRef SampleSizeJNeed As Double, ByRef SampleSizeINeedH As Double, ByRef SampleSizeJNeedH As Double,
          ByRef MeanSymbol As String, ByRef GreekSymbol As String, ByRef RulerType() As PanelObjects.RulerType, ByRef PanelObjType() As PanelObjects.PanelObjType,
          ByRef he As PanelObjects.HeType)

        ' K2 is ByRef, so the caller's variable is reset to zero even though this Sub never reads
        ' it again.
        K2 = 0
        ' This changes the caller's data before any output is written: element 0 of the cumulative
        ' array on Stage(K1).BE is zeroed. If K1 is out of range for Stage, or LoSpentCum is
        ' empty, the Sub fails here with nothing written.
        Stage(K1).BE.LoSpentCum(0) = 0

        If (N = 1) Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, he)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & I.ToString, 0, he)
        End If

        Dim str() As String        'create output table legend
        ' ReDim str(1) makes two slots, indices 0 and 1, one for each legend string passed below.
        ReDim str(1)
        str(0) = StringTable.GetResourceString(124842)
        str(1) = StringTable.GetResourceString(281129)

        ArgumentBridge.InvokeLateCall(str(0), 0, str(1), 0, he)
        ArgumentBridge.WriteComboEntry(PanelObjType, he, "")
        ' Stage(0).NumStages is written as text, and the same value decides the final-analysis
        ' branch at the end of the Sub.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, Stage(0).NumStages.ToString, 0, he, "", 0)

        ' Skipped-look rows are written only for families whose NumSkipped is above zero. Each
        ' value comes from a fixed PanelObjType slot: 1058 for BE, 1059 for BH, 1060 for BFE, 1061
        ' for BFH, so PanelObjType must reach index 1061 for any design that uses them. Codes 1
        ' and 2 give the same output, as do 4 and 5, and 7 and 8. Codes 3 and 6 label the BE row
        ' with 1935431 instead of 1935380. A code outside 1 to 9 writes no rows here.
        Select Case Stage(0).GSDesign
            Case 1
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
            Case 2
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
            Case 3
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelObjType(1059).Values2(0), 0, he, "", 0)
                End If
            Case 4
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
            Case 5
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
            ' Code 6 checks all four families, and BFE gets label 1935592 here rather than the
            ' 1935541 used by codes 4, 5, 7 and 8.
            Case 6
                If Stage(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, PanelObjType(1058).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, PanelObjType(1059).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelObjType(1061).Values2(0), 0, he, "", 0)
                End If
            Case 7
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
            Case 8
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
            Case 9
                If Stage(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, PanelObjType(1060).Values2(0), 0, he, "", 0)
                End If
                If Stage(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, PanelObjType(1061).Values2(0), 0, he, "", 0)
                End If
        End Select

        ' K1 is written exactly as given, so the shown analysis number matches the index used into
        ' Stage.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, K1.ToString, 0, he, "", 0)        'add analysis number
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, Stage(0).AltHypoStr, 0, he, "", 0)    'add alternative hypothesis

        ' When vs is 0, one name row is written per family in use, and the families per code match
        ' the skipped-look block. Code 6, for example, writes BE, BFE, BH, BFH in that order,
        ' which differs from the skipped-look order. Any nonzero vs replaces all of these with a
        ' single fixed pair of resource strings.
        If vs = 0 Then
            Select Case Stage(0).GSDesign
                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Stage(0).BE.Name, 0, he, "", 0)
                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Stage(0).BE.Name, 0, he, "", 0)
                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Stage(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Stage(0).BH.Name, 0, he, "", 0)
                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Stage(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Stage(0).BFE.Name, 0, he, "", 0)
                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, Stage(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Stage(0).BFE.Name, 0, he, "", 0)
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, Stage(0).BE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Stage(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, Stage(0).BH.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Stage(0).BFH.Name, 0, he, "", 0)
                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Stage(0).BFE.Name, 0, he, "", 0)
                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, Stage(0).BFE.Name, 0, he, "", 0)
                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, Stage(0).BFE.Name, 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, Stage(0).BFH.Name, 0, he, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, he, "", 0)
        End If

        ' Codes 1 to 3 have empty arms, so they write no binding row; codes outside 1 to 9 also
        ' write none. For the other codes, a Binding of 0 selects text 270393, and any other value
        ' selects 270408.
        Select Case Stage(0).GSDesign
            Case 1
            Case 2
            Case 3
            Case 4, 7
                If Stage(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            Case 5, 8
                If Stage(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
            Case 6, 9
                ' The two flags combine as follows. If both are 0, one shared row with 270393 is
                ' written. If exactly one is 0 and the other is 1, two rows are written, 1940876
                ' carrying BFE's text and 1940919 carrying BFH's. Every other pair falls to Else:
                ' BFE = 2 with BFH = 0, for example, matches no ElseIf and writes a single shared
                ' 270408 row.
                If Stage(0).BFE.Binding = 0 And Stage(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                ElseIf Stage(0).BFE.Binding = 0 And Stage(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                ElseIf Stage(0).BFE.Binding = 1 And Stage(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, he, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, he, "", 0)
                End If
        End Select

        ' CumAlpha is formatted through NumberFormatter with MeanSymbol, whereas Mean on the next
        ' line is passed unformatted.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, NumberFormatter.FormatValue(CumAlpha, MeanSymbol), 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, Mean, 0, he, "", 0)

        ' The design means come from Stage(0), but the sample-size figures come from the caller's
        ' ByRef arguments.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964798), 0, Stage(0).Mean1Design, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964843), 0, Stage(0).Mean2Design, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964888), 0, SampleSizeINeedH, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964943), 0, SampleSizeJNeedH, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941110), 0, SampleSizeH, 0, he, "", 0)

        ' The Power row appears only when TotalN is 0. In both branches SampleSizeINeed follows,
        ' so its row keeps the same place relative to the rows after it.
        If TotalN = 0 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941145), 0, Power, 0, he, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, SampleSizeINeed, 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941196), 0, SampleSizeINeed, 0, he, "", 0)
        End If

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941231), 0, SampleSizeJNeed, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, SampleSize, 0, he, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, ActualN, 0, he, "", 0)

        ' Alpha1Cum is shown only when J equals 1; for any other J this row is absent.
        If J = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, Alpha1Cum, 0, he, "", 0)
        End If

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, ChangeCrit, 0, he, "", 0)

        ' On the final analysis, when K1 equals Stage(0).NumStages, two rows are written:
        ' InfoMaxVal(K1) from Stage(0) and the same index from Stage(K1). On earlier analyses only
        ' the Stage(K1) value is written, under a different label. Both are formatted with
        ' GreekSymbol, and Stage(0).InfoMaxVal must reach index K1 in the final case.
        If K1 = Stage(0).NumStages Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, NumberFormatter.FormatValue(Stage(0).InfoMaxVal(K1), GreekSymbol), 0, he, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, NumberFormatter.FormatValue(Stage(K1).InfoMaxVal(K1), GreekSymbol), 0, he, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, NumberFormatter.FormatValue(Stage(K1).InfoMaxVal(K1), GreekSymbol), 0, he, "", 0)
        End If

        ' This flag is set on he.AutoReport before ApplyReportSettings, so it is in place when the
        ' layout below is applied to the rows already appended.
        he.AutoReport.VariableDecimalsWithinColumns = True
        ' Layout is applied only after every row has been added. The trailing numeric arguments
        ' are fixed values passed on unchanged to ApplyReportSettings.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
