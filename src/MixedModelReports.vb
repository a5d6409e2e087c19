''' <summary>
''' Builds, fills and checks the parameter structures of a mixed model with fixed effects,
''' random-effect G matrices and repeated-measures R matrices, and sets up the contrasts and tests
''' of its terms. BuildGMatrices lists each random group's variance and covariance parameters, and
''' InitializePool then reads those counts to size Pool(0), its R patterns and the
''' subject-to-permutation map. ComputeRandomPool unpacks a flat parameter vector into a pool entry
''' and checks G, then R through ValidatePool, while CopyGroupStructures turns stored G parameters
''' back into matrices. TransformParameter's kind codes link these steps, and ComputeDerivatives
''' adds one subject's share of the derivative sums into the pool.
''' </summary>
Module MixedModelReports

    ''' <summary>
    ''' Handles each term made only of class variables. It sizes the term's test array by test count
    ''' and covariate combination, then for each column builds the contrasts, computes the statistic
    ''' against Pool(0), logs a note to the panel and writes the one- or two-variable approximate F
    ''' tests.
    ''' </summary>
    Public Sub RunTermTests(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)

        Dim p, NumCols As Integer
        Dim StringLine As String
        Dim j, testCount As Integer

        ' A ShowComp of 0 turns the whole run off, so nothing is dimensioned or logged.
        If MxM.ShowComp = 0 Then Exit Sub

        ' NumCols is the number of covariate combinations. At 0, a single column at index 0 is
        ' used; otherwise columns 1 to NumCols are used and column 0 stays empty.
        NumCols = MxM.MdlF.COV.NumCombos

        For p = 1 To MxM.MdlF.NumTerms

            ' Terms with no variables, or with any continuous variable, get no tests here.
            If (MxM.MdlF.Terms(p).NumVars > 0) And (MxM.MdlF.Terms(p).V.NumContinuousVars = 0) Then

                Call DataFileUtils.ReleaseCalcBuffers()

                'Minor setups for main effects
                Call TestBuilder.SetupTermTestInfo(p, MxM)

                'Find how many tests are to be set up
                testCount = MxM.MdlF.Terms(p).TestInfo.NumTests

                'Dimension test array
                ReDim MxM.MdlF.Terms(p).Test(testCount, NumCols)

                Dim cNumDetails As Integer
                Dim g As Integer

                'Loop over covariate levels
                If NumCols = 0 Then
                    j = 0
                Else
                    j = 1
                End If
                ' j picks the first column. It is 0 when there are no covariate combinations, so
                ' the loop still runs once; with NumCols = 3 it runs columns 1, 2 and 3.
                For cNumDetails = j To NumCols

                    'initialize number of tests
                    g = 0

                    'Find number of non-zero covariates
                    Dim v As Integer
                    v = MxM.MdlF.Terms(p).NumVars
                    ' g starts at 0 for each column and is passed with the term's variable count
                    ' to SetTestContrasts; the test at slot g is then stamped below.
                    Call TestBuilder.SetTestContrasts(v, g, cNumDetails, p, MxM.MdlF)

                    ' Every test built here starts with a Bonferroni count of 1 and the model's
                    ' alpha.
                    With MxM.MdlF.Terms(p).Test(g, cNumDetails)
                        .Ls.Alpha = MxM.Alpha
                        .NumBonferroni = 1
                        .Name = MxM.MdlF.Terms(p).NameCase
                    End With

                    'Setup detailed test (actually just level 1, replicated for others in macro)
                    Call TestStatisticCalculator.ComputeTestStatistic(0, MxM.MdlF.Terms(p).Test(g, cNumDetails), MxM.Pool(0), MxM.Hat, MxM.Azero, MxM.NumPlist)

                    ' NumTests is overwritten from g at each stage, so the value left after the
                    ' column loop comes from the last column.
                    MxM.MdlF.Terms(p).TestInfo.NumTests = g

                    ' One progress line per term and column goes to the notes box, carrying the
                    ' simulation number and g.
                    StringLine = "Test list buildup ... SimObs:" & MxM.SimNo & " Term:" & MxM.MdlF.Terms(p).NameCase & " Test:" & g
                    Call RtfFormatting.AppendText(Panel.RichTextBox_Notes, StringLine)

                    'Do Approximate F for main effects
                    If MxM.MdlF.Terms(p).TestInfo.NumVars = 1 Then

                        ' V1 = 1 tells the single-variable writer which variable position to test.
                        MxM.MdlF.Terms(p).TestInfo.V1 = 1
                        Call TestBuilder.WriteSingleVarTests(g, cNumDetails, p, MxM, Panel)
                        MxM.MdlF.Terms(p).TestInfo.NumTests = g

                    ElseIf MxM.MdlF.Terms(p).TestInfo.NumVars = 2 Then

                        'Do Approximate F for first 2-way interaction (if a shorter-named 2way exists)
                        g = 0
                        ' The two-variable case writes the interaction twice with the variable
                        ' order swapped. The first write uses V1 = 2, V2 = 1 and its line is
                        ' hidden through SkipLine; the second uses V1 = 1, V2 = 2. g is restarted
                        ' at 0 before the first write.
                        MxM.MdlF.Terms(p).TestInfo.V1 = 2
                        MxM.MdlF.Terms(p).TestInfo.V2 = 1
                        Call TestBuilder.WriteTwoVarTests(g, cNumDetails, p, MxM, Panel)

                        'Skip line of anova table for the approximate 2way
                        MxM.MdlF.Terms(p).Test(g, cNumDetails).SkipLine = 1

                        'Attempt to setup shorter-named interaction, if one exists
                        MxM.MdlF.Terms(p).TestInfo.V1 = 1
                        MxM.MdlF.Terms(p).TestInfo.V2 = 2
                        Call TestBuilder.WriteTwoVarTests(g, cNumDetails, p, MxM, Panel)
                        ' NumTests takes whatever g holds after the second write.
                        MxM.MdlF.Terms(p).TestInfo.NumTests = g

                    End If

                Next cNumDetails

            End If
        Next p

    End Sub

    ''' <summary>
    ''' Intialize Pool(Centry) model
    ''' </summary>
    Public Sub ComputeRandomPool(ByRef Centry As Integer, ByRef MxM As MixedModelTypes.MxM_Type, ByRef BoundedTheta() As Double)

        ' Unpacks BoundedTheta into Pool(Centry) with a single index i that walks it in a fixed
        ' order. For each random group and level it reads G variances, then G covariances;
        ' afterwards it reads R variances and correlations for each repeated factor and group. The
        ' vector is read from index 1, and its layout must follow this order or values land on the
        ' wrong parameters.
        Dim cTheta As Double
        Dim r1, r2, g, i, j As Integer
        Dim g1(,), g2(,) As Double
        Dim guId1, guId2, numZero As Integer
        Dim determ As Double
        Dim Grp_r As Object

        ' Both flags start at 1, and only the checks below and in ValidatePool clear them.
        MxM.Pool(Centry).GOkay = 1
        MxM.Pool(Centry).ROKay = 1

        'Initialize counter to obtain from BoundedTheta() value
        i = 0

        'Intialize G Matrices
        For g = 1 To MxM.NumRandom
            ' Each level j consumes its own block of parameters. With 2 levels, 2 variances and 1
            ' covariance, a group uses 3 entries per level, 6 in all.
            For j = 1 To MxM.GR(g).NumGrpLevels
                ' g1 is rebuilt for each level, sized by the count of diagonal parameters and
                ' indexed by each term's GUid.
                ReDim g1(MxM.GR(g).NumGUDiag, MxM.GR(g).NumGUDiag)

                'Set Variances--for groups
                For r1 = 1 To MxM.GR(g).NumGU

                    ' Only single-term parameters are variances; two-term entries are covariances,
                    ' handled below.
                    If MxM.GR(g).GU(r1).NumTrms = 1 Then
                        i = i + 1

                        'set parameter estimate
                        cTheta = TransformParameter(2, 1, BoundedTheta(i))

                        'set parmG id
                        guId1 = MxM.GR(g).GU(r1).Trm(1).GUid

                        ' ParmG keeps the log of the value. BoundedTheta = 4 stores ln 4 ≈ 1.386,
                        ' and the exp back into g1 gives 4 again.
                        MxM.Pool(Centry).GR(g).Grp(j).ParmG(guId1) = cTheta

                        'set covariance matrix of random variables
                        g1(guId1, guId1) = TransformParameter(2, 0, cTheta)
                    End If
                Next

                'Set Covariances--for groups (for unstructured matrices)
                If MxM.GR(g).OffDiag = 1 Then

                    'Loop over number of g parameters
                    For r1 = 1 To MxM.GR(g).NumGU

                        ' Covariances use the parameter's own index r1 as their ParmG slot, while
                        ' variances use the GUid.
                        If MxM.GR(g).GU(r1).NumTrms = 2 Then

                            guId1 = MxM.GR(g).GU(r1).Trm(1).GUid
                            guId2 = MxM.GR(g).GU(r1).Trm(2).GUid

                            ' With CorrPositive set, kind 4 turns a negative value into 0.00001
                            ' and keeps others; otherwise kind 3 passes the value through
                            ' unchanged.
                            If MxM.CorrPositive <> 0 Then
                                i = i + 1
                                cTheta = TransformParameter(4, 1, BoundedTheta(i))
                                MxM.Pool(Centry).GR(g).Grp(j).ParmG(r1) = cTheta
                            Else
                                i = i + 1
                                cTheta = TransformParameter(3, 1, BoundedTheta(i))
                                MxM.Pool(Centry).GR(g).Grp(j).ParmG(r1) = cTheta
                            End If

                            'set covariance matrix of random variables
                            g1(guId1, guId2) = cTheta
                            ' Writing both triangle entries keeps g1 symmetric for the inversion
                            ' below.
                            g1(guId2, guId1) = g1(guId1, guId2)
                        End If
                    Next

                End If

                ' The level starts as accepted, and only the determinant test can clear it.
                MxM.Pool(Centry).GR(g).Grp(j).GOkay = 1

                'Test G positive definite
                If MxM.GR(g).OffDiag = 1 Then
                    ' Only groups with covariances are inverted. A negative determ marks this level
                    ' and the whole pool as failed.
                    Call MatrixPrinter.InvertAndRank(0, g1, g2, MxM.GR(g).NumGUDiag, determ, numZero, MxM.Azero)

                    ' A zero determinant passes this check; only a strictly negative one fails.
                    If determ < 0 Then
                        MxM.Pool(Centry).GR(g).Grp(j).GOkay = 0
                        MxM.Pool(Centry).GOkay = 0
                    End If
                End If

                If MxM.Pool(Centry).GR(g).Grp(j).GOkay = 0 Then MxM.Pool(Centry).GOkay = 0

            Next j
        Next g

        ' R parameters are unpacked only when every G level passed. On failure the rest of
        ' BoundedTheta is not read and ROKay stays 1 from above.
        If MxM.Pool(Centry).GOkay = 0 Then Exit Sub

        For r1 = 1 To MxM.NumRepeated

            ' Each repeated factor r1 has NGrps groups, and each group takes NDiag variances, then
            ' NCorr correlations, from BoundedTheta.
            For Grp_r = 1 To MxM.Pool(Centry).ParmR(r1).NGrps

                ' Every R group is sized by NTmU.
                MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).RDim = MxM.NTmU

                'Diagonal Elements
                For r2 = 1 To MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).NDiag
                    i = i + 1
                    ' R variances are stored in log form through kind 2, as G variances are.
                    MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).Diag(r2) = TransformParameter(2, 1, BoundedTheta(i))
                Next

                'Off diagonal elements
                If MxM.CorrPositive <> 0 Then
                    For r2 = 1 To MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).NCorr
                        i = i + 1
                        ' With CorrPositive set, correlations go through kind 1, log(p/(1-p)), so
                        ' 0.75 becomes ln 3 ≈ 1.099; otherwise kind 0 maps c to log((1+c)/(1-c)).
                        MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).Corr(r2) = TransformParameter(1, 1, BoundedTheta(i))
                    Next
                Else
                    For r2 = 1 To MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).NCorr
                        i = i + 1
                        MxM.Pool(Centry).ParmR(r1).Grp(Grp_r).Corr(r2) = TransformParameter(0, 1, BoundedTheta(i))
                    Next
                End If

                'Pattern R matrix
                Call MixedModelBuilder.BuildRepeatedMatrix(MxM.CorrPositive, MxM.Pool(Centry).ParmR(r1).Grp(Grp_r), MxM.NTmU, MxM.TmU)

            Next

        Next r1

        'Create R matrices by group patterns
        Call ValidatePool(MxM.Pool(Centry))

    End Sub

    ''' <summary>
    ''' Initialize model for person w/ index s, and setup Hy and all derivative matrices
    ''' </summary>
    Public Sub ComputeDerivatives(ByRef Centry As Integer, ByRef pEntry As Integer, ByRef s As Integer, ByRef MxM As MixedModelTypes.MxM_Type, ByRef SData As MixedModelTypes.MxM_SDataType, ByRef CondI(,) As MatrixPrinter.MatrixType)

        ' Adds subject s's share to the derivative sums held in Pool(Centry).Hy: first-derivative
        ' terms for each parameter h, then second-derivative and cross terms for each pair (h, g).
        ' Every Hy accumulator is updated with +=, -= or AddScaled, so calls over several subjects
        ' sum their contributions. The per-subject products live in the SData2 scratch copy.
        Dim Ni, numX, InInt As Integer
        Dim g, h, Component, ParmId, parmType, r2, Grp_r, TmUi, TmUj, PermI, PermJ, GmUi, GmUj As Integer
        Dim rc, InR As Integer
        Dim Coef, TrVal As Double
        Dim TempMat(,), TempMat2(,), TempMat3(,), Hdrs3(,) As Double
        Dim TraceMat1(,), TraceMat2(,), CrossMat1(,), CrossMat2(,) As Double
        Dim SData2 As MixedModelTypes.MxM_SData2Type

        '---------------------------------------------------------------------------
        'Setup appropriate variance-covariance matrices at each level of all terms
        '---------------------------------------------------------------------------
        Ni = MxM.Subject(s).N

        ' SData2 is a clone of Hy, so its Pvec and Pmat matrices can be overwritten per subject
        ' while the running totals in Hy are updated separately.
        SData2 = CType(MxM.Pool(Centry).Hy.Clone, MixedModelTypes.MxM_SData2Type)

        'Get total number of X fixed effects
        numX = MxM.MdlF.NumXs

        'Setup design matrix of variables measured on subject
        Call SettingsLoader.ComputeResiduals(MxM.Pool(Centry), SData)

        'Setup reduced design matrix of variables measured on subject (at given covariate level)
        Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, numX, numX, SData.Xi, MxM.Pool(Centry).Hy.C, SData.XCi)

        'Define derivative matrices for each parameter
        For h = 1 To MxM.NumPlist

            'Initialize 
            ReDim TempMat(Ni, Ni)

            ' parmType 0 takes its derivative matrix straight from CondI(Component, Parm), such as
            ' the matrices BuildZMatrices fills. Any other type builds it from the derivative
            ' entries of the R elements.
            parmType = MxM.PList(h).CType_Renamed
            If parmType = 0 Then  'Fixed Effect in mean
                'if fixed effect in mean, derivatives are supplied in contrast codes
                Component = MxM.PList(h).Component
                ParmId = MxM.PList(h).Parm
                With CondI(Component, ParmId)
                    For GmUi = 1 To Ni
                        For GmUj = 1 To Ni
                            TempMat(GmUi, GmUj) = .X(GmUi, GmUj)
                        Next
                    Next
                End With
            Else  'Random Effects
                'Scan R parameters to see if sigma parmater appears in i,j th element
                With MxM.Subject(s)
                    ' Only pairs of observations in the same permutation share R elements; pairs
                    ' across permutations stay zero.
                    For GmUi = 1 To Ni
                        TmUi = .Tmi(GmUi)
                        PermI = .Perm(GmUi)
                        ' Only the upper triangle is scanned and then mirrored, which keeps
                        ' TempMat symmetric.
                        For GmUj = GmUi To Ni
                            TmUj = .Tmi(GmUj)
                            PermJ = .Perm(GmUj)
                            If PermI = PermJ Then
                                For r2 = 1 To MxM.NumRepeated
                                    Grp_r = MxM.Pool(Centry).Perm(PermI).Grp(r2)
                                    With MxM.Pool(Centry).ParmR(r2).Grp(Grp_r).V(GmUi, GmUj)
                                        ' Each R element depends on up to three parameter slots.
                                        ' Its D(0, k) entry is added when slot k maps to parameter
                                        ' h.
                                        If h = .Parm(1).PListId Then
                                            TempMat(GmUi, GmUj) = TempMat(GmUi, GmUj) + .D(0, 1)
                                        End If
                                        If h = .Parm(2).PListId Then
                                            TempMat(GmUi, GmUj) = TempMat(GmUi, GmUj) + .D(0, 2)
                                        End If
                                        If h = .Parm(3).PListId Then
                                            TempMat(GmUi, GmUj) = TempMat(GmUi, GmUj) + .D(0, 3)
                                        End If
                                    End With
                                Next
                            End If
                            TempMat(GmUj, GmUi) = TempMat(GmUi, GmUj)
                        Next
                    Next
                End With
            End If

            'Calculate Vi Matrix for this parameter
            Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, MxM.Pool(Centry).Hy.V1, TempMat, SData2.Pvec(h).VVr)

            'Calculate V2r Matrix for this parameter
            Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, SData2.Pvec(h).VVr, MxM.Pool(Centry).Hy.V1, SData2.Pvec(h).VVrV)

            'Define Design Matrix for each parameter
            Call MatrixPrinter.MultiplyMatricesAccumulate(1, Ni, numX, Ni, SData.XCi, SData2.Pvec(h).VVrV, TempMat2)

            'Setup yHatDi'Q'(y-xb)
            Call MatrixPrinter.MultiplyMatricesAccumulate(0, numX, Ni, 1, TempMat2, SData.EI, SData2.Pvec(h).H2r)

            'H2r = d(mui)/d(Th(h)) n by 1
            Call MatrixPrinter.AddScaled(numX, 1, 1.0R, SData2.Pvec(h).H2r, MxM.Pool(Centry).Hy.Pvec(h).H2r)

            'Setup Hdr3 = [d[Vr(Theta(h))i)/d Theta(h)]x][D_Xi] 'symmetric
            Call MatrixPrinter.MultiplyMatricesAccumulate(0, numX, Ni, numX, TempMat2, SData.XCi, SData2.Pvec(h).H3r)

            ' TempMat2 is the numX by Ni product of XCi with V1·dV·V1. H2r sums TempMat2 times the
            ' residual EI (numX by 1), and H3r sums TempMat2 times XCi (numX by numX).
            Call MatrixPrinter.AddScaled(numX, numX, 1.0R, SData2.Pvec(h).H3r, MxM.Pool(Centry).Hy.Pvec(h).H3r)

            ' G1 gathers the trace of V1·dV over subjects, and G2 subtracts the quadratic form
            ' e'·V1·dV·V1·e built in the next two lines.
            MxM.Pool(Centry).Hy.Pvec(h).G1 += MatrixPrinter.ComputeTrace(Ni, SData2.Pvec(h).VVr)

            'Get Components of Hdrs3
            Call MatrixPrinter.MultiplyMatricesAccumulate(1, Ni, 1, Ni, SData.EI, SData2.Pvec(h).VVrV, TempMat3)
            ' Hdrs3 is 1 by 1, so its single element is the scalar quadratic form.
            Call MatrixPrinter.MultiplyMatricesAccumulate(0, 1, Ni, 1, TempMat3, SData.EI, Hdrs3)

            ' With e = (1, 2) and V1·dV·V1 equal to the identity, Hdrs3(1,1) = 5 and G2 drops by
            ' 5.
            MxM.Pool(Centry).Hy.Pvec(h).G2 -= Hdrs3(1, 1)
        Next h

        '---------------------------------------------------------------------------
        '   Define terms for Q-R and R-R derivative
        '---------------------------------------------------------------------------
        For h = 1 To MxM.NumPlist
            'Initialize Derivatives of Cross-Product Terms
            For g = 1 To MxM.NumPlist

                'Set up Vi Matrix
                ReDim TempMat(Ni, Ni)

                'Do h, g xterms only
                InInt = 0

                'Exclude derivatives of random effects from same group
                If MxM.PList(h).CType_Renamed = MxM.PList(g).CType_Renamed Then
                    ' InInt = 0 only when h and g share type, component and group; only such pairs
                    ' get a second derivative from shared R elements. Every other pair keeps
                    ' TempMat at zero, but the product terms below are still accumulated for it.
                    If MxM.PList(h).Component = MxM.PList(g).Component Then
                        If MxM.PList(h).grp <> MxM.PList(g).grp Then InInt = 1
                    Else
                        InInt = 1
                    End If
                Else
                    InInt = 1
                End If

                ' Second derivatives are built only for non-zero types, so for type 0 pairs
                ' TempMat stays zero.
                If (InInt = 0) AndAlso (MxM.PList(h).CType_Renamed <> 0) Then

                    'scan r parameters to see if sigma parmater appears in i,j th element
                    With MxM.Subject(s)
                        For GmUi = 1 To Ni
                            TmUi = .Tmi(GmUi)
                            PermI = .Perm(GmUi)
                            For GmUj = GmUi To Ni
                                TmUj = .Tmi(GmUj)
                                PermJ = .Perm(GmUj)
                                If PermI = PermJ Then
                                    For r2 = 1 To MxM.NumRepeated
                                        Grp_r = MxM.Pool(Centry).Perm(PermI).Grp(r2)
                                        With MxM.Pool(Centry).ParmR(r2).Grp(Grp_r).V(GmUi, GmUj)
                                            For rc = 1 To 3
                                                ' D(rc, InR) is the element's entry for the slot
                                                ' pair (rc, InR). It is added for every slot pair
                                                ' that maps to (h, g).
                                                If h = .Parm(rc).PListId Then
                                                    For InR = 1 To 3
                                                        If g = .Parm(InR).PListId Then
                                                            TempMat(GmUi, GmUj) = TempMat(GmUi, GmUj) + .D(rc, InR)
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        End With
                                        ' The mirror sits inside the r2 loop, so each repeated
                                        ' factor's addition reaches both triangles without
                                        ' doubling the diagonal.
                                        If GmUi <> GmUj Then TempMat(GmUj, GmUi) = TempMat(GmUi, GmUj)
                                    Next
                                End If
                            Next
                        Next
                    End With
                End If

                '   Compute Vi matrix for vHrs1
                Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, MxM.Pool(Centry).Hy.V1, TempMat, SData2.Pmat(h, g).VVrs)

                'Calculate V2r Matrix for this parameter
                Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, SData2.Pmat(h, g).VVrs, MxM.Pool(Centry).Hy.V1, SData2.Pmat(h, g).VVrsV)

                'Calculate V1r Matrix for this parameter
                Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, SData2.Pvec(h).VVr, SData2.Pvec(g).VVr, SData2.Pmat(h, g).VVrVVs)

                'Calculate V2r Matrix UseForTraces for this parameter
                Call MatrixPrinter.MultiplyMatricesAccumulate(0, Ni, Ni, Ni, SData2.Pmat(h, g).VVrVVs, MxM.Pool(Centry).Hy.V1, SData2.Pmat(h, g).VVrVVsV)

                '   Get Trace of V1r Matrices for this parameter
                Call MatrixPrinter.SandwichProduct(1, Ni, 1, SData.EI, SData2.Pmat(h, g).VVrVVsV, TraceMat1)

                '   Setup Trace V1s*V2r
                Call MatrixPrinter.SandwichProduct(1, Ni, 1, SData.EI, SData2.Pmat(h, g).VVrsV, TraceMat2)

                '   setup Hrs2[h,g]: = d(Trace(VrV1s))/d(Theta(h),Theta(g))
                MxM.Pool(Centry).Hy.Pmat(h, g).Hrs2(1, 1) = MxM.Pool(Centry).Hy.Pmat(h, g).Hrs2(1, 1) + 2.0R * TraceMat1(1, 1) - TraceMat2(1, 1)

                '       Setup Trace V1rs*V2r TraceVinvVrVinvVs here
                MxM.Pool(Centry).Hy.Pmat(h, g).H1rs += MatrixPrinter.ComputeTrace(Ni, SData2.Pmat(h, g).VVrs)

                'Subtract Trace(VrVs) matrix d2r/(thetah thetag)
                TrVal = CDbl(MatrixPrinter.ComputeTrace(Ni, SData2.Pmat(h, g).VVrVVs))

                ' TrVVrVVs keeps the plain trace of V1·dVh·V1·dVg, which H1rs also subtracts after
                ' adding the trace of V1·d2V. Hrs2 grows by 2·TraceMat1 - TraceMat2, so 0.3 and
                ' 0.1 add 0.5.
                MxM.Pool(Centry).Hy.Pmat(h, g).TrVVrVVs = MxM.Pool(Centry).Hy.Pmat(h, g).TrVVrVVs + TrVal

                MxM.Pool(Centry).Hy.Pmat(h, g).H1rs = MxM.Pool(Centry).Hy.Pmat(h, g).H1rs - TrVal

                ' CrossMat1 and CrossMat2 are the numX by numX sandwiches of XCi around the same
                ' two matrices that fed TraceMat1 and TraceMat2.
                Call MatrixPrinter.SandwichProduct(1, Ni, numX, SData.XCi, SData2.Pmat(h, g).VVrVVsV, CrossMat1)

                Call MatrixPrinter.SandwichProduct(1, Ni, numX, SData.XCi, SData2.Pmat(h, g).VVrsV, CrossMat2)

                ' Hrs3 uses the same weights of 2 and -1 as Hrs2, so its update equals 2·CrossMat1
                ' - CrossMat2.
                Coef = 2.0R
                Call MatrixPrinter.AddScaled(numX, numX, Coef, CrossMat1, MxM.Pool(Centry).Hy.Pmat(h, g).Hrs3)

                Coef = -1.0R
                Call MatrixPrinter.AddScaled(numX, numX, Coef, CrossMat2, MxM.Pool(Centry).Hy.Pmat(h, g).Hrs3)

            Next g

        Next h

    End Sub

    ''' <summary>
    ''' Splits a covariate line into items and classifies each one: type 0 is missing, type 1 is a
    ''' numeric value, and type 2 is a percentile written as PCTL:n and stored as a fraction.
    ''' </summary>
    Public Sub ParseCovItems(ByRef LineStr As String, ByRef CovItem As PanelObjects.CovItemType)

        Dim itemText As String
        Dim items() As String
        Dim p As Integer
        Dim lineText As String

        'Make sure not a null string in covariate
        lineText = Trim(UCase(LineStr))
        ' Empty input becomes the non-numeric word NULL, which falls into the missing branch if it
        ' comes back as an item.
        If Len(lineText) = 0 Then lineText = "NULL"

        'Parse line contents into variable names or missing data
        CovItem.NumCovItems = SeriesSpecParser.SplitItems(lineText, items)
        ' CovItem is sized by the item count and filled from index 1.
        ReDim CovItem.CovItem(CovItem.NumCovItems)

        Dim itemValue As Double

        For p = 1 To CovItem.NumCovItems
            itemText = Trim(items(p))
            If Len(itemText) = 0 Then
                CovItem.CovItem(p).Type = 0 'By default, the item is a missing code
            Else
                'Check to see if a Percentile variable
                If InStr(itemText, "PCTL:") > 0 Then

                    ' What remains after PCTL: is removed must be numeric, or it counts as 0.
                    Call NumberFormatter.RemoveText(itemText, "PCTL:")
                    If Len(itemText) = 0 Then itemText = "0"

                    'If the % values is a numeric value, set it as such
                    If Not IsNumeric(itemText) Then itemText = "0"
                    itemValue = MathHelper.ToDoubleValue(itemText)

                    ' The percent is made positive and clamped to 1..99 before dividing by 100.
                    ' PCTL:150 gives 0.99, PCTL:-5 gives 0.05, and PCTL:0 or a non-numeric percent
                    ' gives 0.01.
                    itemValue = Math.Abs(itemValue)
                    If itemValue < 1.0R Then itemValue = 1.0R
                    If itemValue > 99.0R Then itemValue = 99.0R
                    itemValue = itemValue / 100

                    CovItem.CovItem(p).Type = 2
                    CovItem.CovItem(p).Percentile = itemValue

                ElseIf Not IsNumeric(itemText) Then
                    ' Any other non-numeric text is stored as missing.
                    CovItem.CovItem(p).Type = 0 'By default, the item is a missing code
                Else
                    itemValue = MathHelper.ToDoubleValue(itemText)
                    CovItem.CovItem(p).Type = 1
                    CovItem.CovItem(p).Value = itemValue
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds Test0.L, the contrast matrix of term Lin over the model's NumDfs columns, then scales
    ''' each row so that its largest absolute entry is 1.
    ''' </summary>
    Public Sub BuildTermContrast(ByRef Lin As Integer, ByRef MdlModel As ModelTypes.MdlModelType)

        Dim Col, L, r, i, k, Col2, NonZeroVar As Integer
        Dim X(,) As Double
        Dim rowMax As Double

        ' An out-of-range index sets a 0 by 0 L and returns.
        If (Lin < 1) Or (Lin > MdlModel.NumTerms) Then
            MdlModel.Terms(Lin).Test0.L.Nrows = 0
            MdlModel.Terms(Lin).Test0.L.NCols = 0
            Exit Sub
        End If

        Call MixedModelEngine.BuildContrastDetails(MdlModel.Terms(Lin).Test0, MdlModel.H, MdlModel.Vars)

        With MdlModel.Terms(Lin)
            .Test0.Name = MdlModel.Terms(Lin).NameCase

            'Copy Cols from Mixed Contrast Matrix to Test Cols Matrix (at right cols)
            For L = 1 To MdlModel.Terms(Lin).V.NumClassVars
                ' Each class variable's mixed contrast goes into the C slot at that variable's
                ' position in H.VarId, sized NumMixedContrasts by NumLevels.
                k = MdlModel.Terms(Lin).V.ClassVarId(L)
                Col2 = MixedModelBuilder.FindIndexOf(MdlModel.H.NumMuCols, k, MdlModel.H.VarId)
                .Test0.C.V(Col2).Nrows = MdlModel.Vars(k).NumMixedContrasts
                .Test0.C.V(Col2).NCols = MdlModel.Vars(k).NumLevels
                Call MixedModelEngine.CopyMatrix(.Test0.C.V(Col2).Nrows, .Test0.C.V(Col2).NCols, MdlModel.Vars(k).MixedContrast, .Test0.L.Nrows, .Test0.L.NCols, .Test0.C.V(Col2).X)
            Next

            If MdlModel.Terms(Lin).V.NumClassVars > 0 Then

                ' X combines the per-variable contrasts. Multiplying it by H.DMat maps it onto the
                ' model's degree-of-freedom columns, which is why NCols becomes NumDfs.
                Call MixedModelEngine.BuildContrastMatrix(MdlModel.NoInt, .Test0.C, .Test0.L.Nrows, .Test0.L.NCols, X)

                'Replace Row(0) in L Matrix with X() to complete model matrix
                r = 0
                Call MatrixPrinter.MultiplyMatricesAccumulate(r, .Test0.L.Nrows, .Test0.L.NCols, MdlModel.H.NumDfs, X, MdlModel.H.DMat, .Test0.L.X)
                .Test0.L.NCols = MdlModel.H.NumDfs

                'Convert Null L Matrix values to zero.
                'Cols in H but not in DF are continuous covariates in the model term.
                If MdlModel.Terms(Lin).V.NumContinuousVars > 0 Then
                    For Col = 1 To MdlModel.NumXs
                        r = 0
                        ' For a term with continuous variables, each column whose df does not
                        ' match this term is zeroed in every row.
                        If TermVariableChecker.MatchesExistingTerm(r, Lin, Col, MdlModel) = 0 Then
                            For i = 1 To .Test0.L.Nrows
                                .Test0.L.X(i, Col) = 0.0R
                            Next
                        End If
                    Next

                    'Convert noninvolved continuous predictors to zero
                Else
                    For Col = 1 To MdlModel.NumXs
                        ' For a pure class term, every column involving a continuous variable is
                        ' zeroed.
                        If MdlModel.df(Col).V.NumContinuousVars > 0 Then
                            For i = 1 To .Test0.L.Nrows
                                .Test0.L.X(i, Col) = 0.0R
                            Next
                        End If
                    Next
                End If

            Else

                'Setup Class Var intercept
                .Test0.L.Nrows = 1
                ' With no class variables, L is a single row across NumDfs columns.
                .Test0.L.NCols = MdlModel.H.NumDfs
                ReDim MdlModel.Terms(Lin).Test0.L.X(.Test0.L.Nrows, .Test0.L.NCols)

                'Convert noninvolved continuous predictors to zero
                NonZeroVar = MdlModel.Terms(Lin).V.NumContinuousVars
                For Col = 1 To MdlModel.NumXs
                    ' A column whose df has the same number of continuous variables, all shared
                    ' with the term, gets 1/NumLevels; a matching df over 4 levels gets 0.25.
                    If MdlModel.df(Col).V.NumContinuousVars = NonZeroVar Then

                        'Make sure free continuous variables match that of the total term
                        r = 0
                        If NonZeroVar = TermVariableChecker.CountCommonVarIds(r, MdlModel.df(Col).V.ContinuousVarId, MdlModel.Terms(Lin).V.ContinuousVarId) Then
                            .Test0.L.X(1, Col) = 1.0R / MdlModel.df(Col).V.NumLevels
                        End If
                    End If
                Next

                'Set positions for current model element
                .Test0.L.X(1, MdlModel.Terms(Lin).df(1)) = 1.0R
            End If
        End With

        'Set max L Values to 1 or 0, depending upon number found earlier
        With MdlModel.Terms(Lin).Test0.L
            ' Each row is divided by its largest absolute entry, so (0.25, -0.5) becomes (0.5,
            ' -1). Rows already peaking at 1 and all-zero rows are left as they are.
            For r = 1 To .Nrows
                rowMax = 0.0R
                For Col = 1 To .NCols
                    If rowMax < Math.Abs(.X(r, Col)) Then rowMax = Math.Abs(.X(r, Col))
                Next
                If (rowMax <> 0.0R) And (rowMax <> 1.0R) Then
                    For Col = 1 To .NCols
                        .X(r, Col) = .X(r, Col) / rowMax
                    Next
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Adds Const1 times row r1 of Detail1 into row r of Detail across Detail.NCols columns, so
    ''' Detail1 needs at least that many columns. A zero Const1 skips the loop and leaves Detail
    ''' unchanged.
    ''' </summary>
    Public Sub AddScaledRow(ByRef Const1 As Double, ByRef r As Integer, ByRef r1 As Integer, ByRef Detail As ModelTypes.CDetailType, ByRef Detail1 As ModelTypes.CDetailType)

        Dim i As Integer

        If (Const1 <> 0.0R) Then
            For i = 1 To Detail.NCols
                Detail.X(r, i) = Detail.X(r, i) + Const1 * Detail1.X(r1, i)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Build the R matrices of each permutation and check that they are positive definite
    ''' </summary>
    Public Sub ValidatePool(ByRef Pool As MixedModelTypes.MxM_PoolType)

        ' Each permutation's R matrix is rebuilt at size RDim. Every repeated factor then fills
        ' it, using the group that the permutation assigns to that factor.
        Dim Grp_r, Perm, Pattern, r1 As Integer
        Dim Rank As Double
        Dim RInv(,) As Double
        Dim RankCount As Integer

        Pool.ROKay = 1

        For Perm = 1 To Pool.NumPerms
            ReDim Pool.Perm(Perm).RMat(Pool.RDim, Pool.RDim)

            For r1 = 1 To Pool.NumRepeated
                Grp_r = Pool.Perm(Perm).Grp(r1)
                Pattern = Pool.ParmR(r1).Grp(Grp_r).Pattern
                Call TestStatisticCalculator.FillPatternRMatrix(Pool.RDim, Pattern, Pool.Perm(Perm), Pool.ParmR(r1).Grp(Grp_r))
            Next

            'Test R positive definite
            If Pool.RAllDiag = 0 Then
                ' The check runs only when some pattern is not diagonal (RAllDiag = 0), which
                ' InitializePool decides from the patterns.
                Call MatrixPrinter.InvertAndRank(0, Pool.Perm(Perm).RMat, RInv, Pool.RDim, Rank, RankCount, Pool.Azero)
                ' The first permutation with a negative determinant stops the loop with ROKay = 0.
                ' Later permutations are not rebuilt in that call.
                If Rank < 0.0R Then
                    Pool.ROKay = 0
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns a random step away from zero. For a draw u, StepValue = 1.2u: values above 0.6 lose
    ''' 0.2, and the rest lose 1. For u in [0, 1), u = 0.75 gives 0.7 and u = 0.25 gives -0.7, and
    ''' the step never lands strictly between -0.4 and 0.4.
    ''' </summary>
    Public Function NextRandomStep() As Double

        Dim StepValue As Double

        StepValue = RandomSource.NextUniform() * 1.2
        If StepValue > 0.6 Then
            StepValue = StepValue - 0.2
        Else
            StepValue = StepValue - 1
        End If

        Return StepValue

    End Function

    ''' <summary>
    ''' Draws two random indices in 1..N that avoid Exclude1, Exclude2 and each other, trying up to
    ''' MaxTries draws for each.
    ''' </summary>
    Public Sub PickTwoDistinctIndices(ByRef N As Integer, ByRef Exclude1 As Integer, ByRef Exclude2 As Integer, ByRef Pick1 As Integer, ByRef Pick2 As Integer)

        Dim i, First, Second As Integer
        Dim MaxTries As Integer = 100

        ' Below 4, two indices may not remain once two are excluded, so both picks fall back to 1.
        If N < 4 Then
            Pick1 = 1
            Pick2 = 1
            Exit Sub
        End If

        For i = 1 To MaxTries
            ' Int(u * N) + 1 turns a draw u below 1 into 1..N; with N = 10 and u = 0.37 it gives
            ' 4.
            First = CInt(Int(RandomSource.NextUniform() * N) + 1)
            If First <> Exclude1 AndAlso First <> Exclude2 Then Exit For
        Next

        ' The second search also rejects First. A search that uses up MaxTries keeps its last draw
        ' as it is.
        For i = 1 To MaxTries
            Second = CInt(Int(RandomSource.NextUniform() * N) + 1)
            If Second <> Exclude1 AndAlso Second <> Exclude2 AndAlso Second <> First Then Exit For
        Next

        Pick1 = First
        Pick2 = Second

    End Sub

    ''' <summary>
    ''' Transform a parameter between its bounded and unbounded forms
    ''' </summary>
    Public Function TransformParameter(ByRef Kind As Integer, ByRef Direction As Integer, ByRef Value As Double) As Double

        ' Kind picks the mapping. Direction 0 goes from the unbounded to the bounded form and any
        ' other Direction goes back; kinds 3 and 4 ignore Direction. MaxExp caps exponent
        ' arguments at 70 so Math.Exp stays finite, and ±70 is also returned for out-of-range
        ' bounded inputs.
        Dim ExpVal As Double
        Dim MaxExp As Double = 70.0R
        Dim Result, Prob, Corr, Arg, VarValue As Double

        Select Case Kind
            ' Kind 0 maps the real line onto (-1, 1) with (e^x - 1)/(e^x + 1), so x = ln 3 gives
            ' 0.5. The inverse, log((1+c)/(1-c)), returns ln 3 for c = 0.5, and inputs at or
            ' beyond ±1 give ±70.
            Case 0
                If Direction = 0 Then
                    Arg = Value
                    If Arg > MaxExp Then Arg = MaxExp
                    ExpVal = Math.Exp(Arg)
                    Corr = (ExpVal - 1.0R) / (ExpVal + 1.0R)
                    Result = Corr
                Else
                    Corr = Value
                    If Corr <= -1.0R Then
                        Arg = -MaxExp
                    ElseIf Corr >= 1.0R Then
                        Arg = MaxExp
                    Else
                        Arg = Math.Log((1.0R + Corr) / (1.0R - Corr))
                    End If
                    Result = Arg
                End If
            ' Kind 1 is the logistic pair: x = 0 gives 0.5, and p = 0.75 gives ln 3 ≈ 1.099. A p
            ' at or below 0 gives -70, and at or above 1 gives 70.
            Case 1
                If Direction = 0 Then
                    Arg = Value
                    If Arg > MaxExp Then Arg = MaxExp
                    ExpVal = Math.Exp(Arg)
                    Prob = ExpVal / (ExpVal + 1.0R)
                    Result = Prob
                Else
                    Prob = Value
                    If Prob <= 0.0R Then
                        Arg = -MaxExp
                    ElseIf Prob >= 1.0R Then
                        Arg = MaxExp
                    Else
                        Arg = Math.Log(Prob / (1.0R - Prob))
                    End If
                    Result = Arg
                End If
            ' Kind 2 keeps a positive value as its log, applying exp on the way in and log on the
            ' way out. Zero or negative values map to -600, whose exp is a tiny positive number.
            Case 2
                If Direction = 0 Then
                    Arg = Value
                    If Arg > MaxExp Then Arg = MaxExp
                    VarValue = Math.Exp(Arg)
                    Result = VarValue
                Else
                    VarValue = Value
                    If VarValue <= 0.0R Then
                        Arg = -600.0R
                    Else
                        Arg = Math.Log(VarValue)
                    End If
                    Result = Arg
                End If
            ' Kind 3 is the identity in both directions.
            Case 3
                Result = Value
            ' Kind 4 forces a positive result: -0.3 gives 0.00001 and 0.3 stays 0.3.
            Case 4
                If Value < 0.0R Then
                    VarValue = 0.00001
                Else
                    VarValue = Value
                End If
                Result = Math.Abs(VarValue)
        End Select

        ' A Kind outside 0..4 returns 0, the default of Result.
        Return Result

    End Function

    ''' <summary>
    ''' Setup design matrix for random effects design because it doesn't change.
    ''' Leave the order of subjects unchanged; the data is assumed to be sorted.
    ''' </summary>
    Public Sub BuildZMatrices(ByRef MxM As MixedModelTypes.MxM_Type, ByRef SData As MixedModelTypes.MxM_SDataType, ByRef CondI(,) As MatrixPrinter.MatrixType)

        ' Fills CondI(g, k) for each random group g and each of its parameters k, from a dense Ni
        ' by numX copy of the subject's sparse Z rows. The second dimension is the largest NumGU,
        ' so groups with fewer parameters leave higher slots unset.
        Dim numX, i, j, g, k, NumGU, Ni As Integer
        Dim DataY(,) As Double

        ' Ni comes from SData, so CondI is built for that subject's observation count.
        Ni = SData.Ni

        'calculate maximum number of gu-parameters
        Dim MaxNumGU As Integer
        MaxNumGU = 0
        For g = 1 To MxM.NumRandom
            NumGU = MxM.GR(g).NumGU
            If MaxNumGU < NumGU Then MaxNumGU = NumGU
        Next

        'reserve memory
        ReDim CondI(MxM.NumRandom, MaxNumGU)

        'Loop over each random group
        For g = 1 To MxM.NumRandom

            'Loop over number of g parameters
            NumGU = MxM.GR(g).NumGU

            'Get total number of X random effects times the number of replicate variables
            numX = MxM.MdlR(g).NumXs

            'Setup Z Design Matrix of X variables
            ReDim DataY(Ni, numX)
            ' Each observation row j gets only its listed non-zero entries, each at column .i(i);
            ' every other column stays 0 from the ReDim.
            For j = 1 To Ni
                With SData.Zr(j).H(g)
                    For i = 1 To .N
                        DataY(j, .i(i)) = .Z(i)
                    Next i
                End With
            Next j

            'For each parameter, setup ri Matrix
            For k = 1 To NumGU
                ' CondI(g, k) is the matrix that ComputeDerivatives copies for a type-0 parameter
                ' whose Component is g and whose Parm is k.
                Call MatrixPrinter.MultiplyByTransposeSkipZero(Ni, numX, DataY, MxM.GR(g).GD(k).X, CondI(g, k).X)
            Next k

        Next g

    End Sub

    ''' <summary>
    ''' Transfer G model structures to the Pool() entry
    ''' </summary>
    Public Sub CopyGroupStructures(ByRef Centry As Integer, ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)

        ' Rebuilds each random group's G matrix at every level from ParmG, visiting only the Gnz
        ' entries; all other G cells stay zero after the ReDim.
        Dim g, r1, r2, GDim, GRow, GCol, GUid As Integer
        Dim g2 As Double

        For g = 1 To MxM.NumRandom
            MxM.Pool(Centry).GR(g).iStructure = MxM.GR(g).iStructure
            MxM.Pool(Centry).GR(g).N = MxM.GR(g).GDim
            GDim = MxM.GR(g).GDim
            If GDim > 0 Then
                For r1 = 1 To MxM.GR(g).NumGrpLevels
                    ReDim MxM.Pool(Centry).GR(g).Grp(r1).G(GDim, GDim)
                    ' GOkay is cleared here, and ComputeRandomPool is where it is set back to 1.
                    MxM.Pool(Centry).GR(g).Grp(r1).GOkay = 0
                    For r2 = 1 To MxM.GR(g).Gnz.NumNonZero
                        GRow = MxM.GR(g).Gnz.NonZero(r2).GRow
                        GCol = MxM.GR(g).Gnz.NonZero(r2).GCol
                        GUid = MxM.GR(g).Gnz.NonZero(r2).GUid
                        With MxM.Pool(Centry).GR(g).Grp(r1)
                            If GRow = GCol Then
                                ' Diagonal ParmG values are logs, so exp restores the variance;
                                ' ParmG = ln 4 gives 4.
                                .G(GRow, GCol) = TransformParameter(2, 0, .ParmG(GUid))
                            Else
                                ' Off-diagonal entries go through kind 4 when CorrPositive equals
                                ' 1 and through kind 3 otherwise. Both triangle cells get the same
                                ' value.
                                If MxM.CorrPositive = 1 Then
                                    g2 = TransformParameter(4, 0, .ParmG(GUid))
                                Else
                                    g2 = TransformParameter(3, 0, .ParmG(GUid))
                                End If
                                .G(GRow, GCol) = g2
                                .G(GCol, GRow) = g2
                            End If
                        End With
                    Next r2
                Next r1
            End If
        Next g

    End Sub

    ''' <summary>
    ''' Type 0 builds one observation's fixed-effect row. Type 1 builds its random-effect row across
    ''' all random groups, plus a sparse list for each group in ZData. Rows are packed by active
    ''' column, so inactive columns leave no gap.
    ''' </summary>
    Public Sub BuildDesignVector(ByRef [type] As Integer, ByRef i As Integer, ByRef MxM As MixedModelTypes.MxM_Type, ByRef XData() As Double, ByRef ZData As MixedModelTypes.MxM_ZrType)
        Dim r1, activeCount, k, r2, NumZData2, x, ni, t As Integer
        Dim termValue, contrastValue As Double
        Dim Zi_Temp() As Object

        Select Case [type]
            Case 0  'Transfer X model Information to arrays
                activeCount = 0
                ' XData holds NumXs + 1 slots. Active columns fill from slot 1, and the last slot
                ' always receives Raw(i).X(0).
                ReDim XData(MxM.MdlF.NumXs + 1)
                For r1 = 1 To MxM.MdlF.NumXs
                    If MxM.MdlF.df(r1).Active = 1 Then
                        activeCount = activeCount + 1
                        ' A column with no variables gets the constant 1.
                        If MxM.MdlF.df(r1).NumVars = 0 Then
                            XData(activeCount) = 1.0R
                        Else
                            For r2 = 1 To MxM.MdlF.df(r1).NumVars
                                k = MxM.MdlF.df(r1).VarId(r2)
                                ' Each column is the product of its variables: the raw value for a
                                ' variable with at most one level, or otherwise the contrast code
                                ' of the observation's level. A raw 3 times a contrast of -1 gives
                                ' -3.
                                If MxM.MdlF.Vars(k).NumLevels <= 1 Then
                                    If r2 = 1 Then
                                        termValue = MxM.Raw(i).X(k)
                                    Else
                                        termValue *= MxM.Raw(i).X(k)
                                    End If
                                Else
                                    ' The observation's class level is read from Raw(i).i at the
                                    ' variable id minus Ytot.
                                    contrastValue = MxM.MdlF.Vars(k).Contrast(MxM.MdlF.df(r1).Lvl(r2), MxM.Raw(i).i(k - MxM.MR.Ytot))
                                    If r2 = 1 Then
                                        termValue = contrastValue
                                    Else
                                        termValue *= contrastValue
                                    End If
                                End If
                            Next
                            XData(activeCount) = termValue
                        End If
                    End If
                Next
                XData(MxM.MdlF.NumXs + 1) = MxM.Raw(i).X(0)

            Case 1  'Transfer Z model Information to arrays
                activeCount = 0
                ' Type 1 shares activeCount across groups, so XData is the concatenation of all
                ' groups' active columns.
                ReDim XData(MxM.nz + 1)
                ReDim Zi_Temp(MxM.NumRandom)

                ReDim ZData.H(MxM.NumRandom)
                For r1 = 1 To MxM.NumRandom
                    NumZData2 = MxM.MdlR(r1).NumXs
                    ReDim ZData.H(r1).Z(NumZData2)
                    ReDim ZData.H(r1).i(NumZData2)
                    ' ni counts active columns within the group and is stored as each entry's
                    ' column index, which BuildZMatrices uses to place the value.
                    ni = 0
                    t = 0 'initialize number of active variable
                    For r2 = 1 To NumZData2
                        If MxM.MdlR(r1).df(r2).Active = 1 Then
                            activeCount = activeCount + 1
                            ni = ni + 1
                            If MxM.MdlR(r1).df(r2).NumVars = 0 Then
                                XData(activeCount) = 1.0R
                                t = t + 1
                                ZData.H(r1).Z(t) = 1.0R
                                ZData.H(r1).i(t) = ni
                                ZData.H(r1).N = t
                            Else
                                For k = 1 To MxM.MdlR(r1).df(r2).NumVars
                                    x = MxM.MdlR(r1).df(r2).VarId(k)
                                    If MxM.MdlR(r1).Vars(x).NumLevels <= 1 Then
                                        If k = 1 Then
                                            termValue = MxM.Raw(i).X(x)
                                        Else
                                            termValue *= MxM.Raw(i).X(x)
                                        End If
                                    Else
                                        contrastValue = MxM.MdlR(r1).Vars(x).Contrast(MxM.MdlR(r1).df(r2).Lvl(k), MxM.Raw(i).i(x - MxM.MR.Ytot))
                                        If k = 1 Then
                                            termValue = contrastValue
                                        Else
                                            termValue *= contrastValue
                                        End If
                                    End If
                                Next
                                ' Only non-zero products enter the sparse list, while XData keeps
                                ' every active value, zeros included.
                                If termValue <> 0.0R Then
                                    t = t + 1
                                    ZData.H(r1).Z(t) = termValue
                                    ZData.H(r1).i(t) = ni
                                    ZData.H(r1).N = t
                                End If
                                XData(activeCount) = termValue
                            End If
                        End If
                    Next r2
                    ' The sparse arrays are trimmed to t entries. A group with no non-zero value
                    ' keeps N at 0 from the fresh ReDim of H.
                    ReDim Preserve ZData.H(r1).Z(t)
                    ReDim Preserve ZData.H(r1).i(t)
                Next r1

        End Select

    End Sub

    ''' <summary>
    ''' Set Defaults for the model.
    ''' </summary>
    ''' <param name="MxM">Model data structure to be filled</param>
    Public Sub InitializePool(ByRef MxM As MixedModelTypes.MxM_Type)

        '   Setup overall Beta estimates beginning values
        '   Start the repeated covariance structure to be same as 1Mom results
        Dim n1, Max1, i, j, k, s, n, inMat As Integer

        ' Starting values are Sigma2 = 1 and Beta = 1 for every fixed column.
        MxM.Sigma2 = 1.0R

        ReDim MxM.Beta(MxM.MdlF.NumXs)
        For i = 1 To MxM.MdlF.NumXs
            MxM.Beta(i) = 1.0R
        Next

        '   Initialize pool(), use only passed-in sigma*2 value
        Dim NumRGDim() As Integer
        Dim S2 As Double

        S2 = MxM.S2

        'Get part of G matrix
        MxM.Pool(0).RDim = MxM.NTmU
        MxM.Pool(0).Azero = MxM.Azero
        MxM.Pool(0).NumRepeated = MxM.NumRepeated
        ReDim MxM.Pool(0).ParmR(MxM.NumRepeated)

        'Transfer R Parameters to Pool(), set up variables for parameter estimates
        ReDim NumRGDim(MxM.NumRepeated)
        ' RAllDiag stays 1 only if every repeated factor uses pattern 1; ValidatePool then skips
        ' its determinant check.
        MxM.Pool(0).RAllDiag = 1
        MxM.Pool(0).ROKay = 1

        For n1 = 1 To MxM.NumRepeated

            With MxM.Pool(0).ParmR(n1)
                .Rp = CType(MxM.Repeated(n1).Clone, MixedModelTypes.MxM_RepeatedType)
                .NGrps = .Rp.GroupVar.NumLevels 'NumGrpLevels
                ' A factor whose grouping variable has no levels is treated as one group.
                If .NGrps = 0 Then .NGrps = 1
                NumRGDim(n1) = .NGrps
                ReDim .Grp(.NGrps)

                ' Grp(0) is a template that is filled once per factor and cloned to groups
                ' 1..NGrps below.
                With MxM.Pool(0).ParmR(n1).Grp(0)
                    .RDim = MxM.NTmU
                    .Pattern = MxM.Repeated(n1).Pattern
                    If .Pattern <> 1 Then MxM.Pool(0).RAllDiag = 0
                    ' Hetero is the diagonal count: Heterogeneous = 1 with NTmU = 4 gives 4
                    ' variances, and 0 gives a single shared one.
                    .Hetero = Math.Abs(MxM.Repeated(n1).Heterogeneous * MxM.NTmU)
                    If .Hetero = 0 Then .Hetero = 1
                    ' NCorr depends on the pattern. It is 0 for pattern 1, a fixed 1 to 4 for
                    ' patterns 2–4 and 6–13, RDim - 1 for pattern 5, and NTmU(NTmU-1)/2 for
                    ' pattern 14 (6 when NTmU = 4). An unknown pattern gets no parameters.
                    Select Case .Pattern
                        Case 1 '  PATTERN=UN     
                            .NCorr = 0
                            .NDiag = .Hetero
                        Case 2 ' PATTERN = ANTE1
                            .NCorr = 1
                            .NDiag = .Hetero
                        Case 3 '  PATTERN=AR1
                            .NCorr = 1
                            .NDiag = .Hetero
                        Case 4   '     PATTERN=TOEP 
                            .NCorr = 1
                            .NDiag = .Hetero
                        Case 5  '    PATTERN=UNTOEP 
                            .NCorr = .RDim - 1
                            .NDiag = .Hetero
                        Case 6  '    PATTERN=ARH1 
                            .NCorr = 1
                            .NDiag = .Hetero
                        Case 7   '     PATTERN=Toep(2) 
                            .NCorr = 2
                            .NDiag = .Hetero
                        Case 8   '     PATTERN=Toep(3) 
                            .NCorr = 3
                            .NDiag = .Hetero
                        Case 9   '     PATTERN=Toep(4) 
                            .NCorr = 4
                            .NDiag = .Hetero
                        Case 10, 11, 12, 13 'Spatial
                            .NCorr = 1
                            .NDiag = .Hetero
                        Case 14 'General Positive Definite Model
                            .NCorr = (MxM.NTmU * (MxM.NTmU - 1)) / 2
                            .NDiag = .Hetero
                        Case Else
                            .NDiag = 0
                            .NCorr = 0
                    End Select
                    ' These counts size Diag, Corr and their PList arrays; ComputeRandomPool reads
                    ' exactly NDiag values, then NCorr values, per group.
                    ReDim .Diag(.NDiag), .Corr(.NCorr), .PListDiag(.NDiag), .PListCorr(.NCorr)
                End With

                For j = 1 To .NGrps
                    ' Each group 1..NGrps starts from a clone of the template.
                    .Grp(j) = CType(.Grp(0).Clone, MixedModelTypes.MxM_RpGrpType)
                Next
            End With
        Next

        'Create Base Number of Permutations for Subjects
        Dim RepeatedLevels(,) As Integer
        With MxM.Pool(0)
            ' Each permutation is one combination of group levels across the repeated factors;
            ' RepeatedLevels(k, n) holds factor k's level in permutation n.
            Call MixedModelBuilder.BuildCombinationTable(MxM.NumRepeated, NumRGDim, .NumPerms, RepeatedLevels)
            Max1 = .NumPerms

            ReDim .Perm(.NumPerms)
            For n1 = 1 To .NumPerms
                With MxM.Pool(0).Perm(n1)
                    ReDim .Grp(MxM.NumRepeated)
                    For k = 1 To MxM.NumRepeated
                        .Grp(k) = RepeatedLevels(k, n1)
                    Next k
                End With
            Next n1
        End With

        'Form subjects R Matrices
        Dim Ni, j1, ReptRow() As Integer
        ' Each observation is given the first permutation whose levels equal its own group levels
        ' on every repeated factor. ComputeDerivatives compares these permutations to decide which
        ' pairs share R elements.
        For s = 1 To MxM.NumSubjects
            Ni = MxM.Subject(s).N
            ReDim MxM.Subject(s).Perm(Ni)
            ReDim ReptRow(MxM.NumRepeated)
            For i = 1 To Ni
                n = MxM.Subject(s).K(i)
                For k = 1 To MxM.NumRepeated
                    ReptRow(k) = MxM.Raw(n).i(MxM.Repeated(k).GroupVar.IRawPos)
                Next

                For n1 = 1 To Max1
                    inMat = 0
                    For k = 1 To MxM.NumRepeated
                        If ReptRow(k) <> RepeatedLevels(k, n1) Then
                            inMat = 1
                            Exit For
                        End If
                    Next
                    If inMat = 0 Then
                        j1 = n1
                        Exit For
                    End If
                Next
                ' If j1 is still 0 here, permutation 1 is used.
                If j1 = 0 Then j1 = 1
                ' The permutation is recorded both on the raw row and in the subject's list for
                ' each observation.
                MxM.Raw(n).Perm = j1
                MxM.Subject(s).Perm(i) = j1
            Next
        Next s

        'set pool(0) values
        Dim Size1 As Integer

        ReDim MxM.Pool(0).GR(MxM.NumRandom)
        For k = 1 To MxM.NumRandom
            MxM.Pool(0).GR(k) = CType(MxM.GR(k).Clone, MixedModelTypes.MxM_GrType)
            MxM.Pool(0).GR(k).N = MxM.GR(k).GDim
            ReDim MxM.Pool(0).GR(k).Grp(MxM.GR(k).NumGrpLevels)
            Size1 = MxM.GR(k).GDim

            ' ParmG is sized by NumGU, so GDim and NumGU must already be set, as BuildGMatrices
            ' does.
            If Size1 > 0 Then
                For i = 1 To MxM.GR(k).NumGrpLevels
                    ReDim MxM.Pool(0).GR(k).Grp(i).ParmG(MxM.GR(k).NumGU)
                Next
            End If
        Next k

    End Sub

    ''' <summary>
    ''' Setup the G matrix parameter lists and non-zero element lists of each random group
    ''' </summary>
    Public Sub BuildGMatrices(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)

        ' Builds each random group's parameter list GU and its non-zero map Gnz. Columns with the
        ' same variable ids in the same order share one variance parameter even at different
        ' levels, and df(h).GUid links each column to it.
        Dim d, e, LabelFlag, Found, h, i, j, k, m, n As Integer
        Dim DfLabel As String
        Dim r, NVars, g As Integer
        Dim TermName As String
        Dim VarNo, Mismatch As Integer

        'Collect the distinct variance parameters of each random group
        For g = 1 To MxM.NumRandom
            With MxM.GR(g)
                .GDim = MxM.MdlR(g).NumXs
                .NumGU = 0
                ' GU starts with room for 100 parameters and grows when full; each entry gets a
                ' Trm array with two slots.
                .MaxG = 100
                ReDim .GU(.MaxG)
                For j = 0 To .MaxG
                    ReDim .GU(j).Trm(2)
                Next
                r = 0
                For h = 1 To MxM.MdlR(g).NumXs
                    Found = 0
                    For k = 1 To .NumGU
                        Mismatch = 0
                        With MxM.GR(g).GU(k).Trm(1)
                            ' A match needs the same number of variables and the same ids position
                            ' by position; levels are not compared.
                            If .NumVars = MxM.MdlR(g).df(h).NumVars Then
                                For VarNo = 1 To .NumVars
                                    If .Var(VarNo).Id <> MxM.MdlR(g).df(h).VarId(VarNo) Then
                                        Mismatch = 1
                                        Exit For
                                    End If
                                Next
                            Else
                                Mismatch = 1
                            End If
                        End With
                        If Mismatch = 0 Then
                            Found = k
                            Exit For
                        End If
                    Next
                    ' k points at the new slot only when no match was found; otherwise it still
                    ' holds the matching index.
                    If Found = 0 Then k = .NumGU + 1
                    If Found = 0 Then
                        .NumGU = .NumGU + 1
                        .NumGUDiag = .NumGUDiag + 1
                        Found = .NumGU
                        ' After GU grows with Preserve, every entry's Trm is redimensioned again,
                        ' since the new entries have no Trm array and Preserve keeps the existing
                        ' ones.
                        If Found > .MaxG Then
                            .MaxG = Found + 10
                            ReDim Preserve .GU(.MaxG)
                            For i = 0 To .MaxG
                                ReDim Preserve .GU(i).Trm(2)
                            Next
                        End If
                        MxM.MdlR(g).df(h).GUid = .NumGU
                        With MxM.GR(g).GU(k)
                            .NumTrms = 1
                            .GroupVar = CType(MxM.Random(g).GroupVar.Clone, MixedModelTypes.MxM_VarType)
                        End With
                        With MxM.GR(g).GU(k).Trm(1)
                            .NumVars = MxM.MdlR(g).df(h).NumVars
                            ReDim .Var(.NumVars)
                            For VarNo = 1 To .NumVars
                                .Var(VarNo).Id = MxM.MdlR(g).df(h).VarId(VarNo)
                                .Var(VarNo).Level = MxM.MdlR(g).df(h).Lvl(VarNo)
                            Next
                        End With
                        TermName = MxM.MdlR(g).Terms(MxM.MdlR(g).df(h).Term).NameCase
                        DfLabel = MxM.MdlR(g).df(h).Label
                        NVars = MxM.MdlR(g).df(h).NumVars
                        .GU(k).Name = MixedModelBuilder.BuildLevelLabel(DfLabel, TermName, NVars, MxM.MdlR(g).df(h).VarId, LabelFlag)
                        .GU(k).Trm(1).GUid = Found
                    Else
                        MxM.MdlR(g).df(h).GUid = Found
                        .GU(k).Trm(1).GUid = Found
                    End If
                Next h
            End With
        Next g

        'Add covariance parameters for unstructured G matrices
        For g = 1 To MxM.NumRandom
            ' A structured group gets one covariance parameter for every pair of its variances, so
            ' 3 variances add 3 covariances and NumGU becomes 6. OffDiag is set only when at least
            ' one pair exists.
            If MxM.Random(g).iStructure > 0 Then
                With MxM.GR(g)
                    r = .NumGU
                    For m = 1 To r - 1
                        For n = m + 1 To r
                            .NumGU = .NumGU + 1
                            If .NumGU > .MaxG Then
                                .MaxG = .NumGU + 100
                                ReDim Preserve .GU(.MaxG)
                                For i = 0 To .MaxG
                                    ReDim Preserve .GU(i).Trm(2)
                                Next
                            End If
                            With MxM.GR(g).GU(MxM.GR(g).NumGU)
                                ' The covariance name joins the two variance names with a resource
                                ' string.
                                .Name = MxM.GR(g).GU(m).Name & StringTable.GetResourceString(74466) & MxM.GR(g).GU(n).Name
                                .NumTrms = 2
                                .GroupVar = CType(MxM.Random(g).GroupVar.Clone, MixedModelTypes.MxM_VarType)
                                .Trm(1) = CType(MxM.GR(g).GU(m).Trm(1).Clone, MixedModelTypes.MxM_GMatrixType)
                                .Trm(2) = CType(MxM.GR(g).GU(n).Trm(1).Clone, MixedModelTypes.MxM_GMatrixType)
                            End With
                            MxM.GR(g).OffDiag = 1
                        Next n
                    Next m
                    ' GU is trimmed to NumGU, and each Trm is redimensioned with Preserve as
                    ' before.
                    ReDim Preserve .GU(.NumGU)
                    For i = 0 To .NumGU
                        ReDim Preserve .GU(i).Trm(2)
                    Next
                End With
            End If
        Next g

        'List the non-zero elements of each G matrix
        For g = 1 To MxM.NumRandom
            With MxM.GR(g)
                .Gnz.NumNonZero = 0
                .Gnz.MaxNZ = 100
                ReDim .Gnz.NonZero(.Gnz.MaxNZ)
                ' Every column gets a diagonal entry pointing at its variance parameter.
                For d = 1 To MxM.MdlR(g).NumXs
                    .Gnz.NumNonZero = .Gnz.NumNonZero + 1
                    If .Gnz.NumNonZero > .Gnz.MaxNZ Then
                        .Gnz.MaxNZ = .Gnz.NumNonZero + 100
                        ReDim Preserve .Gnz.NonZero(.Gnz.MaxNZ)
                    End If
                    .Gnz.NonZero(.Gnz.NumNonZero).GCol = d
                    .Gnz.NonZero(.Gnz.NumNonZero).GRow = d
                    .Gnz.NonZero(.Gnz.NumNonZero).GUid = MxM.MdlR(g).df(d).GUid
                Next
                If MxM.Random(g).iStructure > 0 Then
                    For d = 1 To MxM.MdlR(g).NumXs
                        For e = d + 1 To MxM.MdlR(g).NumXs
                            ' In structured groups, each column pair d < e with a found covariance
                            ' index adds an entry with row e and column d; CopyGroupStructures
                            ' writes it to both triangles.
                            Found = MixedModelBuilder.FindCovarianceIndex(g, d, e, MxM)
                            If Found >= 1 Then
                                .Gnz.NumNonZero = .Gnz.NumNonZero + 1
                                If .Gnz.NumNonZero > .Gnz.MaxNZ Then
                                    .Gnz.MaxNZ = .Gnz.NumNonZero + 100
                                    ReDim Preserve .Gnz.NonZero(.Gnz.MaxNZ)
                                End If
                                .Gnz.NonZero(.Gnz.NumNonZero).GCol = d
                                .Gnz.NonZero(.Gnz.NumNonZero).GRow = e
                                .Gnz.NonZero(.Gnz.NumNonZero).GUid = Found
                            End If
                        Next
                    Next
                End If
                ' The list is trimmed to the entries in use.
                ReDim Preserve .Gnz.NonZero(.Gnz.NumNonZero)
            End With
        Next g

    End Sub

    ''' <summary>
    ''' Setup column counts, index list and page tables of the model
    ''' </summary>
    Public Sub SetModelIndexes(ByRef MxM As MixedModelTypes.MxM_Type, ByRef Panel As Pass2023.PanelFrm)

        Dim Row, k As Integer
        Dim Col As Object
        Dim m As Integer

        ' NoInt = 0 uses NumXs columns, and any other value adds one. NumXs = 5 with NoInt = 0
        ' gives NumCols 5, LastCol and NumPredictors 4, and NumIndex 5.
        If MxM.MR.Mdl.NoInt = 0 Then
            MxM.MR.NumCols = MxM.MR.Mdl.NumXs
        Else
            MxM.MR.NumCols = MxM.MR.Mdl.NumXs + 1
        End If
        MxM.MR.LastCol = MxM.MR.NumCols - 1
        MxM.MR.NumPredictors = MxM.MR.LastCol
        MxM.MR.NumRows = MxM.MR.NumCols
        MxM.MR.NumIndex = MxM.MR.NumPredictors + 1
        ReDim MxM.MR.ColIndex(MxM.MR.NumIndex)

        ' ColIndex starts as the identity order 1..NumIndex.
        For k = 1 To MxM.MR.NumIndex
            MxM.MR.ColIndex(k) = k
        Next

        ' The page count and offset are set for a NumCols by NumCols matrix before the cell maps
        ' are filled.
        Call MatrixPrinter.GetClampedPageAndOffset(MxM.MR.NumCols, MxM.MR.NumCols, MxM.MR.NumPages, MxM.MR.PageOffset)
        ReDim MxM.MR.OffsetMap(MxM.MR.NumCols, MxM.MR.NumCols)
        ReDim MxM.MR.PageMap(MxM.MR.NumCols, MxM.MR.NumCols)

        ' Every (Row, Col) cell from 0 to NumCols has its page and offset looked up once and
        ' stored in PageMap and OffsetMap.
        For Row = 0 To MxM.MR.NumCols
            For Col = 0 To MxM.MR.NumCols
                Call MatrixPrinter.GetPageAndOffset(Row, Col, k, m)
                MxM.MR.PageMap(Row, Col) = k
                MxM.MR.OffsetMap(Row, Col) = m
            Next
        Next

    End Sub

End Module
