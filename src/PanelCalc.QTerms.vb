Partial Module PanelCalc


    ''' <summary>
    ''' Fills the shared analysis state b with one or more terms built from the panel inputs in a,
    ''' reading worksheet columns from d.DataSheet where the chosen model needs them. Every failure
    ''' follows one convention: it sets b.ErrorMessage, sets b.ErrorFlag to 1 and returns at once,
    ''' so the caller has to check ErrorFlag before using b.Terms. An early return can leave b.Terms
    ''' resized but only partly filled. Terms are stored from index 1 to TermCount, and slot 0 of
    ''' each ReDim is never used.
    ''' </summary>
    Private Sub BuildQTerms(ByRef a() As PanelObjects.PanelObjType, ByRef b As StatisticsModule.AnalysisState, ByRef d As Pass2023.PanelFrm)
        Dim i As Integer
        Dim j As Integer
        Dim jjx As Integer
        Dim al As Integer
        Dim r As Integer
        Dim i1 As Integer
        ' Turns the selector value into b.ModelType. The values map one to one except that
        ' selector 2 gives ModelType 3 and selector 3 gives ModelType 2. So a selector of 2
        ' reaches the Case 3 branch below, which builds from column pairs. A value outside 0 to 7
        ' matches no case and leaves b.ModelType unchanged.
        Select Case a(91).Values2(0)
            Case 0
                b.ModelType = 0
            Case 1
                b.ModelType = 1
            Case 2
                b.ModelType = 3
            Case 3
                b.ModelType = 2
            Case 4
                b.ModelType = 4
            Case 5
                b.ModelType = 5
            Case 6
                b.ModelType = 6
            Case 7
                b.ModelType = 7

        End Select
        ' Each branch sets TermCount and resizes b.Terms before filling it. InType on each term
        ' records which branch built it, and IM_MM records which component inputs were read: 0 for
        ' IM only, 1 for MM only, 2 for both, and 3 for the matrix branch.
        Select Case b.ModelType
            Case 0
                ' ModelType 0 needs no inputs and yields a single term that is marked only by its
                ' InType.
                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                b.Terms(1).InType = 0
            Case 1
                ' The term count is whatever ParseSequence returns after filling b.QValues from
                ' the upper-cased, trimmed text in a(95). Failure is signalled through the
                ' message, not the count, which is why the next test looks at ErrorMessage.
                b.TermCount = FormLauncher.ParseSequence(UCase(Trim(a(95).Values2(0))), 0.999999999999986, 0, b.QValues, 9, b.SequenceStatus, b.ErrorMessage, "", True, 0)
                ' Any non-empty message counts as a failure, even when a count came back.
                If b.ErrorMessage > "" Then
                    b.ErrorFlag = 1
                    Exit Sub
                End If
                ' Each parsed value becomes its own term, so a sequence of three values gives
                ' TermCount 3, with Terms(1) to Terms(3) holding QValues(1) to QValues(3).
                ReDim b.Terms(b.TermCount)
                For i = 1 To b.TermCount
                    With b.Terms(i)
                        .InType = 1
                        .QValue = b.QValues(i)
                    End With
                Next
            ' ModelType 2 makes one term from scalar inputs. The component selector in a(92)
            ' decides whether the IM pair, the MM pair or both are read.
            Case 2
                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                b.Terms(1).InType = 2
                Select Case a(92).Values2(0)
                    Case Pass2023.Enums.ComponentKind.ImComponent
                        b.Terms(1).IM_MM = 0
                        With b.Terms(1)
                            .FirstIM = Trim(a(118).Values2(0))
                            ' The trimmed text is converted on assignment, and the bounds are
                            ' inclusive: 0 and 1 both pass, while 1.2 and -0.1 are rejected. The
                            ' same pattern repeats for LastIM, FirstMM and LastMM.
                            If .FirstIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .FirstIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            .LastIM = Trim(a(119).Values2(0))
                            If .LastIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .LastIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        End With

                    ' MM only: the same inclusive 0 to 1 checks as the IM branch, read from a(121)
                    ' and a(122) into the MM fields.
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        b.Terms(1).IM_MM = 1
                        With b.Terms(1)
                            .FirstMM = Trim(a(121).Values2(0))
                            If .FirstMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .FirstMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            .LastMM = Trim(a(122).Values2(0))
                            If .LastMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .LastMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        End With
                    ' MIX reads both pairs in the order IM first, MM second, and then a weight W.
                    ' The first bad value stops processing, so the MM inputs are never examined
                    ' when an IM value fails.
                    Case Pass2023.Enums.ComponentKind.MIX
                        b.Terms(1).IM_MM = 2
                        With b.Terms(1)
                            .FirstIM = Trim(a(118).Values2(0))
                            If .FirstIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .FirstIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            .LastIM = Trim(a(119).Values2(0))
                            If .LastIM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .LastIM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            .FirstMM = Trim(a(121).Values2(0))
                            If .FirstMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908771)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .FirstMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908854)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            .LastMM = Trim(a(122).Values2(0))
                            If .LastMM > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1908919)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .LastMM < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909000)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            ' In this branch W must lie in [0, 1): 0 is accepted and 1 is
                            ' rejected. The later weight checks use different bounds.
                            .W = Trim(a(138).Values2(0))
                            If .W >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909063)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .W < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909132)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        End With
                End Select

            ' ModelType 3 makes one term whose data come from PrepareColumnPair. The a-index pairs
            ' are 101/102 for IM and 128/129 for MM. Results go into the CMP and CTm fields, and
            ' errors come back through b.ErrorFlag and b.ErrorMessage.
            Case 3
                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                b.Terms(1).InType = 3
                Select Case a(97).Values2(0)
                    Case Pass2023.Enums.ComponentKind.ImComponent
                        b.Terms(1).IM_MM = 0
                        ' The flag test right after each call is what stops a failed IM
                        ' preparation from going on to the MM call in the MIX branch.
                        PrepareColumnPair(101, 102, a, b.Terms(1).CMP_IM, b.Terms(1).CTm_IM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        b.Terms(1).IM_MM = 1
                        PrepareColumnPair(128, 129, a, b.Terms(1).CMP_MM, b.Terms(1).CTm_MM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                    Case Pass2023.Enums.ComponentKind.MIX
                        b.Terms(1).IM_MM = 2
                        ' MIX prepares IM before MM, and both write into the same single term.
                        PrepareColumnPair(101, 102, a, b.Terms(1).CMP_IM, b.Terms(1).CTm_IM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                        PrepareColumnPair(128, 129, a, b.Terms(1).CMP_MM, b.Terms(1).CTm_MM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                End Select

            ' ModelType 4 follows the same pattern, but IM uses the index pair 124/125 and MM uses
            ' 107/108, and the component selector is read from a(96).
            Case 4
                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                b.Terms(1).InType = 4
                Select Case a(96).Values2(0)
                    Case Pass2023.Enums.ComponentKind.ImComponent
                        b.Terms(1).IM_MM = 0
                        ' Any error raised inside PrepareColumnPair ends the whole build here.
                        PrepareColumnPair(124, 125, a, b.Terms(1).CMP_IM, b.Terms(1).CTm_IM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        b.Terms(1).IM_MM = 1
                        PrepareColumnPair(107, 108, a, b.Terms(1).CMP_MM, b.Terms(1).CTm_MM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                    Case Pass2023.Enums.ComponentKind.MIX
                        b.Terms(1).IM_MM = 2
                        PrepareColumnPair(124, 125, a, b.Terms(1).CMP_IM, b.Terms(1).CTm_IM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                        PrepareColumnPair(107, 108, a, b.Terms(1).CMP_MM, b.Terms(1).CTm_MM, d.DataSheet, b.ErrorFlag, b.ErrorMessage)
                        If b.ErrorFlag = 1 Then Exit Sub
                End Select
            ' ModelType 5 makes one term from lists of values. ParseValues returns how many values
            ' it parsed from a(133) or a(134) and stores them, starting at index 1, in PMi_IM or
            ' PMi_MM.
            Case 5
                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                b.Terms(1).InType = 5
                Select Case a(93).Values2(0)
                    Case Pass2023.Enums.ComponentKind.ImComponent
                        b.Terms(1).IM_MM = 0
                        ' A count of 0 skips the range loop, so an empty list passes without
                        ' error.
                        b.Terms(1).NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(133).Values2(0))), b.Terms(1).PMi_IM)
                        For j = 1 To b.Terms(1).NQiIMs
                            ' Each parsed value must lie in [0, 1). For example, the list 0, 0.5,
                            ' 0.99 passes, while a list that holds 1 fails at that element.
                            If b.Terms(1).PMi_IM(j) >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909183)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If b.Terms(1).PMi_IM(j) < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909272)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        Next
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        b.Terms(1).IM_MM = 1
                        b.Terms(1).NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(134).Values2(0))), b.Terms(1).PMi_MM)
                        For j = 1 To b.Terms(1).NQiMMs
                            If b.Terms(1).PMi_MM(j) >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909183)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If b.Terms(1).PMi_MM(j) < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909272)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        Next
                    ' MIX parses and checks the IM list completely before the MM list. The two
                    ' lists may differ in length, because nothing here compares NQiIMs with
                    ' NQiMMs.
                    Case Pass2023.Enums.ComponentKind.MIX
                        b.Terms(1).IM_MM = 2
                        b.Terms(1).NQiIMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(133).Values2(0))), b.Terms(1).PMi_IM)
                        For j = 1 To b.Terms(1).NQiIMs
                            If b.Terms(1).PMi_IM(j) >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909183)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If b.Terms(1).PMi_IM(j) < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909272)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        Next
                        b.Terms(1).NQiMMs = SeriesSpecParser.ParseValues(0, UCase(Trim(a(134).Values2(0))), b.Terms(1).PMi_MM)
                        For j = 1 To b.Terms(1).NQiMMs
                            If b.Terms(1).PMi_MM(j) >= 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909183)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If b.Terms(1).PMi_MM(j) < 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909272)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        Next
                        With b.Terms(1)
                            ' Here W must lie in (0, 1]: 1 is accepted and 0 is rejected, the
                            ' reverse of the ModelType 2 bounds.
                            .W = Trim(a(141).Values2(0))
                            If .W > 1 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909361)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                            If .W <= 0 Then
                                b.ErrorMessage = StringTable.GetResourceString(1909132)
                                b.ErrorFlag = 1
                                Exit Sub
                            End If
                        End With
                End Select

            ' ModelType 6 turns each worksheet column named in a range text into its own term. The
            ' values are read down that column from row 1 to its last non-empty row.
            Case 6
                Select Case a(94).Values2(0)
                    Case Pass2023.Enums.ComponentKind.ImComponent
                        Dim xj() As Integer
                        j = 0
                        ' u is passed in as 1 before the expansion. On return, j holds the number
                        ' of columns found and xj holds the column numbers from index 1 to j.
                        Dim u = 1 : Dim VR$ = UCase(Trim(a(135).Values2(0)))
                        PanelRangeParser.ExpandCellIndices(u, VR$, j, xj, d.DataSheet)
                        ' A range that expands to no columns is rejected before b.Terms is
                        ' touched.
                        If j < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorFlag = 1
                            Exit Sub
                        End If
                        Dim xjj(j) As ConfigValues.ValueType
                        For jjx = 1 To j
                            xjj(jjx).VarNo = xj(jjx)
                        Next
                        ' One term per column: a range that names 3 columns gives TermCount 3, and
                        ' the column number of each term is kept in VarIn_IM.
                        b.TermCount = j
                        ReDim b.Terms(b.TermCount)
                        For al = 1 To b.TermCount
                            With b.Terms(al)
                                .InType = 6
                                .IM_MM = 0
                                Dim Y(1) As ConfigValues.ValueType
                                Y(1).VarNo = xj(al)
                                .VarIn_IM = Y(1).VarNo
                                ' The column needs at least two rows. A column whose last
                                ' non-empty row is 1 fails here.
                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(d.DataSheet, Y(1).VarNo)
                                If .NQiIMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(
                                       1909578)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                                ' M is the row count used by the read loop below, and PMi_IM is
                                ' sized so that rows 1 to M map directly onto indices 1 to M.
                                .M = .NQiIMs : ReDim .PMi_IM(.M)
                                Dim objx(1)
                                For r = 1 To .M
                                    i1 = 0
                                    ' Each cell is read by setting the Row on the Y(1) reference
                                    ' before calling ReadVariableValue.
                                    Y(1).Row = r : objx(1) = FormatSettings.ReadVariableValue(Y(1), d.DataSheet)
                                    .PMi_IM(r) = objx(1)
                                    ' A read that returns exactly -1.7E+308 is rejected with its
                                    ' own message, before the range checks.
                                    If .PMi_IM(r) = -1.7E+308 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909714)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    ' Every cell must lie in [0, 1), so a column holding 0.2, 0.4
                                    ' and 1 stops at its third row.
                                    If .PMi_IM(r) >= 1 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909789)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_IM(r) < 0 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909900)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                Next
                            End With
                        Next
                    ' MM only mirrors the IM branch: it reads the range from a(136) into PMi_MM
                    ' and NQiMMs. The column number is still stored in VarIn_IM.
                    Case Pass2023.Enums.ComponentKind.MmComponent
                        Dim xj() As Integer
                        ' by receives the column count from the expansion, and xj receives the
                        ' column numbers.
                        Dim by = 0 : Dim u = 1 : Dim vr$ = UCase(Trim(a(136).Values2(0)))
                        PanelRangeParser.ExpandCellIndices(u, vr$, by, xj, d.DataSheet)
                        If by < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorFlag = 1
                            Exit Sub

                        End If
                        Dim xji(by) As ConfigValues.ValueType
                        For jjx = 1 To by
                            xji(jjx).VarNo = xj(jjx)
                        Next
                        b.TermCount = by
                        ReDim b.Terms(b.TermCount)
                        For al = 1 To b.TermCount
                            With b.Terms(al)
                                .InType = 6
                                .IM_MM = 1
                                Dim Y(1) As ConfigValues.ValueType
                                Y(1).VarNo = xj(al)
                                .VarIn_IM = Y(1).VarNo
                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(d.DataSheet, Y(1).VarNo)
                                If .NQiMMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(
                                       1909578)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                                .M = .NQiMMs : ReDim .PMi_MM(.M)
                                Dim objx(1)
                                For r = 1 To .M
                                    i1 = 0
                                    Y(1).Row = r : objx(1) = FormatSettings.ReadVariableValue(Y(1), d.DataSheet)
                                    .PMi_MM(r) = objx(1)
                                    If .PMi_MM(r) = -1.7E+308 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909714)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(r) >= 1 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909789)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(r) < 0 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909900)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                Next
                            End With
                        Next
                    ' MIX takes the IM columns from a(135) and the MM columns from a(136), and
                    ' pairs them by position: the first IM column with the first MM column, and so
                    ' on.
                    Case Pass2023.Enums.ComponentKind.MIX
                        Dim xj() As Integer
                        Dim by = 0 : Dim u = 1 : Dim vr$ = UCase(Trim(a(135).Values2(0)))
                        PanelRangeParser.ExpandCellIndices(u, vr$, by, xj, d.DataSheet)
                        If by < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorFlag = 1
                            Exit Sub

                        End If
                        Dim xji(by) As ConfigValues.ValueType
                        For jjx = 1 To by
                            xji(jjx).VarNo = xj(jjx)
                        Next

                        ' u and vr$ are reset and reused for the second expansion, so the two
                        ' calls do not share input values.
                        Dim xj1() As Integer
                        Dim by1 = 0 : u = 1 : vr$ = UCase(Trim(a(136).Values2(0)))
                        PanelRangeParser.ExpandCellIndices(u, vr$, by1, xj1, d.DataSheet)
                        If by1 < 1 Then
                            b.ErrorMessage = StringTable.GetResourceString(1909406)
                            b.ErrorFlag = 1
                            Exit Sub
                        End If
                        Dim xj1i(by1) As ConfigValues.ValueType
                        For jjx = 1 To by1
                            xj1i(jjx).VarNo = xj1(jjx)
                        Next
                        ' The two ranges must name the same number of columns, or the positional
                        ' pairing would run past the end of one list.
                        If by1 <> by Then
                            b.ErrorMessage = StringTable.GetResourceString(1910003)
                            b.ErrorFlag = 1
                            Exit Sub
                        End If

                        ' One term per column pair, with the IM column number kept in VarIn_IM and
                        ' the MM column number in VarIn_MM.
                        b.TermCount = by
                        ReDim b.Terms(b.TermCount)
                        For al = 1 To b.TermCount
                            With b.Terms(al)
                                .InType = 6
                                .IM_MM = 2
                                Dim Y(1) As ConfigValues.ValueType
                                Dim Y1(1) As ConfigValues.ValueType
                                Y(1).VarNo = xj(al)
                                .VarIn_IM = Y(1).VarNo
                                Y1(1).VarNo = xj1(al)
                                .VarIn_MM = Y1(1).VarNo

                                .NQiIMs = FormatSettings.FindLastNonEmptyRow(d.DataSheet, Y(1).VarNo)
                                If .NQiIMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(
                                       1909578)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                                .NQiMMs = FormatSettings.FindLastNonEmptyRow(d.DataSheet, Y1(1).VarNo)
                                If .NQiMMs < 2 Then
                                    b.ErrorMessage = StringTable.GetResourceString(
                                       1909578)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                                ' M takes the IM row count. This is only valid because of the
                                ' equality check that follows, which makes the MM column the same
                                ' length.
                                .M = .NQiIMs : ReDim .PMi_IM(.NQiIMs) : ReDim .PMi_MM(.NQiMMs)
                                ' Paired columns must end on the same row. The message names both
                                ' column numbers, for example "...4...9..." when IM column 4 and
                                ' MM column 9 differ in length.
                                If (.NQiIMs <> .NQiMMs) Then
                                    b.ErrorMessage =
                                       StringTable.GetResourceString(1910163) _
                                       & Y(1).VarNo.ToString _
                                       & StringTable.GetResourceString(250746) _
                                       & Y1(1).VarNo.ToString _
                                       & StringTable.GetResourceString(1910224)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If

                                Dim objx(1)
                                ' Row r of both columns is read before either value is checked,
                                ' and every IM check runs before the MM checks for that row.
                                For r = 1 To .M
                                    i1 = 0

                                    Y(1).Row = r
                                    Y1(1).Row = r
                                    objx(1) = FormatSettings.ReadVariableValue(Y(1), d.DataSheet)
                                    .PMi_IM(r) = objx(1)
                                    objx(1) = FormatSettings.ReadVariableValue(Y1(1), d.DataSheet)
                                    .PMi_MM(r) = objx(1)

                                    If .PMi_IM(r) = -1.7E+308 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909714)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_IM(r) >= 1 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909789)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_IM(r) < 0 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909900)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If


                                    If .PMi_MM(r) = -1.7E+308 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909714)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(r) >= 1 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909789)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .PMi_MM(r) < 0 Then
                                        b.ErrorMessage =
                                           StringTable.GetResourceString(1909900)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If


                                Next
                                With b.Terms(al)
                                    ' Every term receives the same weight from a(142), and the
                                    ' weight is checked again for each term. It must lie in (0,
                                    ' 1).
                                    .W = Trim(a(142).Values2(0))

                                    If .W >= 1 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1909063)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                    If .W <= 0 Then
                                        b.ErrorMessage = StringTable.GetResourceString(1910293)
                                        b.ErrorFlag = 1
                                        Exit Sub
                                    End If
                                End With

                            End With
                        Next
                End Select
            ' ModelType 7 builds a single square matrix Qij from the listed columns: entry (r, c)
            ' is the value in row r of the c-th listed column, for the first M rows.
            Case 7
                Dim xj() As ConfigValues.ValueType
                Dim u = 1 : Dim vr$ = UCase(Trim(a(137).Values2(0))) : Dim by = 0 : Dim xna() As Integer
                ' by receives the column count, and xna receives the column numbers from index 1
                ' to by.
                PanelRangeParser.ExpandCellIndices(u, vr$, by, xna, d.DataSheet)
                ' A matrix needs at least two columns, so a range that expands to only one column
                ' is rejected.
                If by < 2 Then
                    b.ErrorMessage = StringTable.GetResourceString(1910322)
                    b.ErrorFlag = 1
                    Exit Sub
                End If
                ReDim xj(by)
                ' kminna ends up as the largest column number in the list, whatever order the
                ' columns were listed in.
                Dim kminna = 0
                For i = 1 To by
                    xj(i).VarNo = xna(i)
                    If kminna < xna(i) Then kminna = xna(i)
                Next i

                b.TermCount = 1
                ReDim b.Terms(b.TermCount)
                ' The loop runs only once. It fills the single term that TermCount 1 creates.
                For i1 = 1 To 1
                    With b.Terms(i1)
                        .IM_MM = 3
                        .InType = 7
                        .M = by
                        ' The matrix is M by M with M equal to the number of columns, so three
                        ' columns means rows 1 to 3 of each column are read.
                        ReDim .Qij(.M, .M)
                        ' odva is sized to the largest column number because ReadVariableRow's
                        ' results are looked up by column number, not by list position.
                        Dim odva(kminna)
                        For r = 1 To .M
                            Dim i9 = 0
                            ' Reads row r across the listed columns into odva before any of that
                            ' row's entries are taken.
                            FormatSettings.ReadVariableRow(r, by, xj, odva, i9, d.DataSheet)
                            For r9 = 1 To .M
                                ' The lookup goes through the column number stored in xj(r9), so
                                ' columns 2, 5 and 7 fill matrix columns 1, 2 and 3.
                                .Qij(r, r9) = odva(xj(r9).VarNo)
                                ' Matrix entries must lie in [0, 1] inclusive, and the first entry
                                ' outside that range, scanning row by row, stops the build.
                                If .Qij(r, r9) > 1 Then
                                    b.ErrorMessage =
                                        StringTable.GetResourceString(1910460)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                                If .Qij(r, r9) < 0 Then
                                    b.ErrorMessage = StringTable.GetResourceString(1910501)
                                    b.ErrorFlag = 1
                                    Exit Sub
                                End If
                            Next r9
                        Next r
                    End With
                Next
        End Select

    End Sub

End Module
