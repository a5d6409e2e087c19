Partial Module ReportWriter
#Region "charts"

    ''' <summary>
    ''' Writes the spending table for arm N1, one row per look from 1 to NumCuts, when CurrentGroup
    ''' is 0. Otherwise it writes a short title and note. Column content depends on
    ''' Infos(0).GSDesign, the arm's TestDirection and TestType. Infos, NumItems and Values are
    ''' changed in place and seen by the caller.
    ''' </summary>
    Private Sub WriteLevelRows(ByRef TestType As Integer, ByVal N1 As Integer, _
                              ByRef NumCuts As Integer, ByRef Infos() As DesignModel.LookType, _
                              ByRef NumItems As Integer, ByRef CurrentGroup As Integer, _
                              ByRef InfoMax As Double, _
                              ByRef FmtInfos As String, ByRef FmtPctInfos As String, _
                              ByRef FmtValues As String, ByRef FmtNomLevel As String, _
                              ByRef FmtPctValues As String, ByRef Values() As Object, _
                              ByRef tR() As PanelObjects.RulerType, ByRef HE As PanelObjects.HeType)

        ' j is used only as a flag so the header block runs once.
        Dim j As Integer
        Dim k As Integer

        Dim Row1() As String
        Dim Row2() As String
        Dim Row3() As String
        Dim Row4() As String

        If CurrentGroup = 0 Then

            j = 0
            NumItems = 0

            ' This writes into the caller's BE data for arm N1, not a local copy. The rows below
            ' start at k = 1, so index 0 is never printed here. Only LoSpentCum gets this reset;
            ' the other spending arrays keep whatever index 0 already holds.
            Infos(N1).BE.LoSpentCum(0) = 0.0

            For k = 1 To NumCuts

                If NumItems = 0 Or j = 0 Then
                    j = 1
                    Select Case TestType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), False, HE)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), False, HE)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), False, HE)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), False, HE)
                    End Select

                    ' The maximum information is shown with FmtInfos, the same format used for the
                    ' spending columns. The information proportion column uses FmtValues instead.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), False, ValueFormatter.FormatValue(InfoMax, FmtInfos), 0, HE, 3)

                    ' TestType 3 lists both boundary names, BE and then BH. Names come from
                    ' Infos(0), while the figures in the rows come from Infos(N1).
                    Select Case TestType
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), False, Infos(0).BE.Name, 0, HE, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), False, Infos(0).BE.Name, 0, HE, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), False, Infos(0).BH.Name, 0, HE, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), False, Infos(0).BE.Name, 0, HE, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), False, Infos(0).BH.Name, 0, HE, 3)
                    End Select

                    ReDim Row1(12)
                    Row1(0) = StringTable.GetResourceString(281104)

                    Row1(1) = StringTable.GetResourceString(1478227)
                    Row1(2) = StringTable.GetResourceString(1478227)
                    Row1(3) = StringTable.GetResourceString(1478227)
                    Row1(4) = StringTable.GetResourceString(1942525)
                    Row1(5) = StringTable.GetResourceString(1478227)
                    Row1(6) = StringTable.GetResourceString(1478074)


                    Row1(7) = ""
                    Row1(8) = ""
                    Row1(9) = ""
                    Row1(10) = ""
                    Row1(11) = ""
                    Row1(12) = ""

                    ReDim Row2(12)
                    Row2(0) = StringTable.GetResourceString(281104)

                    Row2(1) = StringTable.GetResourceString(1478227)
                    Row2(2) = StringTable.GetResourceString(1478227)
                    Row2(3) = StringTable.GetResourceString(1478227)

                    Row2(4) = StringTable.GetResourceString(1942546)
                    Row2(5) = StringTable.GetResourceString(1942567)
                    Row2(6) = StringTable.GetResourceString(1942590)

                    Row2(7) = ""
                    Row2(8) = ""
                    Row2(9) = ""
                    Row2(10) = ""
                    Row2(11) = ""
                    Row2(12) = ""

                    ReDim Row3(12)
                    Row3(0) = StringTable.GetResourceString(281104)

                    Row3(1) = StringTable.GetResourceString(74411)
                    Row3(2) = StringTable.GetResourceString(74434)
                    Row3(3) = StringTable.GetResourceString(1942590)

                    Row3(4) = StringTable.GetResourceString(1942613)
                    Row3(5) = StringTable.GetResourceString(74434)
                    Row3(6) = StringTable.GetResourceString(1942567)


                    Row3(7) = ""
                    Row3(8) = ""
                    Row3(9) = ""
                    Row3(10) = ""
                    Row3(11) = ""
                    Row3(12) = ""

                    ReDim Row4(12)
                    Row4(0) = StringTable.GetResourceString(74400)

                    Row4(1) = StringTable.GetResourceString(1942634)
                    Row4(2) = StringTable.GetResourceString(1942657)
                    Row4(3) = StringTable.GetResourceString(74434)
                    Row4(4) = StringTable.GetResourceString(1942680)
                    Row4(5) = StringTable.GetResourceString(1942657)
                    Row4(6) = StringTable.GetResourceString(74434)


                    Row4(7) = ""
                    Row4(8) = ""
                    Row4(9) = ""
                    Row4(10) = ""
                    Row4(11) = ""
                    Row4(12) = ""


                    ' The extra top header line appears only for these designs. Designs 1, 4 and 7
                    ' get three header lines instead of four.
                    Select Case Infos(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(Row1(0), 0, Row1(1), 0, Row1(2), 0, Row1(3), 0, Row1(4), 0, Row1(5), 0, Row1(6), 0, HE)
                    End Select

                    ArgumentBridge.InvokeLateCall(Row2(0), 0, Row2(1), 0, Row2(2), 0, Row2(3), 0, Row2(4), 0, Row2(5), 0, Row2(6), 0, HE)
                    ArgumentBridge.InvokeLateCall(Row3(0), 0, Row3(1), 0, Row3(2), 0, Row3(3), 0, Row3(4), 0, Row3(5), 0, Row3(6), 0, HE)
                    ArgumentBridge.InvokeLateCall(Row4(0), 0, Row4(1), 0, Row4(2), 0, Row4(3), 0, Row4(4), 0, Row4(5), 0, Row4(6), 0, HE)

                End If

                ' A new array is made for every look, so no cell carries over from the previous
                ' row. Any cell that the branches below do not fill stays Nothing. This happens
                ' when GSDesign is 4 or 7 with a TestType other than 0, or when TestDirection is
                ' neither 0 nor 1. Such a row shows only the look label. Values is ByRef, so the
                ' caller is left holding the last row's array.
                ReDim Values(10)
                Values(0) = k.ToString

                ' Looks past N1 get a marker appended to their label. For example, with N1 = 3 and
                ' NumCuts = 5, looks 4 and 5 are marked. The footer after the loop is written
                ' under the same condition, so it appears only when at least one row is marked.
                If k > N1 Then
                    Values(0) &= StringTable.GetResourceString(1942701)
                End If

                ' GSDesign 1 prints BE lower spending, and GSDesign 2, 5 and 8 print BE total
                ' spending. GSDesign 3, 6 and 9 choose by direction and TestType with identical
                ' branches. GSDesign 4 and 7 print only for TestType 0.
                Select Case Infos(0).GSDesign

                    Case 1
                        ' Every branch fills column 1 from InfoPropsAct with FmtValues. The
                        ' spending figures use FmtInfos, the nominal level uses FmtNomLevel and
                        ' the percentages use FmtPctValues.
                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentInc(k), FmtInfos)
                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentCum(k), FmtInfos)
                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)

                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctInc(k), FmtPctValues)
                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctCum(k), FmtPctValues)
                    Case 2
                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)
                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)

                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)
                    Case 3
                        ' The two boundaries take opposite sides for a given direction. For
                        ' direction 1, TestType 1 reads BE upper spending and TestType 2 reads BH
                        ' lower spending. For direction 0 these swap to BE lower and BH upper.
                        ' TestType 3 reads BE total spending in both directions.
                        Select Case Infos(N1).BE.TestDirection
                            Case 1
                                Select Case TestType
                                    Case 1
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctCum(k), FmtPctValues)
                                    Case 2
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BH.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentPctCum(k), FmtPctValues)

                                    Case 3
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)

                                        ' When TestType is 3, the nominal level column holds a
                                        ' fixed text on the first look and is blank on every later
                                        ' look. Case 2 and Case Else give the same result.
                                        Select Case k
                                            Case 1
                                                Values(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Values(4) = ""
                                            Case Else
                                                Values(4) = ""
                                        End Select
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)

                                End Select

                            Case 0

                                Select Case TestType
                                    Case 1
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctCum(k), FmtPctValues)
                                    Case 2
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BH.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentPctCum(k), FmtPctValues)
                                    Case 3
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)

                                        Select Case k
                                            Case 1
                                                Values(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Values(4) = ""
                                            Case Else
                                                Values(4) = ""
                                        End Select
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)
                                End Select

                        End Select


                    Case 4, 7
                        Select Case Infos(N1).BE.TestDirection
                            Case 1
                                Select Case TestType
                                    Case 0
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)

                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctCum(k), FmtPctValues)
                                End Select
                            Case 0
                                Select Case TestType
                                    Case 0
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctInc(k), FmtPctValues)

                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctCum(k), FmtPctValues)
                                End Select
                        End Select

                    Case 5, 8
                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)
                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)

                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)

                    Case 6, 9
                        Select Case Infos(N1).BE.TestDirection
                            Case 1
                                Select Case TestType
                                    Case 1
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.HiSpentPctCum(k), FmtPctValues)
                                    Case 2
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BH.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BH.LoSpentPctCum(k), FmtPctValues)

                                    Case 3
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)

                                        Select Case k
                                            Case 1
                                                Values(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Values(4) = ""
                                            Case Else
                                                Values(4) = ""
                                        End Select
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)

                                End Select

                            Case 0

                                Select Case TestType
                                    Case 1
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BE.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.LoSpentPctCum(k), FmtPctValues)
                                    Case 2
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)

                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentCum(k), FmtInfos)
                                        Values(4) = ValueFormatter.FormatValue(Infos(N1).BH.NominalLevel(k), FmtNomLevel)
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BH.HiSpentPctCum(k), FmtPctValues)
                                    Case 3
                                        Values(1) = ValueFormatter.FormatValue(Infos(N1).InfoPropsAct(k), FmtValues)
                                        Values(2) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentInc(k), FmtInfos)
                                        Values(3) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentCum(k), FmtInfos)

                                        Select Case k
                                            Case 1
                                                Values(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                Values(4) = ""
                                            Case Else
                                                Values(4) = ""
                                        End Select
                                        Values(5) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctInc(k), FmtPctValues)
                                        Values(6) = ValueFormatter.FormatValue(Infos(N1).BE.TotSpentPctCum(k), FmtPctValues)
                                End Select

                        End Select

                End Select

                ' Incremented once per printed row. NumItems is ByRef, so when CurrentGroup is 0
                ' the caller gets back NumCuts. In the one-arm branch it is left unchanged.
                NumItems = NumItems + 1
                ' Seven cells go out per row: the look label and six figures. This matches the
                ' seven header columns built from elements 0 to 6 of each header row.
                ArgumentBridge.AppendNumberedValues(Values(0), 0, Values(1), 0, Values(2), 0, Values(3), 0, Values(4), 0, Values(5), 0, Values(6), 0, HE, "", 0)

            Next

            ' The note explains the marker added to look labels beyond N1, and it comes after all
            ' rows.
            If N1 < NumCuts Then

                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), False, HE, 0)
            End If


        Else    ' one arm only

            ' Same title text as TestType 0 above. The empty subheading comes before the note
            ' line.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), False, HE)
            ArgumentBridge.AddFirstSubheading("", False, HE, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), False, HE, 3)

        End If

        ' Runs on both paths, after the table or the one-arm note has been written.
        ArgumentBridge.ApplyReportSettings(HE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

#End Region

End Module
