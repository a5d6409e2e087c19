' Builds one stage's summary section in the report held by RepObj, drawing on the design settings
' in XX(0), the stage record XX(K), entries of xIn and the numbers passed in. The method sets a
' title, writes a header pair and a combo entry, and then appends label/value rows through
' AppendNumberedValues, with labels from GetResourceString. GSDesign (1 to 9) decides which of the
' boundary records BE, BH, BFE and BFH add skipped-stage, name and binding rows.
' ApplyReportSettings runs last, after every row has been added. The caller must supply an XX with
' an index K and, for the designs that read them, xIn entries 1058 to 1061.
Imports GroupSequential.DesignModel
Imports GroupSequential.PanelObjects
Imports GroupSequential.StringTable
Imports GroupSequential.NumberFormatter
Imports GroupSequential.ArgumentBridge

Partial Module GroupSequentialReport2


    ''' <summary>
    ''' Every parameter is ByRef. Besides writing rows into RepObj, the method assigns only IA and
    ''' XX(K).BE.LoSpentCum(0), so the caller sees both resets after the call.
    ''' </summary>
    Private Sub WriteStageDetails(ByRef I As Integer, ByRef J As Integer, ByRef L As Integer, ByRef A As Double, ByRef M As Integer, ByRef N As Integer, ByRef PA0 As Double, ByRef PA As Double, ByRef K As Integer, ByRef JJ As Integer, ByRef IA As Integer, ByRef XX As LookType(), ByRef YL As Double, ByRef KT As Integer, ByRef Dsl As String, ByRef Dsu As String, ByRef RepLine As RulerType(), ByRef xIn As PanelObjType(), ByRef RepObj As HeType)

        ' Both resets happen before anything is written. Indexing XX(K) throws if K is outside
        ' XX's bounds.
        IA = 0
        XX(K).BE.LoSpentCum(0) = 0.0

        If I = 1 Then
            SetReportTitle(GetResourceString(1940645), 0, RepObj)
        Else
            SetReportTitle(GetResourceString(1940682) & J.ToString, 0, RepObj)
        End If

        ' New String(1) has an upper bound of 1, so this array holds exactly two header strings.
        Dim HBE As String() = New String(1) {}
        HBE(0) = GetResourceString(124842)
        HBE(1) = GetResourceString(281129)

        InvokeLateCall(HBE(0), 0, HBE(1), 0, RepObj)
        WriteComboEntry(xIn, RepObj, "")

        ' The stage count always comes from XX(0), whichever stage K is being reported.
        AppendNumberedValues(GetResourceString(1940743), 0, XX(0).NumStages.ToString, 0, RepObj, "", 0)

        ' Any boundary record with NumSkipped > 0 adds a row showing Values2(0) of its own xIn
        ' slot: BE uses 1058, BH uses 1059, BFE uses 1060 and BFH uses 1061. The BE label for
        ' designs 3 and 6 differs from the one used by designs 1, 2, 4 and 5. The BFE label for
        ' designs 6 and 9 differs from the one used by designs 4, 5, 7 and 8. For example,
        ' GSDesign = 4 with BE.NumSkipped = 2 and BFE.NumSkipped = 0 adds only the BE row. A
        ' GSDesign outside 1 to 9 adds no skip rows.
        Select Case XX(0).GSDesign
            Case 1
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935380), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
            Case 2
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935380), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
            Case 3
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935431), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BH.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935486), 0, xIn(1059).Values2(0), 0, RepObj, "", 0)
                End If
            Case 4
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935380), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935541), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
            Case 5
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935380), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935541), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
            Case 6
                If XX(0).BE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935431), 0, xIn(1058).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BH.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935486), 0, xIn(1059).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935592), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BFH.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935647), 0, xIn(1061).Values2(0), 0, RepObj, "", 0)
                End If
            Case 7
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935541), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
            Case 8
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935541), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
            Case 9
                If XX(0).BFE.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935592), 0, xIn(1060).Values2(0), 0, RepObj, "", 0)
                End If
                If XX(0).BFH.NumSkipped > 0 Then
                    AppendNumberedValues(GetResourceString(1935647), 0, xIn(1061).Values2(0), 0, RepObj, "", 0)
                End If
        End Select

        ' K is the stage this section describes. The alternative hypothesis and NIM are then read
        ' from XX(0) as plain strings.
        AppendNumberedValues(GetResourceString(1940810), 0, K.ToString, 0, RepObj, "", 0)
        AppendNumberedValues(GetResourceString(1935702), 0, XX(0).AltHypoStr, 0, RepObj, "", 0)

        AppendNumberedValues(GetResourceString(1947970), 0, XX(0).NIM, 0, RepObj, "", 0)


        ' JJ = 0 chooses one value text, and any nonzero JJ chooses the other, under the same
        ' label.
        If JJ = 0 Then
            AppendNumberedValues(GetResourceString(1973825), 0, GetResourceString(1973848), 0, RepObj, "", 0)
        Else
            AppendNumberedValues(GetResourceString(1973825), 0, GetResourceString(1973939), 0, RepObj, "", 0)
        End If

        ' When KT = 0, the names of the boundary records are listed, using the same
        ' design-to-record grouping as the skip rows above. Any nonzero KT replaces all of those
        ' names with a single fixed row.
        If KT = 0 Then
            Select Case XX(0).GSDesign
                Case 1
                    AppendNumberedValues(GetResourceString(1935747), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                Case 2
                    AppendNumberedValues(GetResourceString(1935747), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                Case 3
                    AppendNumberedValues(GetResourceString(1935794), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1935867), 0, XX(0).BH.Name, 0, RepObj, "", 0)
                Case 4
                    AppendNumberedValues(GetResourceString(1935747), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1935940), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                Case 5
                    AppendNumberedValues(GetResourceString(1935747), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1935940), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                Case 6
                    AppendNumberedValues(GetResourceString(1935794), 0, XX(0).BE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1935985), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1935867), 0, XX(0).BH.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1936056), 0, XX(0).BFH.Name, 0, RepObj, "", 0)
                Case 7
                    AppendNumberedValues(GetResourceString(1935940), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                Case 8
                    AppendNumberedValues(GetResourceString(1935940), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                Case 9
                    AppendNumberedValues(GetResourceString(1935985), 0, XX(0).BFE.Name, 0, RepObj, "", 0)
                    AppendNumberedValues(GetResourceString(1936056), 0, XX(0).BFH.Name, 0, RepObj, "", 0)
            End Select
        Else
            AppendNumberedValues(GetResourceString(1936127), 0, GetResourceString(1953401), 0, RepObj, "", 0)
        End If

        ' Designs 1 to 3, and any code not listed, write no binding row. Designs 4, 5, 7 and 8
        ' test only BFE.Binding: 0 gives the non-binding text, and any other value gives the
        ' binding text.
        Select Case XX(0).GSDesign
            Case 1
            Case 2
            Case 3

            Case 4, 7
                If XX(0).BFE.Binding = 0 Then
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270393), 0, RepObj, "", 0) 'Non-binding
                Else
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270408), 0, RepObj, "", 0) 'Binding
                End If
            Case 5, 8
                If XX(0).BFE.Binding = 0 Then
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270393), 0, RepObj, "", 0) 'Non-binding
                Else
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270408), 0, RepObj, "", 0) 'Binding
                End If
            Case 6, 9
                ' With two futility records, a mixed 0/1 pair writes two separate rows with their
                ' own labels. Both 0 writes one combined non-binding row. Every other pair falls
                ' to the Else and writes one combined binding row. That includes both 1, and also
                ' values outside 0 and 1, such as BFE = 2 with BFH = 0.
                If XX(0).BFE.Binding = 0 And XX(0).BFH.Binding = 0 Then
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270393), 0, RepObj, "", 0) 'Non-binding
                ElseIf XX(0).BFE.Binding = 0 And XX(0).BFH.Binding = 1 Then
                    AppendNumberedValues(GetResourceString(1940876), 0, GetResourceString(270393), 0, RepObj, "", 0) 'Non-binding
                    AppendNumberedValues(GetResourceString(1940919), 0, GetResourceString(270408), 0, RepObj, "", 0) 'Binding
                ElseIf XX(0).BFE.Binding = 1 And XX(0).BFH.Binding = 0 Then
                    AppendNumberedValues(GetResourceString(1940876), 0, GetResourceString(270408), 0, RepObj, "", 0) 'Binding
                    AppendNumberedValues(GetResourceString(1940919), 0, GetResourceString(270393), 0, RepObj, "", 0) 'Non-binding
                Else
                    AppendNumberedValues(GetResourceString(1940837), 0, GetResourceString(270408), 0, RepObj, "", 0) 'Binding
                End If
        End Select

        ' IGA is 0 here, matching the literal 0 the other rows pass in that position.
        Dim CumSig1K0 As String = GetResourceString(1940962)
        Dim IGA As Integer = 0

        ' YL is the only value in this group formatted beforehand, through FormatValue with Dsl.
        ' PA and the design values below are passed unformatted.
        AppendNumberedValues(CumSig1K0, IGA, FormatValue(YL, Dsl), 0, RepObj, "", 0)

        AppendNumberedValues(GetResourceString(1940987), 0, PA, 0, RepObj, "", 0)

        AppendNumberedValues(GetResourceString(921232), 0, XX(0).Mean1Design, 0, RepObj, "", 0)
        AppendNumberedValues(GetResourceString(1075122), 0, XX(0).Mean2Design, 0, RepObj, "", 0)

        ' Only the first element of each Sig array is reported, whatever the stage K.
        AppendNumberedValues(GetResourceString(317409), 0, XX(0).Sig1K(0), 0, RepObj, "", 0)
        AppendNumberedValues(GetResourceString(921212), 0, XX(0).Sig2K(0), 0, RepObj, "", 0)
        AppendNumberedValues(GetResourceString(1964998), 0, M, 0, RepObj, "", 0)
        AppendNumberedValues(GetResourceString(1965053), 0, N, 0, RepObj, "", 0)

        ' The row for A appears only when L = 1. PA0 is written in every case.
        If L = 1 Then
            AppendNumberedValues(GetResourceString(1941305), 0, A, 0, RepObj, "", 0)
        End If

        AppendNumberedValues(GetResourceString(1941330), 0, PA0, 0, RepObj, "", 0)

        ' On the final stage, where K equals NumStages, two rows are written: one with
        ' InfoMaxVal(K) from XX(0) and one with InfoMaxVal(K) from XX(K). Earlier stages write
        ' only the XX(K) value, under a different label. For example, NumStages = 4 and K = 4
        ' gives two rows, while K = 2 gives one row from XX(2).InfoMaxVal(2). Each InfoMaxVal
        ' array needs an index K.
        If K = XX(0).NumStages Then
            AppendNumberedValues(GetResourceString(1941379), 0, FormatValue(XX(0).InfoMaxVal(K), Dsu), 0, RepObj, "", 0)
            AppendNumberedValues(GetResourceString(1941436), 0, FormatValue(XX(K).InfoMaxVal(K), Dsu), 0, RepObj, "", 0)
        Else
            AppendNumberedValues(GetResourceString(1941497), 0, FormatValue(XX(K).InfoMaxVal(K), Dsu), 0, RepObj, "", 0)
        End If
        ' The value column mixes integers such as M, N and K with doubles such as PA, A and PA0,
        ' so decimal places are allowed to vary within a column.
        RepObj.AutoReport.VariableDecimalsWithinColumns = True
        ' Called last, once every row for this stage is in RepObj. It uses the left layout and
        ' double precision, and the float arguments are passed as fixed literals.
        ApplyReportSettings(RepObj, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
