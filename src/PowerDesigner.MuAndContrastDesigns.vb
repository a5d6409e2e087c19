' Turns panel entries or spreadsheet columns into sets of group means and contrast coefficients
' for a one-way design, reads a single data column, and computes the power of one contrast. Both
' builders read state.NumGroups, which sizes every Mu and Coef array, and write their results into
' the shared DesignState (MuSets, NumMuSets, Contrasts, NumContrasts, BaseMu). All arrays are
' filled from index 1, so index 0 of Mu, Coef and Values is not filled. Any failed check sets
' ErrMsg and ErrFlag to 1 and leaves at once, so sets already built stay filled and later ones
' stay empty. ComputeOneWayPower2 works only on its OneWayDetailType argument, where Ni(0) is the
' total sample size.
Partial Module PowerDesigner
    ''' <summary>
    ''' Panel 45 picks how the means are entered: 0 is one typed list from panel 46, 1 is base means
    ''' from panel 5 scaled by each multiplier from panel 47, and 2 is one set per spreadsheet
    ''' column named in panel 48; any other value builds no sets.
    ''' </summary>
    Private Sub BuildMuDesign(ByRef panels() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.DesignState, ByRef panelForm As Pass2023.PanelFrm)
        Dim e As Double()
        Dim f As Integer
        Dim g As Integer
        Dim h As Double()
        Dim i As Integer
        Dim j As Integer
        Dim k As Double()
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim r As Integer()
        Dim s As Integer
        Dim t As Integer
        Dim u As Integer
        Dim ac As ConfigValues.ValueType()
        Dim ad As Double()
        Dim ae As Object()
        Dim af As Integer
        Dim ag As Double
        Dim ah As Integer
        Dim bg As String
        Dim bh As String
        state.MuInputType = panels(45).Values2(0)
        Select Case state.MuInputType
            Case 0
                state.NumMuSets = 1
                ReDim state.MuSets(state.NumMuSets)
                With state.MuSets(1)
                    ReDim e(0)
                    bh = Trim(panels(46).Values2(0))
                    ' ParseValues fills e from index 1 and returns the count; when the list is
                    ' shorter than NumGroups, the last value repeats, so "10 12" with four groups
                    ' gives 10, 12, 12, 12.
                    f = SeriesSpecParser.ParseValues(0, bh, e)
                    .InType = 0
                    .G = state.NumGroups
                    .K = 1.0R
                    ReDim .Mu(.G)
                    For g = 1 To .G
                        If g <= f Then
                            .Mu(g) = e(g)
                        Else
                            .Mu(g) = e(f)
                        End If
                    Next
                End With
            Case 1
                ReDim h(0)
                bg = UCase(Trim(CStr(panels(47).Values2(0))))
                ' Each value typed in panel 47 becomes the multiplier K of its own mu set, so "1
                ' 1.5" yields two sets.
                i = SeriesSpecParser.ParseValues(0, bg, h)
                state.NumMuSets = i
                ReDim state.MuSets(state.NumMuSets)
                For j = 1 To state.NumMuSets
                    With state.MuSets(j)
                        ReDim k(0)
                        bh = Trim(panels(5).Values2(0))
                        ' The base means are parsed again on each pass; each set's Mu is the base
                        ' value times K, so base "10 20" with three groups and K = 1.5 gives 15,
                        ' 30, 30.
                        m = SeriesSpecParser.ParseValues(0, bh, k)
                        .InType = 1
                        .G = state.NumGroups
                        .K = h(j)
                        ReDim .Mu(.G)
                        ' BaseMu keeps the unscaled means; it is reallocated on each pass and
                        ' refilled from the same panel, so it ends up holding the base list padded
                        ' to NumGroups.
                        ReDim state.BaseMu.Mu(state.NumGroups)
                        For n = 1 To .G
                            If n <= m Then
                                .Mu(n) = k(n) * .K
                                state.BaseMu.Mu(n) = k(n)
                            Else
                                .Mu(n) = k(m) * .K
                                state.BaseMu.Mu(n) = k(m)
                            End If
                        Next
                    End With
                Next
            Case 2
                o = 0
                bg = UCase(Trim(CStr(panels(48).Values2(0))))
                ' ExpandCellIndices sets o to the number of columns in the range and r(1..o) to
                ' their variable numbers; a range with no columns stops with an error.
                PanelRangeParser.ExpandCellIndices(1, bg, o, r, panelForm.DataSheet)
                If o < 1 Then
                    state.ErrMsg = StringTable.GetResourceString(1265645)
                    state.ErrFlag = 1
                    Exit Sub
                End If
                state.NumMuSets = o
                ReDim state.MuSets(state.NumMuSets)
                For s = 1 To state.NumMuSets
                    ReDim ac(1)
                    ac(1).VarNo = r(s)
                    ' Each column must have its last non-empty row at 2 or beyond; a shorter
                    ' column stops the whole build, leaving the sets before it filled.
                    t = FormatSettings.FindLastNonEmptyRow(panelForm.DataSheet, ac(1).VarNo)
                    If t < 2 Then
                        state.ErrMsg = StringTable.GetResourceString(1265805)
                        state.ErrFlag = 1
                        Exit Sub
                    End If
                    With state.MuSets(s)
                        .InType = 2
                        .VarIn = r(s)
                        .VarName = panelForm.DataSheet.VarList.VarNames(r(s))
                        .G = state.NumGroups
                        .K = 1.0R
                        ReDim ad(t)
                        ReDim ae(1)
                        ' Rows are read from 1 to the last non-empty row; a value equal to
                        ' -1.7E+308 aborts the build.
                        For af = 1 To t
                            u = 0
                            ac(1).Row = af
                            ae(1) = FormatSettings.ReadVariableValue(ac(1), panelForm.DataSheet)
                            ag = ae(1)
                            If ag = -1.7E+308 Then
                                state.ErrMsg = StringTable.GetResourceString(1260328)
                                state.ErrFlag = 1
                                Exit Sub
                            End If
                            ad(af) = ag
                        Next
                        ReDim .Mu(.G)
                        ' Rows map to groups in order: rows past NumGroups are ignored, and groups
                        ' past the last row repeat it, so rows 5, 7 with four groups give 5, 7, 7,
                        ' 7.
                        For ah = 1 To state.NumGroups
                            If ah <= t Then
                                .Mu(ah) = ad(ah)
                            Else
                                .Mu(ah) = ad(t)
                            End If
                        Next
                    End With
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Panel 121 picks the contrast source: 0 is coefficients typed in panel 123, 1 is one contrast
    ''' per spreadsheet column named in panel 124, and 2 to 4 are single fixed contrasts built from
    ''' NumGroups alone.
    ''' </summary>
    Private Sub BuildContrastDesign(ByRef panels() As PanelObjects.PanelObjType, ByRef state As StatisticsModule.DesignState, ByRef panelForm As Pass2023.PanelFrm)
        Dim e As Double()
        Dim f As Integer
        Dim g As Integer
        Dim h As Double
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer()
        Dim o As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer
        Dim v As Integer
        Dim x As ConfigValues.ValueType()
        Dim y As Double()
        Dim z As Integer
        Dim aa As Double
        Dim ab As Object()
        Dim ac As Integer
        Dim ad As Double
        Dim ae As Integer
        Dim af As Integer
        Dim ai As Double()
        Dim aj As Integer
        Dim ak As Integer
        Dim al As Double()
        Dim am As Integer
        Dim an As Integer
        Dim ao As Double()
        Dim ap As Double
        Dim aq As Integer
        Dim ar As Double
        Dim at As Double
        Dim au As Integer
        Dim av As Integer
        Dim aw As Integer
        Dim ba As String
        state.ContrastInputType = panels(121).Values2(0)
        Select Case state.ContrastInputType
            Case 0
                state.NumContrasts = 1
                ReDim state.Contrasts(state.NumContrasts)
                With state.Contrasts(1)
                    ReDim e(0)
                    ba = UCase(Trim(CStr(panels(123).Values2(0))))
                    f = SeriesSpecParser.ParseValues(0, ba, e)
                    .InType = state.ContrastInputType
                    .G = state.NumGroups
                    ReDim .Coef(.G)
                    ' Missing coefficients are padded with zero rather than repeated as means are,
                    ' so "1 -1" with three groups gives 1, -1, 0.
                    For g = 1 To .G
                        If g <= f Then
                            .Coef(g) = e(g)
                        Else
                            .Coef(g) = 0.0R
                        End If
                    Next
                    v = 0
                    ' A contrast whose coefficients are all equal is rejected; with a single group
                    ' this loop never runs and v stays 0, so G = 1 always fails here.
                    For j = 2 To .G
                        If .Coef(1) <> .Coef(j) Then
                            v = 1
                            Exit For
                        End If
                    Next
                    If v = 0 Then
                        state.ErrMsg = StringTable.GetResourceString(1265955)
                        state.ErrFlag = 1
                        Exit Sub
                    End If
                    h = 0.0R
                    For k = 1 To .G
                        h = h + .Coef(k)
                    Next
                    ' The coefficients must sum to zero within 0.001: 1, -1, 0 passes, while 1, 1,
                    ' 0 (sum 2) stops with an error.
                    If Math.Abs(h) > 0.001R Then
                        state.ErrMsg = StringTable.GetResourceString(1266087)
                        state.ErrFlag = 1
                        Exit Sub
                    End If
                End With
            Case 1
                m = 0
                ba = UCase(Trim(CStr(panels(124).Values2(0))))
                PanelRangeParser.ExpandCellIndices(1, ba, m, n, panelForm.DataSheet)
                If m < 1 Then
                    state.ErrMsg = StringTable.GetResourceString(1266166)
                    state.ErrFlag = 1
                    Exit Sub
                End If
                state.NumContrasts = m
                ReDim state.Contrasts(state.NumContrasts)
                For o = 1 To state.NumContrasts
                    ReDim x(1)
                    x(1).VarNo = n(o)
                    r = FormatSettings.FindLastNonEmptyRow(panelForm.DataSheet, x(1).VarNo)
                    ' As with mean columns, each contrast column needs at least two filled rows.
                    If r < 2 Then
                        state.ErrMsg = StringTable.GetResourceString(1266326)
                        state.ErrFlag = 1
                        Exit Sub
                    End If
                    With state.Contrasts(o)
                        .InType = state.ContrastInputType
                        .VarIn = n(o)
                        .VarName = panelForm.DataSheet.VarList.VarNames(n(o))
                        .G = state.NumGroups
                        ReDim y(r)
                        ReDim ab(1)
                        For z = 1 To r
                            s = 0
                            x(1).Row = z
                            ab(1) = FormatSettings.ReadVariableValue(x(1), panelForm.DataSheet)
                            aa = ab(1)
                            If aa = -1.7E+308 Then
                                state.ErrMsg = StringTable.GetResourceString(1266510)
                                state.ErrFlag = 1
                                Exit Sub
                            End If
                            y(z) = aa
                        Next
                        ReDim .Coef(.G)
                        ' Rows past NumGroups are ignored and groups past the last row get 0; the
                        ' same equal-coefficient and zero-sum checks as typed input follow.
                        For ac = 1 To state.NumGroups
                            If ac <= r Then
                                .Coef(ac) = y(ac)
                            Else
                                .Coef(ac) = 0.0R
                            End If
                        Next
                        t = 0
                        For ae = 2 To state.NumGroups
                            If .Coef(1) <> .Coef(ae) Then
                                t = 1
                                Exit For
                            End If
                        Next
                        If t = 0 Then
                            state.ErrMsg = StringTable.GetResourceString(1266627)
                            state.ErrFlag = 1
                            Exit Sub
                        End If
                        ad = 0.0R
                        For af = 1 To state.NumGroups
                            ad = ad + .Coef(af)
                        Next
                        If Math.Abs(ad) > 0.001R Then
                            state.ErrMsg = StringTable.GetResourceString(1266805)
                            state.ErrFlag = 1
                            Exit Sub
                        End If
                    End With
                Next
            Case 2
                state.NumContrasts = 1
                ReDim state.Contrasts(1)
                With state.Contrasts(1)
                    ReDim ai(0)
                    ba = UCase(Trim(CStr(panels(123).Values2(0))))
                    aj = SeriesSpecParser.ParseValues(0, ba, ai)
                    .InType = state.ContrastInputType
                    .G = state.NumGroups
                    ReDim .Coef(.G)
                    ' The first group is set against the average of the rest, so four groups give
                    ' -1, 1/3, 1/3, 1/3, which sums to zero.
                    For ak = 1 To .G
                        If ak = 1 Then
                            .Coef(ak) = -1.0R
                        Else
                            .Coef(ak) = 1.0R / (state.NumGroups - 1)
                        End If
                    Next
                End With
            Case 3
                state.NumContrasts = 1
                ReDim state.Contrasts(1)
                With state.Contrasts(1)
                    ReDim al(0)
                    ba = UCase(Trim(CStr(panels(123).Values2(0))))
                    am = SeriesSpecParser.ParseValues(0, ba, al)
                    .InType = state.ContrastInputType
                    .G = state.NumGroups
                    ReDim .Coef(.G)
                    ' This mirrors case 2 with the last group taking -1, so three groups give 0.5,
                    ' 0.5, -1.
                    For an = 1 To .G
                        If an = state.NumGroups Then
                            .Coef(an) = -1.0R
                        Else
                            .Coef(an) = 1.0R / (state.NumGroups - 1)
                        End If
                    Next
                End With
            Case 4
                state.NumContrasts = 1
                ReDim state.Contrasts(1)
                With state.Contrasts(1)
                    ReDim ao(0)
                    ba = UCase(Trim(CStr(panels(123).Values2(0))))
                    aq = SeriesSpecParser.ParseValues(0, ba, ao)
                    .InType = state.ContrastInputType
                    .G = state.NumGroups
                    ReDim .Coef(.G)
                    ap = 0.0R
                    ' A linear trend is built by taking ranks 1 to G and centering them on their
                    ' mean rank.
                    For aw = 1 To .G
                        .Coef(aw) = aw
                        ap = ap + aw
                    Next
                    at = ap / state.NumGroups
                    ar = 0.0R
                    For au = 1 To .G
                        .Coef(au) = .Coef(au) - at
                        ar = ar + Math.Abs(.Coef(au))
                    Next
                    ' Dividing by the sum of absolute values and doubling makes the absolute
                    ' values sum to 2: four groups give -1.5, -0.5, 0.5, 1.5, with an absolute sum
                    ' of 4, and these become -0.75, -0.25, 0.25, 0.75; three groups give -1, 0, 1
                    ' unchanged.
                    For av = 1 To .G
                        .Coef(av) = .Coef(av) / ar * 2.0R
                    Next
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Reads one column into Values(1..NumValues). ErrFlag, ErrMsg, ColNum and NumValues are reset
    ''' on entry, but DataRangeFlag keeps the caller's setting; when it is 1, every value must lie
    ''' in [0, 1].
    ''' </summary>
    Private Sub ReadColumnOfData(ByVal rangeText As String, ByRef sheet As Pass2023.SpreadsheetFrm, ByRef column As StatisticsModule.GEEColumnOfDataType)
        Dim e As Integer
        Dim columns As Integer()
        Dim columnCount As Integer
        Dim cell As ConfigValues.ValueType
        Dim cellValue As Object()
        Dim k As Integer
        column.ErrFlag = 0
        column.ErrMsg = ""
        column.ColNum = 0
        column.NumValues = 0
        ' Only the first column of a multi-column range is used, and an empty range sets ErrFlag
        ' without a message.
        PanelRangeParser.ExpandCellIndices(1, rangeText, columnCount, columns, sheet)
        If columnCount < 1 Then
            column.ErrFlag = 1
            Exit Sub
        End If
        column.ColNum = columns(1)
        column.ColName = sheet.VarList.VarNames(column.ColNum)
        column.NumValues = FormatSettings.FindLastNonEmptyRow(sheet, column.ColNum)
        ' Unlike the mean and contrast columns, one filled row is enough here.
        If column.NumValues < 1 Then
            column.ErrMsg = StringTable.GetResourceString(1260421)
            column.ErrFlag = 1
            Exit Sub
        End If
        ReDim column.Values(column.NumValues)
        ReDim cellValue(1)
        e = 0
        cell.VarNo = column.ColNum
        For k = 1 To column.NumValues
            cell.Row = k
            cellValue(1) = FormatSettings.ReadVariableValue(cell, sheet)
            column.Values(k) = cellValue(1)
            ' The value is stored before it is checked, so after an abort Values holds the rows
            ' read so far, including the rejected one.
            If column.Values(k) = -1.7E+308 Then
                column.ErrMsg = StringTable.GetResourceString(1260530)
                column.ErrFlag = 1
                Exit Sub
            End If
            ' For example, 0.4 passes, while 1.2 or -0.1 stops the read.
            If column.DataRangeFlag = 1 Then
                If column.Values(k) > 1.0R Or column.Values(k) < 0.0R Then
                    column.ErrFlag = 1
                    column.ErrMsg = StringTable.GetResourceString(1260617)
                    Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Computes the power of the single contrast in detail.Con, using group sizes Ni(1..G) with
    ''' total Ni(0), and covariates removed from the error degrees of freedom. SigmaM, SigmaE, F1
    ''' and Delta are filled on the way to ActualPower.
    ''' </summary>
    Private Sub ComputeOneWayPower2(ByRef detail As StatisticsModule.OneWayDetailType)
        Dim b As Double
        Dim d As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim h As Double
        Dim i As Double
        Dim j As Double
        Dim k As Double()
        Dim m As Double
        Dim n As Double()
        Dim o As Double
        Dim r As Double()
        Dim s As Double
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        i = 0.0R
        ReDim n(detail.G)
        ReDim r(detail.G)
        For x = 0 To detail.G
            r(x) = detail.Ni(x)
        Next
        ' When ValidSampleSizes returns 0, power is set to 0 and the other outputs keep their
        ' earlier values.
        If DesignValidator.ValidSampleSizes(detail.G, detail.Ni) = 0 Then
            detail.ActualPower = 0.0R
            Exit Sub
        End If
        s = r(0)
        o = s / detail.G
        For y = 1 To detail.G
            If s > 0 Then
                n(y) = r(y) / s
            Else
                n(y) = 0.0R
            End If
            i = i + n(y) * detail.Mu(y)
        Next
        ReDim k(detail.G)
        detail.SigmaM = 0.0R
        j = 0.0R
        e = 0.0R
        ' j accumulates the contrast value and e sums c²/n; groups of size zero drop out of the
        ' variance term.
        For z = 1 To detail.G
            f = detail.Con.Coef(z)
            j = j + f * detail.Mu(z)
            If detail.Ni(z) > 0 Then
                e = e + f * f / detail.Ni(z)
            End If
        Next
        j = Math.Abs(j)
        e = Math.Sqrt(Math.Abs(e))
        ' SigmaM = |Σcμ| / √(Σc²/n) / √N. With two groups of 10, μ of 10 and 12 and c of 1 and -1:
        ' j = 2, e = √0.2 ≈ 0.447 and √20 ≈ 4.472, giving SigmaM ≈ 1.0.
        detail.SigmaM = j / e / Math.Sqrt(detail.Ni(0))
        ' SDType 0 derives the error SD as SD·√(1 − R2) and also writes it into Se; SDType 1 takes
        ' Se as given; any other value leaves SigmaE as it was.
        Select Case detail.SDType
            Case 0
                h = detail.SD * detail.SD * (1.0R - detail.R2)
                detail.SigmaE = Math.Sqrt(Math.Abs(h))
                detail.Se = detail.SigmaE
            Case 1
                detail.SigmaE = detail.Se
        End Select
        detail.F1 = detail.SigmaM / detail.SigmaE
        b = 1.0R
        ' A single contrast gives 1 numerator degree of freedom; the denominator degrees of
        ' freedom are N − G − NumCovars, for example 20 − 2 − 0 = 18.
        d = s - detail.G - detail.NumCovars
        ' N·F1² reduces to (Σcμ)² / (SigmaE²·Σc²/n). Continuing the example with SD 2 and R2 0:
        ' SigmaE = 2, F1 = 0.5, and Delta = 20·0.25 = 5.
        m = s * detail.F1 * detail.F1
        detail.Delta = m
        f = DistributionFunctions.InverseBetaToF(1.0R - detail.Alpha, b, d)
        ' Power is the upper tail of the noncentral F beyond the cutoff f, which InverseBetaToF
        ' returns at 1 − Alpha with 1 and d degrees of freedom.
        g = 1.0R - DistributionFunctions.NoncentralFCdf(f, b, d, m)
        detail.ActualPower = g
    End Sub
End Module
