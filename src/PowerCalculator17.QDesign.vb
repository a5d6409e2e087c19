Partial Module PowerCalculator17
    ''' <summary>
    ''' Reads panel slots of a by fixed index, always through Values2(0), and writes all results
    ''' into b. d is used only for its SpreadsheetForm, which supplies columns and cells to the
    ''' spreadsheet-based paths. Callers must check b.ErrorCode = 1 after the call, because an error
    ''' leaves through an early Return with no other signal.
    ''' </summary>
    Private Sub LoadQDesign(ByRef a() As PanelObjects.PanelObjType, ByRef b As StatisticsModule.DesignState2, ByRef d As Pass2023.PanelFrm)

        Dim I, J, K, L, N As Integer

        ' IArray and IArrayMM receive the spreadsheet column numbers expanded from the IM and MM
        ' column lists of the Metric path, stored from index 1 with the count returned separately.
        Dim IArray() As Integer
        Dim IArrayMM() As Integer
        ' varIn receives the column numbers for the Covars path, and varTot then carries them as
        ' VarNo entries for ReadVariableRow.
        Dim varIn() As Integer
        Dim varTot() As ConfigValues.ValueType
        Dim varTotMM() As ConfigValues.ValueType
        ' Vt1 and Vt2 are one-element cell descriptors: VarNo picks the column and Row picks the
        ' row for each ReadVariableValue call, so one descriptor is reused down a whole column.
        Dim Vt1() As ConfigValues.ValueType
        Dim Vt2() As ConfigValues.ValueType
        ' Vt(1) carries each single value read from the spreadsheet into a PMi array, and varTot2
        ' receives one whole spreadsheet row, indexed by column number.
        Dim Vt() As Object
        Dim varTot2() As Object
        Dim IErr As Integer
        ' Dimen is the number of covariance columns and Dd is the largest column number among
        ' them, which sets the upper bound of varTot2.
        Dim Dimen, Dd As Integer

        ' Maps panel codes 0 to 7 onto the GeeQij kinds. Any other code matches no case, so
        ' b.QijType keeps whatever value it had on entry and the next Select acts on that value.
        Select Case a(91).Values2(0)

            Case 0
                b.QijType = GeeQij.None

            Case 1
                b.QijType = GeeQij.IM

            Case 2
                b.QijType = GeeQij.SS

            Case 3
                b.QijType = GeeQij.MIX

            Case 4
                b.QijType = GeeQij.Matrix

            Case 5
                b.QijType = GeeQij.Cost

            Case 6
                b.QijType = GeeQij.Metric

            Case 7
                b.QijType = GeeQij.Covars
        End Select

        ' Each branch sets b.NSegus and re-dimensions b.GeeQ to 0..NSegus. Segments are used from
        ' index 1, and slot 0 is left at its default.
        Select Case b.QijType

            Case GeeQij.None
                ' A constant design needs one segment and reads no further panel slots.
                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                With b.GeeQ(1)
                    .InType = InputType.Const
                End With

            Case GeeQij.IM
                ' ParseSequence parses the upper-cased, trimmed text of slot 95. It fills
                ' b.QValues, b.NLabels and b.ErrorMessage, and its return value becomes the
                ' segment count.
                b.NSegus = FormLauncher.ParseSequence(
                                             UCase(Trim(a(95).Values2(0))), 0.999999999999986, 0, b.QValues, 11, b.NLabels, b.ErrorMessage, "", True, 0)

                ' A message left by ParseSequence counts as failure, so GeeQ is not re-dimensioned
                ' on that path.
                If b.ErrorMessage > "" Then
                    b.ErrorCode = 1
                    Return  ' Error 
                Else
                    ReDim b.GeeQ(b.NSegus)

                    For I = 1 To b.NSegus
                        With b.GeeQ(I)
                            .InType = InputType.Sequence
                            .QValue = b.QValues(I)
                        End With
                    Next I
                End If

            ' One R_variable segment whose component kind comes from slot 92. IM_MM is 0 for IM
            ' only, 1 for MM only and 2 for both.
            Case GeeQij.MIX
                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                With b.GeeQ(1)
                    .InType = InputType.R_variable

                    Select Case a(92).Values2(0)

                        Case Pass2023.Enums.ComponentKind.ImComponent
                            .IM_MM = 0

                            ' FirstIM (slot 118) and LastIM (slot 119) are the trimmed panel text
                            ' and must each lie in [0, 1]. The upper bound is checked before the
                            ' lower one. The same four message ids are reused for the MM bounds.
                            .FirstIM = Trim(a(118).Values2(0))

                            If .FirstIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .FirstIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            .LastIM = Trim(a(119).Values2(0))

                            If .LastIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .LastIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                        ' The MM-only case reads slots 121 and 122 under the same [0, 1] rule. It
                        ' leaves FirstIM, LastIM and W unset.
                        Case Pass2023.Enums.ComponentKind.MmComponent
                            .IM_MM = 1

                            .FirstMM = Trim(a(121).Values2(0))
                            If .FirstMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .FirstMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            .LastMM = Trim(a(122).Values2(0))
                            If .LastMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .LastMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                        ' The mixed case checks the IM bounds, then the MM bounds, then W,
                        ' stopping at the first value out of range.
                        Case Pass2023.Enums.ComponentKind.MIX
                            .IM_MM = 2

                            .FirstIM = Trim(a(118).Values2(0))

                            If .FirstIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .FirstIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            .LastIM = Trim(a(119).Values2(0))
                            If .LastIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .LastIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            .FirstMM = Trim(a(121).Values2(0))
                            If .FirstMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .FirstMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            .LastMM = Trim(a(122).Values2(0))
                            If .LastMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .LastMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If

                            ' W from slot 138 must lie in [0, 1): a value of exactly 1 is
                            ' rejected, while 0 is accepted.
                            .W = Trim(a(138).Values2(0))
                            If .W >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909063)
                                b.ErrorCode = 1
                                Return  ' Error 
                            ElseIf .W < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909132)
                                b.ErrorCode = 1
                                Return  ' Error 
                            End If
                    End Select
                End With

            ' One Omega segment whose component kind comes from slot 97. Column pairs are checked
            ' and stored by ValidateColumnPair, not read here.
            Case GeeQij.SS
                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                With b.GeeQ(1)
                    .InType = InputType.Omega

                    Select Case a(97).Values2(0)

                        Case Pass2023.Enums.ComponentKind.ImComponent
                            .IM_MM = 0

                            With b.GeeQ(1)
                                ' ValidateColumnPair receives slots 101 and 102 and fills CMP_IM
                                ' and CTm_IM. It reports failure through b.ErrorCode and
                                ' b.ErrorMessage, so ErrorCode must be tested straight after the
                                ' call.
                                ValidateColumnPair(101, 102, a, .CMP_IM, .CTm_IM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With

                        Case Pass2023.Enums.ComponentKind.MmComponent
                            .IM_MM = 1

                            With b.GeeQ(1)
                                ' MM pairs on this path come from slots 128 and 129 and land in
                                ' CMP_MM and CTm_MM.
                                ValidateColumnPair(128, 129, a, .CMP_MM, .CTm_MM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With

                        Case Pass2023.Enums.ComponentKind.MIX
                            .IM_MM = 2

                            With b.GeeQ(1)
                                ' The IM pair is validated first. If it fails, the MM pair is
                                ' never validated and the MM fields keep their prior values.
                                ValidateColumnPair(101, 102, a, .CMP_IM, .CTm_IM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If

                                ValidateColumnPair(128, 129, a, .CMP_MM, .CTm_MM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With
                    End Select
                End With

            ' One R_Matrix segment whose component kind comes from slot 96. It uses the same IM/MM
            ' fields as the Omega path but different slots: IM reads 124 and 125, MM reads 107 and
            ' 108.
            Case GeeQij.Matrix
                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                With b.GeeQ(1)
                    .InType = InputType.R_Matrix

                    Select Case a(96).Values2(0)

                        Case Pass2023.Enums.ComponentKind.ImComponent
                            .IM_MM = 0

                            With b.GeeQ(1)
                                ValidateColumnPair(124, 125, a, .CMP_IM, .CTm_IM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With

                        Case Pass2023.Enums.ComponentKind.MmComponent
                            .IM_MM = 1

                            With b.GeeQ(1)
                                ValidateColumnPair(107, 108, a, .CMP_MM, .CTm_MM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With

                        Case Pass2023.Enums.ComponentKind.MIX
                            .IM_MM = 2

                            With b.GeeQ(1)
                                ValidateColumnPair(124, 125, a, .CMP_IM, .CTm_IM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If

                                ValidateColumnPair(107, 108, a, .CMP_MM, .CTm_MM, d.SpreadsheetForm, b.ErrorCode, b.ErrorMessage)
                                If b.ErrorCode = 1 Then
                                    Return ' Error 
                                End If
                            End With
                    End Select
                End With

            ' One Rate segment whose component kind comes from slot 93. Its values are lists
            ' parsed from panel text rather than read from the spreadsheet.
            Case GeeQij.Cost
                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                With b.GeeQ(1)
                    .InType = InputType.Rate

                    Select Case a(93).Values2(0)

                        Case Pass2023.Enums.ComponentKind.ImComponent
                            .IM_MM = 0

                            With b.GeeQ(1)
                                ' ParseValues fills PMi_IM from slot 133 and returns how many
                                ' entries it stored in NQiIMs. Each of entries 1 to NQiIMs must
                                ' lie in [0, 1), and the first bad entry stops the load.
                                .NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(133).Values2(0))), .PMi_IM)

                                For I = 1 To .NQiIMs
                                    If .PMi_IM(I) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909183)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(I) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909272)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next I
                            End With

                        Case Pass2023.Enums.ComponentKind.MmComponent
                            .IM_MM = 1

                            With b.GeeQ(1)
                                ' MM values come from slot 134 into PMi_MM under the same [0, 1)
                                ' rule.
                                .NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(134).Values2(0))), .PMi_MM)

                                For I = 1 To .NQiMMs
                                    If .PMi_MM(I) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909183)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(I) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909272)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next I
                            End With

                        Case Pass2023.Enums.ComponentKind.MIX
                            .IM_MM = 2

                            With b.GeeQ(1)
                                .NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(133).Values2(0))), .PMi_IM)

                                For I = 1 To .NQiIMs
                                    If .PMi_IM(I) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909183)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(I) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909272)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next I

                                .NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(134).Values2(0))), .PMi_MM)

                                For I = 1 To .NQiMMs
                                    If .PMi_MM(I) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909183)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(I) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909272)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next I

                                ' On this path W (slot 141) must lie in (0, 1]. This is the
                                ' reverse of the R_variable weight, so 1 is accepted here and 0 is
                                ' rejected.
                                .W = Trim(a(141).Values2(0))
                                If .W > 1 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909361)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                ElseIf .W <= 0 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909132)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If
                            End With
                    End Select
                End With

            ' Here the segment count is the number of listed columns rather than 1. Each segment
            ' holds one spreadsheet column read top to bottom. b.NSegus stays unchanged until the
            ' column list has been accepted.
            Case GeeQij.Metric
                Select Case a(94).Values2(0)

                    Case Pass2023.Enums.ComponentKind.ImComponent
                        J = 0
                        ' ExpandCellIndices turns the upper-cased column list of slot 135 into
                        ' IArray(1..J). J is reset to 0 first, so a list that yields nothing is
                        ' caught by the check below.
                        Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(a(135).Values2(0))), J, IArray,
                            d.SpreadsheetForm)

                        If J < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorCode = 1
                            Return ' Error 
                        End If

                        ReDim varTot(J)

                        For I = 1 To J
                            varTot(I).VarNo = IArray(I)
                        Next I

                        ' Segment K is built from column IArray(K), so the segments keep the order
                        ' of the column list.
                        b.NSegus = J

                        ReDim b.GeeQ(b.NSegus)

                        For K = 1 To b.NSegus
                            With b.GeeQ(K)
                                .InType = InputType.Metric
                                .IM_MM = 0

                                ReDim Vt1(1)
                                Vt1(1).VarNo = IArray(K)
                                .VarIn_IM = Vt1(1).VarNo

                                ' FindLastNonEmptyRow gives the column's length. At least two rows
                                ' are required, and that length becomes M and the size of PMi_IM.
                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(d.SpreadsheetForm, Vt1(1).VarNo)

                                If .NQiIMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909578)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If

                                .M = .NQiIMs

                                ReDim .PMi_IM(.M)
                                ReDim Vt(1)

                                ' Rows 1 to M are read one cell at a time by moving Vt1(1).Row
                                ' down the same column.
                                For L = 1 To .M
                                    IErr = 0
                                    Vt1(1).Row = L
                                    Vt(1) = FormatSettings.ReadVariableValue(Vt1(1), d.SpreadsheetForm)
                                    .PMi_IM(L) = Vt(1)

                                    ' A value equal to -1.7E+308 is checked before the range test
                                    ' and aborts with its own message. Every other value must lie
                                    ' in [0, 1).
                                    If .PMi_IM(L) = -1.7E+308 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909714)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(L) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909789)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(L) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909900)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next L
                            End With
                        Next K

                    ' The MM-only case repeats the IM loop with slot 136, NQiMMs and PMi_MM, and
                    ' records the column number in VarIn_IM.
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        J = 0
                        Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(a(136).Values2(0))), J, IArray,
                                                  d.SpreadsheetForm)

                        If J < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorCode = 1
                            Return ' Error 
                        End If

                        ReDim varTot(J)

                        For I = 1 To J
                            varTot(I).VarNo = IArray(I)
                        Next I

                        b.NSegus = J
                        ReDim b.GeeQ(b.NSegus)

                        For K = 1 To b.NSegus
                            With b.GeeQ(K)
                                .InType = InputType.Metric
                                .IM_MM = 1

                                ReDim Vt1(1)
                                Vt1(1).VarNo = IArray(K)
                                .VarIn_IM = Vt1(1).VarNo

                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(d.SpreadsheetForm, Vt1(1).VarNo)
                                If .NQiMMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909578)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If

                                .M = .NQiMMs

                                ReDim .PMi_MM(.M)
                                ReDim Vt(1)

                                For L = 1 To .M
                                    IErr = 0
                                    Vt1(1).Row = L
                                    Vt(1) = FormatSettings.ReadVariableValue(Vt1(1), d.SpreadsheetForm)
                                    .PMi_MM(L) = Vt(1)

                                    If .PMi_MM(L) = -1.7E+308 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909714)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(L) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909789)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(L) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909900)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next L
                            End With
                        Next K

                    ' The mixed case pairs the IM list (slot 135) with the MM list (slot 136)
                    ' position by position.
                    Case Pass2023.Enums.ComponentKind.MIX

                        J = 0
                        Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(a(135).Values2(0))), J, IArray,
                                                                               d.SpreadsheetForm)

                        If J < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorCode = 1
                            Return ' Error 
                        End If

                        ReDim varTot(J)

                        For I = 1 To J
                            varTot(I).VarNo = IArray(I)
                        Next I

                        N = 0
                        ' The MM list is expanded into IArrayMM with its own count N, so the two
                        ' counts can be compared.
                        Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(a(136).Values2(0))), N, IArrayMM,
                                                                               d.SpreadsheetForm)

                        If N < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorCode = 1
                            Return ' Error 
                        End If

                        ReDim varTotMM(N)

                        For I = 1 To N
                            varTotMM(I).VarNo = IArrayMM(I)
                        Next I

                        ' Both lists must have the same length. For example, if the IM columns
                        ' expand to 3 and 5 and the MM columns to 4 and 6, segment 1 pairs column
                        ' 3 with 4 and segment 2 pairs column 5 with 6.
                        If N <> J Then
                            b.ErrorMessage = StringTable.GetResourceString(1910003)
                            b.ErrorCode = 1
                            Return ' Error 
                        End If

                        b.NSegus = J
                        ReDim b.GeeQ(b.NSegus)

                        For K = 1 To b.NSegus
                            With b.GeeQ(K)
                                .InType = InputType.Metric
                                .IM_MM = 2

                                ReDim Vt1(1)
                                ReDim Vt2(1)
                                Vt1(1).VarNo = IArray(K)
                                .VarIn_IM = Vt1(1).VarNo

                                Vt2(1).VarNo = IArrayMM(K)
                                .VarIn_MM = Vt2(1).VarNo

                                ' Each column of the pair must have at least two rows before their
                                ' lengths are compared.
                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(d.SpreadsheetForm, Vt1(1).VarNo)
                                If .NQiIMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909578)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If

                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(d.SpreadsheetForm, Vt2(1).VarNo)
                                If .NQiMMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909578)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If

                                .M = .NQiIMs

                                ReDim .PMi_IM(.NQiIMs)
                                ReDim .PMi_MM(.NQiMMs)

                                ' Paired columns must be the same length. The message embeds both
                                ' column numbers, and M is taken from the IM side.
                                If .NQiIMs <> .NQiMMs Then
                                    b.ErrorMessage = StringTable.GetResourceString(1910163) & Vt1(1).VarNo.ToString & StringTable.GetResourceString(250746) & Vt2(1).VarNo.ToString & StringTable.GetResourceString(1910224)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If

                                ReDim Vt(1)

                                ' For each row L, both cells are read before either is checked. IM
                                ' is validated before MM, so an IM error is reported even when the
                                ' MM value is also bad.
                                For L = 1 To .M
                                    IErr = 0
                                    Vt1(1).Row = L
                                    Vt2(1).Row = L
                                    Vt(1) = FormatSettings.ReadVariableValue(Vt1(1), d.SpreadsheetForm)
                                    .PMi_IM(L) = Vt(1)

                                    Vt(1) = FormatSettings.ReadVariableValue(Vt2(1), d.SpreadsheetForm)
                                    .PMi_MM(L) = Vt(1)

                                    If .PMi_IM(L) = -1.7E+308 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909714)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(L) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909789)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_IM(L) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909900)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If

                                    If .PMi_MM(L) = -1.7E+308 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909714)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(L) >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909789)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    ElseIf .PMi_MM(L) < 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909900)
                                        b.ErrorCode = 1
                                        Return ' Error 
                                    End If
                                Next L

                                ' W (slot 142) is read again for every segment, so all segments
                                ' store the same value. It must lie strictly between 0 and 1.
                                .W = Trim(a(142).Values2(0))
                                If .W >= 1 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1909063)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                ElseIf .W <= 0 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1910293)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If
                            End With
                        Next K

                End Select

            ' Builds one Cov segment holding an M by M table of values read from the spreadsheet.
            Case GeeQij.Covars

                Dimen = 0
                Call PanelRangeParser.ExpandCellIndices(1, UCase(Trim(a(137).Values2(0))), Dimen, varIn,
                    d.SpreadsheetForm)

                ' At least two columns are required to form a matrix.
                If Dimen < 2 Then
                    b.ErrorMessage = StringTable.GetResourceString(1910322)
                    b.ErrorCode = 1
                    Return ' Error 
                End If

                ReDim varTot(Dimen)
                ' Dd tracks the largest column number. For example, columns 2, 7 and 4 give Dd =
                ' 7, so varTot2 spans 0..7 and can be indexed by column number directly.
                Dd = 0

                For I = 1 To Dimen
                    varTot(I).VarNo = varIn(I)
                    If Dd < varIn(I) Then Dd = varIn(I)
                Next I

                b.NSegus = 1
                ReDim b.GeeQ(b.NSegus)

                ' The loop runs once, filling the single Cov segment. IM_MM = 3 marks this path
                ' apart from the 0, 1 and 2 codes of the others.
                For K = 1 To 1
                    With b.GeeQ(K)

                        .IM_MM = 3
                        .InType = InputType.Cov
                        ' M equals the number of columns, so spreadsheet rows 1 to M are read and
                        ' the table stays square.
                        .M = Dimen

                        ReDim .Qij(.M, .M)
                        ReDim varTot2(0 To Dd)

                        For L = 1 To .M
                            IErr = 0
                            ' ReadVariableRow fills varTot2 with the cells of row L for the
                            ' columns listed in varTot.
                            FormatSettings.ReadVariableRow(L, Dimen, varTot, varTot2, IErr, d.SpreadsheetForm)

                            For N = 1 To .M
                                ' Column N of the table is the Nth listed column, not spreadsheet
                                ' column N. With columns 2, 7 and 4, Qij(1, 2) is row 1 of column
                                ' 7.
                                .Qij(L, N) = varTot2(varTot(N).VarNo)

                                ' Every entry must lie in [0, 1], with both ends accepted, and the
                                ' first bad entry stops the load.
                                If .Qij(L, N) > 1 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1910460)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                ElseIf .Qij(L, N) < 0 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1910501)
                                    b.ErrorCode = 1
                                    Return ' Error 
                                End If
                            Next N
                        Next L
                    End With
                Next K
        End Select
    End Sub
    ''' <summary>GeeQ segment input form, the InType cases of PanelCalc.BuildQuantities.</summary>
    Private Enum InputType
        ''' <summary>
        ''' LoadQDesign sets one value per GeeQij kind: None gives Const, IM gives Sequence, MIX
        ''' gives R_variable, SS gives Omega, Matrix gives R_Matrix, Cost gives Rate, Metric gives
        ''' Metric and Covars gives Cov.
        ''' </summary>
        [Const] = 0
        Sequence = 1
        R_variable = 2
        Omega = 3
        R_Matrix = 4
        Rate = 5
        Metric = 6
        Cov = 7
    End Enum
End Module
