''' <summary>
''' Mixed-model pieces: the F test of a linear hypothesis Lβ = 0 with Satterthwaite-type
''' denominator df, the subject sums of the Kenward-Roger adjustment, the R matrix of a repeated
''' permutation, and the two fits of the covariance parameters (Fisher scoring and differential
''' evolution) that end with the design structures and the linear test.
''' </summary>
Module TestStatisticCalculator

    ''' <summary>
    ''' Tests the rows of test.L against the pool's estimates B with covariance CStar (the
    ''' Kenward-Roger matrix, or XvX1 before it is built). F = (Lb)'(LCL')⁻(Lb)/rank. Each principal
    ''' direction l of LCL' gets df 2λ²/(g'·Vc·g) with g_h = l·Pvec(h).CPC·l'; one row uses its df,
    ''' more rows combine them as 2E/(E - rank) with E = Σ ν/(ν - 2). kind 1 (an LS mean) also
    ''' fills Ls.Mean and Ls.SE. Unset results stay -1.7E+308.
    ''' </summary>
    Public Sub EvaluateLinearTest(ByVal kind As Integer, ByRef test As ModelTypes.LinTestType, ByRef pool As MixedModelTypes.MxM_PoolType, ByRef hat As MixedModelTypes.MxM_HatType, ByVal azero As Double, ByVal numPlist As Integer)
        Dim n As Integer = test.L.Nrows, p As Integer = test.L.NCols, i, j, k, h, g, q, numZero As Integer
        Dim c(,) As Double = If(pool.Hy.CStar IsNot Nothing, pool.Hy.CStar, pool.XvX1)
        Dim lc(,), inv(,), vals(), vecs(,) As Double, lcl(n, n), lb(n), l(p), gv(numPlist) As Double
        Dim det, f, v, nu, e, minNu As Double
        test.F.Value = -1.7E+308 : test.F.NumDF = 0 : test.F.DenDF = -1.7E+308 : test.F.ProbLevel = -1.7E+308
        If n < 1 Or p < 1 Or c Is Nothing Or pool.B Is Nothing Then Exit Sub
        MixedModelEngine.CheckEstimability(test.L, hat)
        MatrixPrinter.MultiplyMatricesAccumulate(0, n, p, p, test.L.X, c, lc)
        For i = 1 To n
            For j = 1 To n
                For k = 1 To p
                    lcl(i, j) += lc(i, k) * test.L.X(j, k)
                Next
            Next
            For k = 1 To p
                lb(i) += test.L.X(i, k) * pool.B(k)
            Next
        Next
        If kind = 1 Then test.Ls.Mean = lb(1) : test.Ls.SE = Math.Sqrt(Math.Abs(lcl(1, 1)))
        MatrixPrinter.InvertAndRank(0, lcl, inv, n, det, numZero, azero)
        q = n - numZero
        test.L.Rank = q
        If q < 1 Then Exit Sub
        For i = 1 To n
            For j = 1 To n
                f += lb(i) * inv(i, j) * lb(j)
            Next
        Next
        f /= q
        MatrixPrinter.EigenDecompose(n, 1, lcl, vals, vecs)
        minNu = Double.MaxValue
        For k = 1 To q
            For j = 1 To p
                l(j) = 0
                For i = 1 To n
                    l(j) += vecs(i, k) * test.L.X(i, j)
                Next
            Next
            v = 0
            If pool.Hy.Vc IsNot Nothing And numPlist > 0 Then
                For h = 1 To numPlist
                    gv(h) = 0
                    If pool.Hy.Pvec(h).CPC IsNot Nothing Then
                        For i = 1 To p
                            For j = 1 To p
                                gv(h) += l(i) * pool.Hy.Pvec(h).CPC(i, j) * l(j)
                            Next
                        Next
                    End If
                Next
                For h = 1 To numPlist
                    For g = 1 To numPlist
                        v += gv(h) * pool.Hy.Vc(h, g) * gv(g)
                    Next
                Next
            End If
            nu = If(v > 0, 2.0# * vals(k) * vals(k) / v, 1000000.0#)
            minNu = Math.Min(minNu, nu)
            If nu > 2 Then e += nu / (nu - 2.0#)
        Next
        test.F.Value = f
        test.F.NumDF = q
        If q = 1 Then
            test.F.DenDF = minNu
        ElseIf e > q Then
            test.F.DenDF = 2.0# * e / (e - q)
        Else
            test.F.DenDF = minNu
        End If
        test.F.ProbLevel = 1.0# - DistributionFunctions.FDistributionCdf(f, q, test.F.DenDF)
    End Sub

    Public Sub ComputeTest(ByVal kind As Integer, ByRef test As ModelTypes.LinTestType, ByRef pool As MixedModelTypes.MxM_PoolType, ByRef hat As MixedModelTypes.MxM_HatType, ByVal azero As Double, ByVal numPlist As Integer)
        EvaluateLinearTest(kind, test, pool, hat, azero, numPlist)
    End Sub

    Public Sub ComputeTestStatistic(ByVal kind As Integer, ByRef test As ModelTypes.LinTestType, ByRef pool As MixedModelTypes.MxM_PoolType, ByRef hat As MixedModelTypes.MxM_HatType, ByVal azero As Double, ByVal numPlist As Integer)
        EvaluateLinearTest(kind, test, pool, hat, azero, numPlist)
    End Sub

    ''' <summary>
    ''' dV/dθ_h (g = 0) or d²V/dθ_h dθ_g for subject s, built as in MixedModelReports.ComputeDerivatives:
    ''' random-effect parameters (CType 0) from the Z matrices, repeated parameters from the
    ''' derivative slots of the pool's R elements.
    ''' </summary>
    Private Function DerivativeMatrix(ByRef model As MixedModelTypes.MxM_Type, ByVal poolIdx As Integer, ByVal s As Integer, ByVal h As Integer, ByVal g As Integer, ByRef zMats(,) As MatrixPrinter.MatrixType) As Double(,)
        Dim ni As Integer = model.Subject(s).N, i, j, r2, grp, rc, rs As Integer
        Dim d(ni, ni) As Double
        If g = 0 And model.PList(h).CType_Renamed = 0 Then
            With zMats(model.PList(h).Component, model.PList(h).Parm)
                For i = 1 To ni
                    For j = 1 To ni
                        d(i, j) = .X(i, j)
                    Next
                Next
            End With
            Return d
        End If
        If model.PList(h).CType_Renamed = 0 Then Return d
        If g > 0 Then
            If model.PList(h).CType_Renamed <> model.PList(g).CType_Renamed Or model.PList(h).Component <> model.PList(g).Component Or model.PList(h).grp <> model.PList(g).grp Then Return d
        End If
        For i = 1 To ni
            For j = i To ni
                If model.Subject(s).Perm(i) = model.Subject(s).Perm(j) Then
                    For r2 = 1 To model.NumRepeated
                        grp = model.Pool(poolIdx).Perm(model.Subject(s).Perm(i)).Grp(r2)
                        With model.Pool(poolIdx).ParmR(r2).Grp(grp).V(i, j)
                            For rc = 1 To 3
                                If h = .Parm(rc).PListId Then
                                    If g = 0 Then
                                        d(i, j) += .D(0, rc)
                                    Else
                                        For rs = 1 To 3
                                            If g = .Parm(rs).PListId Then d(i, j) += .D(rc, rs)
                                        Next
                                    End If
                                End If
                            Next
                        End With
                    Next
                End If
                d(j, i) = d(i, j)
            Next
        Next
        Return d
    End Function

    ''' <summary>
    ''' Adds subject s to the Kenward-Roger sums of the pool: Pvec(h).P gets -X'V⁻¹V_hV⁻¹X,
    ''' Pmat(h, g).Q gets X'V⁻¹V_hV⁻¹V_gV⁻¹X and Pmat(h, g).S gets X'V⁻¹V_hgV⁻¹X, with V_h and V_hg
    ''' the first and second derivatives of V. Hy.V1 and Hy.V1X must hold V⁻¹ and V⁻¹X of the subject.
    ''' </summary>
    Public Sub AccumulateSubjectDerivatives(ByVal s As Integer, ByVal poolIdx As Integer, ByRef model As MixedModelTypes.MxM_Type, ByRef sdata As MixedModelTypes.MxM_SDataType, ByRef zMats(,) As MatrixPrinter.MatrixType)
        Dim ni As Integer = model.Subject(s).N, nX As Integer = model.MdlF.NumXs, np As Integer = model.NumPlist, h, g As Integer
        Dim b(np)(,) As Double, d(,), t(,), u(,) As Double
        With model.Pool(poolIdx).Hy
            For h = 1 To np
                d = DerivativeMatrix(model, poolIdx, s, h, 0, zMats)
                MatrixPrinter.MultiplyMatricesAccumulate(0, ni, ni, nX, d, .V1X, b(h))
                MatrixPrinter.MultiplyMatricesAccumulate(1, ni, nX, nX, .V1X, b(h), t)
                MatrixPrinter.AddScaled(nX, nX, -1.0#, t, .Pvec(h).P)
            Next
            For h = 1 To np
                MatrixPrinter.MultiplyMatricesAccumulate(0, ni, ni, nX, .V1, b(h), u)
                For g = 1 To np
                    MatrixPrinter.MultiplyMatricesAccumulate(1, ni, nX, nX, b(g), u, t)
                    MatrixPrinter.AddScaled(nX, nX, 1.0#, t, .Pmat(g, h).Q)
                    d = DerivativeMatrix(model, poolIdx, s, h, g, zMats)
                    MatrixPrinter.SandwichProduct(1, ni, nX, .V1X, d, t)
                    MatrixPrinter.AddScaled(nX, nX, 1.0#, t, .Pmat(h, g).S)
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Adds the R matrix of one repeated group to the R matrix of a permutation (perm is the pool's
    ''' permutation record, read through its RMat). Pattern 1 is diagonal, so only its diagonal is added.
    ''' </summary>
    Public Sub FillPatternRMatrix(ByVal rDim As Integer, ByVal pattern As Integer, ByRef perm As Object, ByRef grp As MixedModelTypes.MxM_RpGrpType)
        Dim rm(,) As Double = perm.RMat, i, j As Integer
        For i = 1 To rDim
            For j = 1 To rDim
                If pattern <> 1 Or i = j Then rm(i, j) += grp.RMat(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fisher scoring: from the starting values, each step sets the parameters to Vc·gradient as
    ''' ComputeHessianAndWarnings gives them with hessType 0 (the inverse information times the
    ''' quadratic terms), until the likelihood changes by no more than Nr.Azero or MaxFSIters steps.
    ''' </summary>
    Public Sub RunStandardSolution(ByRef model As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        Dim it As Integer, last As Double, theta() As Double = Nothing
        MixedModelEngine.FitMixedModel(model)
        model.InFlag = 0
        MixedModelEngine.EvaluatePoolCandidate(0, model, panel)
        last = model.Pool(0).Likelihood
        For it = 1 To Math.Max(1, model.Nr.MaxFSIters)
            If Not ScoringStep(model, panel, theta) Then Exit For
            If Math.Abs(Evaluate(model, panel, theta) - last) <= model.Nr.Azero Then Exit For
            last = model.Pool(0).Likelihood
        Next
        FinishSolution(model, panel)
    End Sub

    ''' <summary>
    ''' Differential evolution over the covariance parameters: a population of NumIndPerParm
    ''' members per parameter (at least 4) spread around one scoring step from the starting values;
    ''' each member is challenged by best + Mutate·(a - b), taken coordinate-wise with probability
    ''' Inheritance, and replaced when the challenger's likelihood is higher. It stops after MaxIters
    ''' generations, or from MinIters on once the likelihoods span no more than MinObj.
    ''' </summary>
    Public Sub RunAlternateSolution(ByRef model As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        Dim np As Integer = model.NumPlist, size, gen, i, h, a, b, best As Integer
        Dim theta() As Double = Nothing, trial(np) As Double, f As Double
        MixedModelEngine.FitMixedModel(model)
        model.InFlag = 0
        MixedModelEngine.EvaluatePoolCandidate(0, model, panel)
        If ScoringStep(model, panel, theta) Then
            size = Math.Max(4, model.DE.NumIndPerParm * np)
            Dim pop(size, np), fit(size) As Double
            For i = 1 To size
                For h = 1 To np
                    pop(i, h) = theta(h) * If(i = 1, 1.0#, 0.5 + RandomSource.NextUniform())
                    trial(h) = pop(i, h)
                Next
                fit(i) = Evaluate(model, panel, trial)
            Next
            For gen = 1 To Math.Max(1, model.DE.MaxIters)
                best = 1
                For i = 2 To size
                    If fit(i) > fit(best) Then best = i
                Next
                For i = 1 To size
                    MixedModelReports.PickTwoDistinctIndices(size, i, best, a, b)
                    For h = 1 To np
                        If RandomSource.NextUniform() < model.DE.Inheritance Then trial(h) = pop(best, h) + model.DE.Mutate * (pop(a, h) - pop(b, h)) Else trial(h) = pop(i, h)
                    Next
                    f = Evaluate(model, panel, trial)
                    If f > fit(i) Then
                        fit(i) = f
                        For h = 1 To np
                            pop(i, h) = trial(h)
                        Next
                    End If
                Next
                If gen >= model.DE.MinIters AndAlso fit.Skip(1).Max() - fit.Skip(1).Min() <= model.DE.MinObj Then Exit For
            Next
            best = 1
            For i = 2 To size
                If fit(i) > fit(best) Then best = i
            Next
            For h = 1 To np
                trial(h) = pop(best, h)
            Next
            Evaluate(model, panel, trial)
        End If
        FinishSolution(model, panel)
    End Sub

    ''' <summary>One scoring step from pool 0: theta = Vc·gradient. False when the likelihood is in trouble.</summary>
    Private Function ScoringStep(ByRef model As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm, ByRef theta() As Double) As Boolean
        Dim np As Integer = model.NumPlist, h, g As Integer
        MixedModelEngine.ComputeHessianAndWarnings(0, 0, model, panel)
        If model.Pool(0).LikeTrouble = 1 Or np < 1 Then Return False
        ReDim theta(np)
        For h = 1 To np
            For g = 1 To np
                theta(h) += model.Pool(0).Hy.Vc(h, g) * model.Pool(0).Hy.Gradient(g)
            Next
        Next
        Return True
    End Function

    ''' <summary>Loads theta as the trial values of pool 0 and returns the likelihood there.</summary>
    Private Function Evaluate(ByRef model As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm, ByRef theta() As Double) As Double
        model.Pool(0).T = CType(theta.Clone(), Double())
        model.InFlag = 1
        MixedModelEngine.EvaluatePoolCandidate(0, model, panel)
        If model.Pool(0).GOkay = 0 Or model.Pool(0).ROKay = 0 Or Double.IsNaN(model.Pool(0).Likelihood) Then Return -1.0E+20
        Return model.Pool(0).Likelihood
    End Function

    Private Sub FinishSolution(ByRef model As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        MixedModelEngine.ComputeHessianAndWarnings(0, 0, model, panel)
        MixedModelEngine.BuildDesignStructures(0, model, panel)
        MixedModelEngine.SetupLinearTests(model, panel)
    End Sub

End Module
