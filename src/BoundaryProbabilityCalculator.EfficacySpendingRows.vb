Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Writes one spending row per look, 1 to _LoopMax, into xls, with the header block before the
    ''' first row. Any _OutType other than 0 writes only a placeholder title and subheadings. Both
    ''' paths finish by applying the report layout.
    ''' </summary>
    Private Sub FillSpendingRows(
            ByRef _Tx As Integer,
            ByVal _Dim As Integer,
            ByRef _LoopMax As Integer,
            ByRef Husks() As DesignModel.LookType,
            ByRef _Col As Integer,
            ByRef _OutType As Integer,
            ByRef _TempHolder As Double,
            ByRef _NL As String,
            ByRef _PCT As String,
            ByRef _YNF As String,
            ByRef InfoString As String,
            ByRef MaxString As String,
            ByRef TempArray() As Object,
            ByRef _rType() As PanelObjects.RulerType,
            ByRef xls As PanelObjects.HeType)
        If _OutType = 0 Then
            Dim _LineCT As Integer = 0
            Dim Tx0 As Integer
            _Col = 0
            ' This writes into the model itself, not just the report: the look-0 entry of the
            ' lower cumulative spending for design _Dim is set to zero. Rows read from index 1
            ' upward, so index 0 is never printed.
            Husks(_Dim).BE.LoSpentCum(0) = 0

            ' If _LoopMax is below 1, the loop body never runs, so neither the header nor any rows
            ' are written.
            For Tx0 = 1 To _LoopMax
                ' _Col is 0 only on the first pass, because it is incremented after every row. The
                ' header block is therefore written once per call, before look 1.
                If _Col = 0 Or _LineCT = 0 Then
                    _LineCT = 1
                    ' A _Tx outside 0 to 3 writes no title here and no table subheading below, but
                    ' rows are still written.
                    Select Case _Tx
                        Case 0
                            ArgumentBridge.SetReportTitle(66, 0, xls)
                        Case 1
                            ArgumentBridge.SetReportTitle(130, 0, xls)
                        Case 2
                            ArgumentBridge.SetReportTitle(131, 0, xls)
                        Case 3
                            ArgumentBridge.SetReportTitle(132, 0, xls)
                    End Select
                    ArgumentBridge.AddFirstSubheading("" & "Dose", 0,
                           NumberFormatter.StrSet(_TempHolder, _NL), 0, xls, 3)

                    ' Names come from Husks(0), while the row values below come from Husks(_Dim).
                    ' For _Tx 3 both the BE and the BH names are shown.
                    Select Case _Tx
                        Case 0
                            ArgumentBridge.AddFirstSubheading("" & "Spent Low Plateau", 0, Husks(0).BE.Name, 0, xls, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading("" & "Spent Total Plateau", 0, Husks(0).BE.Name, 0, xls, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading("" & "Best Estimate", 0, Husks(0).BH.Name, 0, xls, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading("" & "Spent Total Plateau", 0, Husks(0).BE.Name, 0, xls, 3)
                            ArgumentBridge.AddFirstSubheading("" & "Best Estimate", 0, Husks(0).BH.Name, 0, xls, 3)
                    End Select

                    Dim Tmp As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}" & "Description",
                    "" & $"{T.tb}{T.tb}" & "Definition",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    Dim Tmp2 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}" & "Description",
                    "" & $"{T.tb}{T.tb}" & "Definition",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    ' The leading tabs are part of the label text passed through, so changing them
                    ' changes how the label sits in its cell.
                    Dim Tmp3 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}" & "Increment Dose",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}" & "Case",
                    "" & $"{T.tb}{T.tb}" & "Observed Incidence",
                    "" & $"{T.tb}{T.tb}" & "(Cumulative Incidence)",
                    "" & $"{T.tb}" & "Nominal Background",
                    "" & $"{T.tb}{T.tb}" & "Percent Increment",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }
                    Dim Tmp4 As String() = {
                    "" & "Variable",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}" & "Low Incremental",
                    "" & $"{T.tb}{T.tb}{T.tb}{T.tb}{T.tb}" & "Case",
                    "" & $"{T.tb}{T.tb}{T.tb}" & "Observed Incidence",
                    "" & $"{T.tb}{T.tb}{T.tb}" & "(Cumulative," & T.tb & "Incremental Only)",
                    "" & $"{T.tb}" & "Nominal Background",
                    "" & $"{T.tb}{T.tb}" & "Percent Increment",
                    "",
                    "",
                    "",
                    "",
                    "",
                    ""
                }

                    ' Tmp is written only for these six designs. CMLN, TTCLN and TTCEV get Tmp2,
                    ' Tmp3 and Tmp4 only.
                    Select Case Husks(0).GSDesign
                        Case GSDes.LN, GSDes.LNP, GSDes.LL, GSDes.LLP,
                     GSDes.EV, GSDes.EVP
                            ' InvokeLateCall takes seven cells, so entries 0 to 6 of each array
                            ' are passed.
                            ArgumentBridge.InvokeLateCall(Tmp(0), 0,
                                   Tmp(1), 0,
                                   Tmp(2), 0, Tmp(3), 0, Tmp(4), 0,
                                   Tmp(5), 0, Tmp(6), 0, xls)

                    End Select

                    ArgumentBridge.InvokeLateCall(Tmp2(0), 0, Tmp2(1), 0, Tmp2(2), 0, Tmp2(3), 0, Tmp2(4), 0, Tmp2(5), 0, Tmp2(6), 0, xls)

                    ArgumentBridge.InvokeLateCall(Tmp3(0), 0, Tmp3(1), 0, Tmp3(2), 0, Tmp3(3), 0, Tmp3(4), 0, Tmp3(5), 0, Tmp3(6), 0, xls)

                    ArgumentBridge.InvokeLateCall(Tmp4(0), 0, Tmp4(1), 0, Tmp4(2), 0, Tmp4(3), 0, Tmp4(4), 0, Tmp4(5), 0, Tmp4(6), 0, xls)
                End If

                ' A fresh array for every row keeps values from the previous look from carrying
                ' over. If the design, direction and _Tx match no case below, cells 1 to 6 stay
                ' empty. For example, LNP with _Tx 0 shows only the look number.
                ReDim TempArray(0 To 10)
                TempArray(0) = Tx0.ToString()
                ' Looks past _Dim are tagged. For example, with _Dim = 2 and _LoopMax = 4 the
                ' first cells read "1", "2", "3/NC", "4/NC". The arrays of Husks(_Dim) are still
                ' read at those indexes, so they must hold entries up to _LoopMax.
                If Tx0 > _Dim Then TempArray(0) &= "/NC"

                ' These cases choose which boundary fills the row. CMLN uses BE lower spending.
                ' LN, LL and EV use BE total spending. LNP, LLP and EVP depend on direction and
                ' _Tx. TTCLN and TTCEV fill a row only for _Tx 0.
                Select Case Husks(0).GSDesign
                    Case GSDes.CMLN
                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentInc(Tx0), _NL)
                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentCum(Tx0), _NL)
                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctInc(Tx0), MaxString)
                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctCum(Tx0), MaxString)
                    Case GSDes.LN
                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)

                    ' For LNP with Up, _Tx 1 is BE upper, _Tx 2 is BH lower and _Tx 3 is BE total.
                    ' With Down, the upper and lower sides swap for _Tx 1 and 2.
                    Case GSDes.LNP
                        Select Case Husks(_Dim).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case _Tx
                                    Case 1
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctCum(Tx0), MaxString)
                                    Case 2
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BH.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentPctCum(Tx0), MaxString)
                                    Case 3
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                                        ' For total spending under _Tx 3, the nominal level is
                                        ' shown only at look 1. Later looks leave that cell blank,
                                        ' and the Case 2 and Case Else branches give the same
                                        ' result.
                                        Select Case Tx0
                                            Case 1
                                                TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                            Case 2
                                                TempArray(4) = ""
                                            Case Else
                                                TempArray(4) = ""
                                        End Select
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)
                                End Select
                            Case TestDirectionType.Down
                                Select Case _Tx
                                    Case 1
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctCum(Tx0), MaxString)
                                    Case 2
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BH.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentPctCum(Tx0), MaxString)
                                    Case 3
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                                        Select Case Tx0
                                            Case 1
                                                TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                            Case 2
                                                TempArray(4) = ""
                                            Case Else
                                                TempArray(4) = ""
                                        End Select
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)
                                End Select

                        End Select
                    ' These two designs fill a row only for _Tx 0. Up reads BE upper spending and
                    ' Down reads BE lower spending. Other _Tx values leave cells 1 to 6 empty.
                    Case GSDes.TTCLN, GSDes.TTCEV
                        Select Case Husks(_Dim).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case _Tx
                                    Case 0
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctCum(Tx0), MaxString)
                                End Select
                            Case TestDirectionType.Down
                                Select Case _Tx
                                    Case 0
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctCum(Tx0), MaxString)
                                End Select

                        End Select

                    ' Unlike LNP, LLP and EVP, these read total spending whatever the direction or
                    ' _Tx.
                    Case GSDes.LL, GSDes.EV
                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)

                    ' This mapping matches LNP case for case: Up gives _Tx 1 as BE upper, 2 as BH
                    ' lower and 3 as BE total, and Down swaps upper and lower for 1 and 2.
                    Case GSDes.LLP, GSDes.EVP
                        Select Case Husks(_Dim).BE.TestDirection
                            Case TestDirectionType.Up
                                Select Case _Tx
                                    Case 1
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.HiSpentPctCum(Tx0), MaxString)
                                    Case 2
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BH.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BH.LoSpentPctCum(Tx0), MaxString)
                                    Case 3
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                                        ' As for LNP, only look 1 shows a nominal level under
                                        ' total spending.
                                        Select Case Tx0
                                            Case 1
                                                TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                            Case 2
                                                TempArray(4) = ""
                                            Case Else
                                                TempArray(4) = ""
                                        End Select
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)
                                End Select
                            Case TestDirectionType.Down
                                Select Case _Tx
                                    Case 1
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.LoSpentPctCum(Tx0), MaxString)
                                    Case 2
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentCum(Tx0), _NL)
                                        TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BH.NominalLevel(Tx0), InfoString)
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BH.HiSpentPctCum(Tx0), MaxString)
                                    Case 3
                                        TempArray(1) = NumberFormatter.StrSet(Husks(_Dim).InfoPropsAct(Tx0), _YNF)
                                        TempArray(2) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentInc(Tx0), _NL)
                                        TempArray(3) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentCum(Tx0), _NL)
                                        Select Case Tx0
                                            Case 1
                                                TempArray(4) = NumberFormatter.StrSet(Husks(_Dim).BE.NominalLevel(Tx0), InfoString)
                                            Case 2
                                                TempArray(4) = ""
                                            Case Else
                                                TempArray(4) = ""
                                        End Select
                                        TempArray(5) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctInc(Tx0), MaxString)
                                        TempArray(6) = NumberFormatter.StrSet(Husks(_Dim).BE.TotSpentPctCum(Tx0), MaxString)
                                End Select

                        End Select
                End Select


                ' _Col is ByRef, so after the loop the caller sees the number of rows written,
                ' which equals _LoopMax. A nonzero value also stops the header from repeating.
                _Col = _Col + 1
                ' Only cells 0 to 6 are written, so the last four slots of TempArray never reach
                ' the report.
                ArgumentBridge.AppendNumberedValues(TempArray(0), 0,
                           TempArray(1), 0, TempArray(2), 0, TempArray(3), 0, TempArray(4), 0,
                           TempArray(5), 0, TempArray(6), 0, xls, "", 0)

            Next

            ' The dashed footer is written only when some rows carry the "/NC" tag, that is, when
            ' _Dim is below _LoopMax.
            If _Dim < _LoopMax Then ArgumentBridge.WriteFirstFooter("----", 0, xls, 0)
        Else
            ' This path writes a title and subheadings but no rows. _Col and TempArray are left as
            ' the caller passed them.
            ArgumentBridge.SetReportTitle(66, 0, xls)
            ArgumentBridge.AddFirstSubheading("", 0, xls, 3)
            ArgumentBridge.AddFirstSubheading(T.DS & "/0000", 0, xls, 3)
        End If

        ' This runs after either branch, so layout and number formatting apply to whatever content
        ' was written above.
        ArgumentBridge.ApplyReportSettings(xls, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                           1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)


    End Sub

End Module
