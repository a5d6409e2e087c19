' Turns the question settings on the panel into the Calc.GeeQj array that describes each question,
' picking one of eight layouts from the input mode held in panel item 91. BuildQuestionTable reads
' panel items by fixed index. Depending on the mode, it parses typed lists or reads variable rows
' from Frm.VariableDef through helper modules. It range-checks each number and writes Calc.EMPtrn,
' Calc.NQ and the GeeQj entries. Every failure follows one protocol: a resource message goes into
' Calc.msgQ, Calc.ErrFnd is set to 1 and the routine returns at once, so callers must test ErrFnd
' before trusting GeeQj, which may be only partly filled.
Imports Pass2023

Partial Module GeeInputReader


    ''' <summary>
    ''' Panel settings are read from Values2(0) of PanelObj entries at fixed indices. GeeQj is used
    ''' from index 1 to Calc.NQ, and element 0 is never filled. This routine only ever sets
    ''' Calc.ErrFnd to 1 and never clears it, so a caller must reset it before calling if it reuses
    ''' Calc.
    ''' </summary>
    Private Sub BuildQuestionTable(ByRef PanelObj() As PanelObjects.PanelObjType, ByRef Calc As StatisticsModule.CalcState, ByRef Frm As PanelFrm)
        'Creates GeeQj() for the question according to the input mode

        Dim i, j, k As Integer

        ' Receives the variable numbers that PanelRangeParser.ExpandCellIndices expands from a
        ' range text in modes 6 and 7.
        Dim VarOutTarget() As Integer
        ' One entry per listed variable. In mode 7 the order of its VarNo values fixes the column
        ' order of the Qij matrix.
        Dim Qi() As ConfigValues.ValueType
        ' Used only by the mixed branch of mode 6, holding the second variable list so that its
        ' i-th entry pairs with the i-th target.
        Dim Qj() As ConfigValues.ValueType
        ' VarSelf and VarOther act as one-element cursors at index 1: VarNo is set once per
        ' question and Row is moved before each read.
        Dim VarSelf() As ConfigValues.ValueType
        Dim VarOther() As ConfigValues.ValueType
        ' NQ is the local count from a range expansion and is copied to Calc.NQ only after it
        ' passes its check. iQ is passed in as 1 to each expansion and set to 0 before each row
        ' read.
        Dim NQ, iQ As Integer
        ' Largest variable number in the mode 7 list, used to size DerivVar.
        Dim TGT As Integer

        ' Maps the panel's mode choice onto Calc.EMPtrn. Most values map to themselves, but 2 and
        ' 3 are swapped: panel value 2 gives EMPtrn 3 (certainty values) and panel value 3 gives
        ' EMPtrn 2 (trade-offs). A value outside 0 to 7 leaves EMPtrn as it was, and the next
        ' Select then acts on that earlier value.
        Select Case PanelObj(91).Values2(0)
            Case 0
                Calc.EMPtrn = 0
            Case 1
                Calc.EMPtrn = 1
            Case 2
                Calc.EMPtrn = 3
            Case 3
                Calc.EMPtrn = 2
            Case 4
                Calc.EMPtrn = 4
            Case 5
                Calc.EMPtrn = 5
            Case 6
                Calc.EMPtrn = 6
            Case 7
                Calc.EMPtrn = 7
        End Select

        ' Each branch sets Calc.NQ and re-dimensions GeeQj before filling it, so entries from an
        ' earlier call are discarded. InType in every entry repeats the EMPtrn branch number.
        Select Case Calc.EMPtrn

            ' Lotteries read no panel data: a single question with only InType set.
            Case 0 'Lotteries
                Calc.NQ = 1
                ReDim Calc.GeeQj(1)
                Calc.GeeQj(1).InType = 0

            Case 1 'Priority vector

                ' ParseSequence takes the trimmed, uppercased list text from item 95, fills Calc.Q
                ' and Calc.ndQ, and returns the count that becomes Calc.NQ. It reports problems
                ' through Calc.msgQ rather than through ErrFnd.
                Calc.NQ = FormLauncher.ParseSequence(UCase(Trim(PanelObj(95).Values2(0))), 0.999999999999986, 0.0, Calc.Q, 11, Calc.ndQ,
                      Calc.msgQ, "", True, 0)

                ' Any text the parser left in msgQ counts as failure. ErrFnd is set here so that
                ' callers see the same single signal as for every other error.
                If Calc.msgQ > "" Then
                    Calc.ErrFnd = 1
                    Exit Sub
                End If

                ' GeeQj is sized only after a clean parse, giving one question per parsed value.
                ' For example, three values give GeeQj(1) to GeeQj(3) with QValue equal to Q(1),
                ' Q(2) and Q(3).
                ReDim Calc.GeeQj(Calc.NQ)

                For i = 1 To Calc.NQ
                    Calc.GeeQj(i).InType = 1
                    Calc.GeeQj(i).QValue = Calc.Q(i)
                Next

            Case 2 'Tradeoffs
                Calc.NQ = 1
                ReDim Calc.GeeQj(Calc.NQ)

                Calc.GeeQj(1).InType = 2

                ' Item 92 selects which components apply, and IM_MM records the choice as 0, 1 or
                ' 2. A value matching none of the three kinds leaves IM_MM at its default from the
                ' ReDim and reads no bounds.
                Select Case PanelObj(92).Values2(0)

                    Case Enums.ComponentKind.ImComponent
                        Calc.GeeQj(1).IM_MM = 0

                        With Calc.GeeQj(1)
                            ' The first and last IM bounds from items 118 and 119 must each lie in
                            ' [0, 1] with both ends allowed, because only values above 1 or below
                            ' 0 are rejected. For example, 0.5 passes, while 1.2 stops with the
                            ' first message.
                            .FirstIM = Trim(PanelObj(118).Values2(0))
                            If .FirstIM > 1.0# Then
                                ' Each bound has its own pair of messages for too high and too
                                ' low. The same four resource ids recur in the MM and mixed
                                ' branches, so the same mistake gives the same message whichever
                                ' component it is in.
                                Calc.msgQ = StringTable.GetResourceString(1908771)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .FirstIM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908854)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            .LastIM = Trim(PanelObj(119).Values2(0))
                            If .LastIM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908919)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .LastIM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909000)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                        End With

                    Case Enums.ComponentKind.MmComponent
                        Calc.GeeQj(1).IM_MM = 1
                        With Calc.GeeQj(1)
                            ' The MM bounds come from items 121 and 122 and follow the same [0, 1]
                            ' rule and messages as the IM bounds.
                            .FirstMM = Trim(PanelObj(121).Values2(0))
                            If .FirstMM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908771)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .FirstMM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908854)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            .LastMM = Trim(PanelObj(122).Values2(0))
                            If .LastMM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908919)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .LastMM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909000)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                        End With

                    Case Enums.ComponentKind.MIX
                        Calc.GeeQj(1).IM_MM = 2
                        With Calc.GeeQj(1)
                            ' In the mixed case, five values are checked in this order: IM first,
                            ' IM last, MM first, MM last, then the weight. Only the first failing
                            ' value is reported.
                            .FirstIM = Trim(PanelObj(118).Values2(0))
                            If .FirstIM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908771)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .FirstIM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908854)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            .LastIM = Trim(PanelObj(119).Values2(0))
                            If .LastIM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908919)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .LastIM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909000)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            .FirstMM = Trim(PanelObj(121).Values2(0))
                            If .FirstMM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908771)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .FirstMM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908854)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            .LastMM = Trim(PanelObj(122).Values2(0))
                            If .LastMM > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1908919)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .LastMM < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909000)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                            ' The weight from item 138 must lie in [0, 1): 0 is accepted and 1 is
                            ' rejected. This differs from the weight rules in modes 5 and 6.
                            .W = Trim(PanelObj(138).Values2(0))
                            If .W >= 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909063)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .W < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909132)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                        End With

                End Select

            Case 3 'Certainty values
                Calc.NQ = 1
                ReDim Calc.GeeQj(1)
                Calc.GeeQj(1).InType = 3

                ' Item 97 selects the components for certainty values. Each component is handed to
                ' ValidateColumnPair with two panel indices (101 and 102 for IM, 128 and 129 for
                ' MM) together with the CMP_ and CTm_ fields of the question.
                Select Case PanelObj(97).Values2(0)
                    Case Enums.ComponentKind.ImComponent
                        Calc.GeeQj(1).IM_MM = 0
                        Call ValidateColumnPair(101, 102, PanelObj, Calc.GeeQj(1).CMP_IM, Calc.GeeQj(1).CTm_IM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        ' ValidateColumnPair signals failure through ErrFnd and msgQ, so the flag
                        ' is tested right after each call to stop before any further work.
                        If Calc.ErrFnd = 1 Then Exit Sub

                    Case Enums.ComponentKind.MmComponent
                        Calc.GeeQj(1).IM_MM = 1
                        Call ValidateColumnPair(128, 129, PanelObj, Calc.GeeQj(1).CMP_MM, Calc.GeeQj(1).CTm_MM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                    Case Enums.ComponentKind.MIX
                        Calc.GeeQj(1).IM_MM = 2
                        Call ValidateColumnPair(101, 102, PanelObj, Calc.GeeQj(1).CMP_IM, Calc.GeeQj(1).CTm_IM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                        ' In the mixed case the IM pair is handled first, and the MM pair runs
                        ' only if the IM pair passed.
                        Call ValidateColumnPair(128, 129, PanelObj, Calc.GeeQj(1).CMP_MM, Calc.GeeQj(1).CTm_MM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub
                End Select

            Case 4 'Chance event
                Calc.NQ = 1
                ReDim Calc.GeeQj(1)
                Calc.GeeQj(1).InType = 4

                ' Chance events take their selector from item 96 and use other panel indices than
                ' certainty values: 124 and 125 for IM, 107 and 108 for MM. Copying a branch
                ' between the two modes therefore needs the indices changed.
                Select Case PanelObj(96).Values2(0)

                    Case Enums.ComponentKind.ImComponent
                        Calc.GeeQj(1).IM_MM = 0
                        Call ValidateColumnPair(124, 125, PanelObj, Calc.GeeQj(1).CMP_IM, Calc.GeeQj(1).CTm_IM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                    Case Enums.ComponentKind.MmComponent
                        Calc.GeeQj(1).IM_MM = 1

                        Call ValidateColumnPair(107, 108, PanelObj, Calc.GeeQj(1).CMP_MM, Calc.GeeQj(1).CTm_MM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                    Case Enums.ComponentKind.MIX
                        Calc.GeeQj(1).IM_MM = 2

                        Call ValidateColumnPair(124, 125, PanelObj, Calc.GeeQj(1).CMP_IM, Calc.GeeQj(1).CTm_IM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                        Call ValidateColumnPair(107, 108, PanelObj, Calc.GeeQj(1).CMP_MM, Calc.GeeQj(1).CTm_MM, Frm.VariableDef, Calc.ErrFnd, Calc.msgQ)
                        If Calc.ErrFnd = 1 Then Exit Sub

                End Select

            Case 5
                'acceptance criteria for real valued variables and bivariate probabilistic    
                Calc.NQ = 1
                ReDim Calc.GeeQj(1)
                Calc.GeeQj(1).InType = 5

                ' Item 93 selects the components. SeriesSpecParser.ParseValues fills PMi_IM or
                ' PMi_MM from the list text and returns the number of values, which is stored in
                ' NQiIMs or NQiMMs.
                Select Case PanelObj(93).Values2(0)
                    Case Enums.ComponentKind.ImComponent
                        Calc.GeeQj(1).IM_MM = 0

                        With Calc.GeeQj(1)
                            ' Each parsed value from item 133 must lie in [0, 1): 0 passes and 1
                            ' fails. A count below 1 skips the loop entirely, so no value is
                            ' checked and no error is raised.
                            .NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(PanelObj(133).Values2(0))), .PMi_IM)
                            For i = 1 To .NQiIMs
                                If .PMi_IM(i) >= 1.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909183)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                If .PMi_IM(i) < 0.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909272)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                            Next i
                        End With

                    Case Enums.ComponentKind.MmComponent
                        Calc.GeeQj(1).IM_MM = 1
                        With Calc.GeeQj(1)
                            ' The MM list comes from item 134 and is held to the same [0, 1) rule,
                            ' counted with j.
                            .NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(PanelObj(134).Values2(0))), .PMi_MM)
                            For j = 1 To .NQiMMs
                                If .PMi_MM(j) >= 1.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909183)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                If .PMi_MM(j) < 0.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909272)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                            Next j
                        End With

                    Case Enums.ComponentKind.MIX
                        Calc.GeeQj(1).IM_MM = 2

                        With Calc.GeeQj(1)
                            ' In the mixed case both lists are parsed and checked, IM first. Their
                            ' lengths are not compared here, unlike in mode 6.
                            .NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(PanelObj(133).Values2(0))), .PMi_IM)
                            For i = 1 To .NQiIMs
                                If .PMi_IM(i) >= 1.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909183)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                If .PMi_IM(i) < 0.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909272)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                            Next i

                            .NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(PanelObj(134).Values2(0))), .PMi_MM)
                            For j = 1 To .NQiMMs
                                If .PMi_MM(j) >= 1.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909183)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                If .PMi_MM(j) < 0.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909272)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                            Next j

                            ' The weight from item 141 must lie in (0, 1]: 0 is rejected and 1 is
                            ' accepted, the reverse of the trade-off weight. For example, W = 1
                            ' passes here but fails in mode 2.
                            .W = Trim(PanelObj(141).Values2(0))
                            If .W > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909361)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If .W <= 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1909132)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                        End With
                End Select

            Case 6 ' trade-offs for real valued variables

                ' Item 94 selects the components. Each listed variable becomes its own question,
                ' and its values are read from that variable's rows in Frm.VariableDef instead of
                ' being typed on the panel.
                Select Case PanelObj(94).Values2(0)
                    Case Enums.ComponentKind.ImComponent
                        NQ = 0
                        iQ = 1
                        ' NQ is reset to 0 so that the count written back by ExpandCellIndices
                        ' starts fresh. The range text comes from item 135, and VarOutTarget
                        ' receives the variable numbers.
                        Call PanelRangeParser.ExpandCellIndices(iQ, UCase(Trim(PanelObj(135).Values2(0))), NQ, VarOutTarget, Frm.VariableDef)

                        ' At least one variable is required. An empty or unmatched range stops
                        ' here before GeeQj is touched.
                        If NQ < 1 Then
                            Calc.msgQ = StringTable.GetResourceString(1909406)
                            Calc.ErrFnd = 1
                            Exit Sub
                        End If
                        ReDim Qi(NQ)
                        For j = 1 To NQ
                            Qi(j).VarNo = VarOutTarget(j)
                        Next j

                        ' For example, a range that expands to variables 3, 4 and 5 gives Calc.NQ
                        ' = 3 and three questions whose VarIn_IM values are 3, 4 and 5.
                        Calc.NQ = NQ
                        ReDim Calc.GeeQj(Calc.NQ)

                        For i = 1 To Calc.NQ
                            Calc.GeeQj(i).InType = 6
                            Calc.GeeQj(i).IM_MM = 0
                            ReDim VarSelf(1)
                            VarSelf(1).VarNo = VarOutTarget(i)
                            Calc.GeeQj(i).VarIn_IM = VarSelf(1).VarNo

                            With Calc.GeeQj(i)
                                ' FindLastNonEmptyRow gives the number of rows holding data for
                                ' the variable. That count becomes both NQiIMs and M, so each
                                ' variable needs at least two rows.
                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(Frm.VariableDef, VarSelf(1).VarNo)

                                If .NQiIMs < 2 Then
                                    Calc.msgQ = StringTable.GetResourceString(1909578)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                .M = .NQiIMs
                                ' PMi_IM is sized to the row count and filled from row 1 to M.
                                ReDim .PMi_IM(.M)

                                Dim FuncVar(1)
                                For j = 1 To .M

                                    iQ = 0
                                    ' The row cursor on the shared VarSelf(1) is moved before each
                                    ' ReadVariableValue call, so the call returns row j of the
                                    ' current variable.
                                    VarSelf(1).Row = j
                                    FuncVar(1) = FormatSettings.ReadVariableValue(VarSelf(1), Frm.VariableDef)

                                    .PMi_IM(j) = FuncVar(1)
                                    ' A value of exactly -1.7E+308 from the read is rejected with
                                    ' its own message. It is tested before the range checks, so it
                                    ' is not reported as below zero.
                                    If .PMi_IM(j) = -1.7E+308 Then
                                        Calc.msgQ = StringTable.GetResourceString(1909714)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If

                                    ' Each row value must lie in [0, 1). For example, 0.25 passes,
                                    ' while 1.0 stops with the too-high message.
                                    If .PMi_IM(j) >= 1.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909789)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                    If .PMi_IM(j) < 0.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909900)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                Next j
                            End With
                        Next i

                    Case Enums.ComponentKind.MmComponent
                        NQ = 0
                        iQ = 1
                        ' The MM branch repeats the IM branch but reads its range from item 136
                        ' and stores the row count and values in NQiMMs and PMi_MM.
                        Call PanelRangeParser.ExpandCellIndices(iQ, UCase(Trim(PanelObj(136).Values2(0))), NQ, VarOutTarget, Frm.VariableDef)
                        If NQ < 1 Then
                            Calc.msgQ = StringTable.GetResourceString(1909406)
                            Calc.ErrFnd = 1
                            Exit Sub
                        End If
                        ReDim Qi(NQ)
                        For j = 1 To NQ
                            Qi(j).VarNo = VarOutTarget(j)
                        Next j

                        Calc.NQ = NQ
                        ReDim Calc.GeeQj(Calc.NQ)

                        For i = 1 To Calc.NQ
                            Calc.GeeQj(i).InType = 6
                            Calc.GeeQj(i).IM_MM = 1
                            ReDim VarSelf(1)
                            VarSelf(1).VarNo = VarOutTarget(i)
                            Calc.GeeQj(i).VarIn_IM = VarSelf(1).VarNo

                            With Calc.GeeQj(i)
                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(Frm.VariableDef, VarSelf(1).VarNo)
                                If .NQiMMs < 2 Then
                                    Calc.msgQ = StringTable.GetResourceString(1909578)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If

                                .M = .NQiMMs
                                ReDim .PMi_MM(.M)

                                Dim FuncVar(1)
                                For j = 1 To .M
                                    iQ = 0
                                    VarSelf(1).Row = j
                                    FuncVar(1) = FormatSettings.ReadVariableValue(VarSelf(1), Frm.VariableDef)

                                    .PMi_MM(j) = FuncVar(1)
                                    If .PMi_MM(j) = -1.7E+308 Then
                                        Calc.msgQ = StringTable.GetResourceString(1909714)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If

                                    If .PMi_MM(j) >= 1.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909789)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(j) < 0.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909900)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                Next j
                            End With
                        Next i

                    Case Enums.ComponentKind.MIX
                        Dim NI, NM As Integer
                        Dim VarOutOther() As Integer
                        Dim FuncVar(1)

                        NQ = 0
                        iQ = 1
                        ' The mixed case expands two ranges: targets from item 135 and the other
                        ' variables from item 136. Each must yield at least one variable.
                        Call PanelRangeParser.ExpandCellIndices(iQ, UCase(Trim(PanelObj(135).Values2(0))), NQ, VarOutTarget, Frm.VariableDef)
                        If NQ < 1 Then
                            Calc.msgQ = StringTable.GetResourceString(1909406)
                            Calc.ErrFnd = 1
                            Exit Sub
                        End If

                        ReDim Qi(NQ)
                        For i = 1 To NQ
                            Qi(i).VarNo = VarOutTarget(i)
                        Next i
                        NI = NQ

                        NQ = 0
                        iQ = 1
                        Call PanelRangeParser.ExpandCellIndices(iQ, UCase(Trim(PanelObj(136).Values2(0))), NQ, VarOutOther, Frm.VariableDef)
                        If NQ < 1 Then
                            Calc.msgQ = StringTable.GetResourceString(1909406)
                            Calc.ErrFnd = 1
                            Exit Sub
                        End If

                        ReDim Qj(NQ)
                        For j = 1 To NQ
                            Qj(j).VarNo = VarOutOther(j)
                        Next j
                        NM = NQ

                        ' The lists are paired by position, so they must be the same length. For
                        ' example, targets 2 and 5 with others 7 and 8 give the questions (2, 7)
                        ' and (5, 8).
                        If NM <> NI Then
                            Calc.msgQ = StringTable.GetResourceString(1910003)
                            Calc.ErrFnd = 1
                            Exit Sub
                        End If

                        Calc.NQ = NI
                        ReDim Calc.GeeQj(Calc.NQ)

                        For i = 1 To Calc.NQ
                            Calc.GeeQj(i).InType = 6
                            Calc.GeeQj(i).IM_MM = 2

                            ReDim VarSelf(1), VarOther(1)
                            VarSelf(1).VarNo = VarOutTarget(i)
                            Calc.GeeQj(i).VarIn_IM = VarSelf(1).VarNo
                            VarOther(1).VarNo = Qj(i).VarNo
                            Calc.GeeQj(i).VarIn_MM = VarOther(1).VarNo

                            With Calc.GeeQj(i)
                                ' Both variables of a pair need at least two data rows, and the
                                ' two row counts must then be equal. The mismatch message names
                                ' both variable numbers.
                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(Frm.VariableDef, VarSelf(1).VarNo)
                                If .NQiIMs < 2 Then
                                    Calc.msgQ = StringTable.GetResourceString(1909578)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If

                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(Frm.VariableDef, VarOther(1).VarNo)
                                If .NQiMMs < 2 Then
                                    Calc.msgQ = StringTable.GetResourceString(1909578)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If

                                .M = .NQiIMs
                                ReDim .PMi_IM(.NQiIMs)
                                ReDim .PMi_MM(.NQiMMs)

                                If .NQiIMs <> .NQiMMs Then
                                    Calc.msgQ = StringTable.GetResourceString(1910163) + VarSelf(1).VarNo.ToString + StringTable.GetResourceString(250746) + VarOther(1).VarNo.ToString + StringTable.GetResourceString(1910224)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If

                                ' Both values of row j are read before either is checked, so the
                                ' IM value of a row is validated first and then its MM value.
                                ReDim FuncVar(1)
                                For j = 1 To .M
                                    iQ = 0
                                    VarSelf(1).Row = j
                                    VarOther(1).Row = j
                                    FuncVar(1) = FormatSettings.ReadVariableValue(VarSelf(1), Frm.VariableDef)
                                    .PMi_IM(j) = FuncVar(1)
                                    FuncVar(1) = FormatSettings.ReadVariableValue(VarOther(1), Frm.VariableDef)
                                    .PMi_MM(j) = FuncVar(1)

                                    If .PMi_IM(j) = -1.7E+308 Then
                                        Calc.msgQ = StringTable.GetResourceString(1909714)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If

                                    If .PMi_IM(j) >= 1.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909789)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                    If .PMi_IM(j) < 0.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909900)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If

                                    If .PMi_MM(j) = -1.7E+308 Then
                                        Calc.msgQ = StringTable.GetResourceString(1909714)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If

                                    If .PMi_MM(j) >= 1.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909789)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(j) < 0.0# Then
                                        Calc.msgQ = StringTable.GetResourceString(1909900)
                                        Calc.ErrFnd = 1
                                        Exit Sub
                                    End If
                                Next j

                                ' The weight from item 142 is read inside the question loop, so
                                ' every question gets the same value. It must lie strictly between
                                ' 0 and 1.
                                .W = Trim(PanelObj(142).Values2(0))
                                If .W >= 1.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1909063)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If
                                If .W <= 0.0# Then
                                    Calc.msgQ = StringTable.GetResourceString(1910293)
                                    Calc.ErrFnd = 1
                                    Exit Sub
                                End If

                            End With
                        Next i
                End Select

            Case 7
                ' analytic function of varaibles restricted to [0,1]

                NQ = 0
                iQ = 1
                ' The range text comes from item 137. Unlike mode 6, this mode needs at least two
                ' variables.
                Call PanelRangeParser.ExpandCellIndices(iQ, UCase(Trim(PanelObj(137).Values2(0))), NQ, VarOutTarget, Frm.VariableDef)
                If NQ < 2 Then
                    Calc.msgQ = StringTable.GetResourceString(1910322)
                    Calc.ErrFnd = 1
                    Exit Sub
                End If

                ReDim Qi(NQ)
                TGT = 0
                For i = 1 To NQ
                    Qi(i).VarNo = VarOutTarget(i)
                    ' TGT tracks the largest variable number, because DerivVar is indexed by
                    ' variable number rather than by position in the list.
                    If TGT < VarOutTarget(i) Then TGT = VarOutTarget(i)
                Next i

                ' This mode builds a single question holding an M by M matrix Qij, where M is the
                ' number of listed variables, so the j loop runs once. IM_MM = 3 is used only
                ' here.
                Calc.NQ = 1
                ReDim Calc.GeeQj(Calc.NQ)
                For j = 1 To Calc.NQ
                    Calc.GeeQj(j).IM_MM = 3
                    Calc.GeeQj(j).InType = 7
                    Calc.GeeQj(j).M = NQ
                    ReDim Calc.GeeQj(j).Qij(Calc.GeeQj(j).M, Calc.GeeQj(j).M)
                    ' DerivVar is sized from 0 to TGT so that every listed VarNo is a valid index
                    ' into it.
                    Dim DerivVar(TGT)

                    For i = 1 To Calc.GeeQj(j).M
                        iQ = 0
                        ' ReadVariableRow reads row i for the variables in Qi into DerivVar. The
                        ' code then picks each value out of DerivVar at its variable number.
                        Call FormatSettings.ReadVariableRow(i, NQ,
                                 Qi, DerivVar, iQ, Frm.VariableDef)

                        For k = 1 To Calc.GeeQj(j).M
                            ' Column k takes the value of variable Qi(k). For example, variables
                            ' 4, 7 and 9 give TGT = 9 and M = 3, and after row 2 is read, Qij(2,
                            ' 3) = DerivVar(9).
                            Calc.GeeQj(j).Qij(i, k) = DerivVar(Qi(k).VarNo)
                            ' Every matrix entry must lie in [0, 1] with both ends allowed. The
                            ' first entry outside that range stops the whole build.
                            If Calc.GeeQj(j).Qij(i, k) > 1.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1910460)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If
                            If Calc.GeeQj(j).Qij(i, k) < 0.0# Then
                                Calc.msgQ = StringTable.GetResourceString(1910501)
                                Calc.ErrFnd = 1
                                Exit Sub
                            End If

                        Next k
                    Next i

                Next j
        End Select

    End Sub

End Module
