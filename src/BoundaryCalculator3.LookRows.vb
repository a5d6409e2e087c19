Partial Module BoundaryCalculator3


#Region "Continuous Means Charts"

    'Continuous Means 
    '-------------------------------------------------------------------------------------------------------------
    Private Sub WriteLookRows(ByRef clt As Integer, ByRef as_ As Integer, ByRef d As Integer, ByRef Prop() As DesignModel.LookType, ByRef oA3Ruler() As PanelObjects.RulerType, ByRef A As Double,
                              ByRef B As String, ByRef N1 As String, ByRef N2 As String, ByRef TotPEst As String, ByRef probes() As Object, ByRef g2 As Double, ByRef linything As String, ByRef B2 As String, ByRef A2 As String, ByRef HE As PanelObjects.HeType)

        ' Writes the heading and design settings once, then one row per look from 1 to d, then
        ' the page settings. With d below 1, only the page settings are written.
        Dim x44 As String
        Dim k, bfound2 As Integer

        ' as_ counts the rows appended and is passed by reference, so the caller sees the
        ' count after the loop.
        as_ = 0
        For k = 1 To d

            ' bfound2 starts at 0, which compares equal to False, so the heading block runs
            ' only on the first look. By the end of that pass both flags are set, and no later
            ' look repeats it.
            If as_ = 0 Or bfound2 = False Then

                bfound2 = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, HE)
                x44 = StringTable.GetResourceString(1941573)
                ArgumentBridge.AddFirstSubheading(x44, 0, NumberFormatter.FormatValue(Prop(clt).InfoMaxVal(clt), B), 0, HE, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Prop(0).AltHypoStr, 0, HE, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(g2, linything), 0, HE, 3)

                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, HE)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, HE)


                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, HE)

            End If

            ' ReDim without Preserve clears the previous look's values, so no cell carries
            ' over from an earlier row.
            ReDim probes(10)
            probes(1) = k.ToString
            probes(2) = NumberFormatter.FormatValue(Prop(0).InfoPropsAct(k), TotPEst)
            probes(3) = NumberFormatter.FormatValue(Prop(0).InfoPropsAct(k), TotPEst)

            ' When the check below fails, x keeps the lowest Double and the formatter receives
            ' that instead of a product. Example: a proportion of 0.25 with a maximum at clt
            ' of 400 gives 100.
            Dim x As Double = -1.7E+308
            If Prop(0).InfoMaxVal(k) > 0 And Prop(0).InfoPropsAct(k) >= 0 Then x = Prop(0).InfoPropsAct(k) * Prop(0).InfoMaxVal(clt)

            probes(4) = NumberFormatter.FormatValue(x, B)
            probes(5) = NumberFormatter.FormatValue(Prop(clt).InfoVal(k), B)
            probes(6) = NumberFormatter.FormatValue(Prop(clt).N1(k), B2)
            probes(7) = NumberFormatter.FormatValue(Prop(clt).N2(k), B2)
            probes(8) = NumberFormatter.FormatValue(Prop(0).Mean1Design, A2)
            probes(9) = NumberFormatter.FormatValue(Prop(0).Mean2Design, A2)

            as_ = as_ + 1
            ArgumentBridge.AppendNumberedValues(probes(1), 0, probes(2), 0, probes(4), 0, probes(6), 0, probes(7), 0, probes(8), 0, probes(9), 0, HE, "", 0)

        Next

        ' Applied once, after every row has been appended.
        ArgumentBridge.ApplyReportSettings(HE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

    ''' <summary>
    ''' Picks how many times WriteTestRows runs, and with which withoutD_, from the boundary
    ''' method in B(0).GSDesign.
    ''' </summary>
    Private Sub RunGsDesignSteps(ByRef clt As Integer, ByRef as_ As Integer, ByRef B() As DesignModel.LookType, ByRef D1 As Integer, ByRef D2 As Integer,
                                 ByRef A1 As Double, ByRef A2 As String, ByRef N1 As String, ByRef N2 As String, ByRef TotPEst As String, ByRef linything As String, ByRef probes() As Object, ByRef oA3Ruler() As PanelObjects.RulerType, ByRef HE As PanelObjects.HeType)

        Dim withoutD_ As Integer

        ' Only values 1 to 9 are handled; any other GSDesign calls nothing.
        Select Case B(0).GSDesign
            ' Methods 1, 2, 4, 5, 7 and 8 make one call with withoutD_ 0.
            Case 1
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
            Case 2
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
            Case 3
                ' For methods 3, 6 and 9, a zero D2 calls WriteTestRows three times, with
                ' withoutD_ 1, 2 and 3 in that order. A nonzero D2 makes only the first call.
                ' Every argument is passed by reference, so whatever one call changes reaches
                ' the next.
                If D2 = 0 Then
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 2
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 3
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                Else
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                End If
            Case 4
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
            Case 5
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
            Case 6
                If D2 = 0 Then
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 2
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 3
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                Else
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                End If
            Case 7
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)

            Case 8
                withoutD_ = 0
                WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
            Case 9
                If D2 = 0 Then
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 2
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                    withoutD_ = 3
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                Else
                    withoutD_ = 1
                    WriteTestRows(withoutD_, clt, as_, B, D1, D2, A1, A2, N1, N2, TotPEst, linything, probes, oA3Ruler, HE)
                End If
        End Select

    End Sub


#End Region

End Module
