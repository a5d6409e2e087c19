''' <summary>
''' Carries out the core numerical steps of a linear mixed model on model structures passed by
''' reference. These steps are a pooled least squares fit of the fixed effects with its MSE and hat
''' matrix, estimability checks, LS mean and contrast coefficient rows, starting or trial covariance
''' parameters for a candidate pool, gradient and Hessian assembly with warning flags, and the
''' adjusted fixed-effect covariance with its design tables. Arrays are 1-based throughout, and
''' several arrays use slot 0 for a summary or working entry, such as Estimable(0), Tests(0) or
''' LSMean(0). SetupLinearTests reads the hat matrix that FitMixedModel leaves in model.Hat. For a
''' pool, ComputeHessianAndWarnings fills Hy.Hessian and Hy.Vc, which BuildDesignStructures copies
''' into H and W; both first copy the trial values and rebuild the GD indicator matrices through
''' BuildGroupMatrices.
''' </summary>
Module MixedModelEngine

    ''' <summary>
    ''' Builds target as a symmetric size-by-size matrix from the diagonal and lower triangle of
    ''' source; the upper triangle of source is never read. Row and column 0 of target exist because
    ''' of the ReDim but stay zero. Example: source(2,1)=5 and source(1,2)=9 give
    ''' target(1,2)=target(2,1)=5.
    ''' </summary>
    Public Sub CopySymmetricMatrix(ByRef size As Integer, _
        ByRef source As Double(,), ByRef target As Double(,))

        'set up array with correct dimensions for the square matrix
        ReDim target(size, size)

        'copies the diagonal
        Dim row As Integer
        For row = 1 To size

            target(row, row) = source(row, row)

            'fills off-diagonals
            Dim col As Integer
            For col = row + 1 To size

                target(col, row) = source(col, row)
                ' The lower entry is written to both positions, which makes target symmetric even
                ' when source is not.
                target(row, col) = source(col, row)

            Next col

        Next row

    End Sub

    ''' <summary>
    ''' Solves the least squares normal equations pooled over all subjects, without the random
    ''' effects: X'X, X'y and y'y are summed subject by subject, X'X is inverted, and the residual
    ''' sum of squares gives MSE. The count of singular columns returned by the inversion lowers the
    ''' parameter count in the degrees of freedom. It also leaves model.Hat holding the inverse
    ''' times X'X.
    ''' </summary>
    Public Sub FitMixedModel(ByRef model As MxM_Type)
        'fits the fixed effects by least squares and estimates the residual variance

        Dim solution As Double()
        Dim quadForm As Double
        Dim crossTerm As Double
        Dim iSubj As Integer
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iObs As Integer
        Dim nObs As Integer
        Dim nTot As Integer
        Dim nX As Integer
        Dim nParm As Integer
        Dim sdata(0) As MxM_SDataType
        Dim resid As Double
        Dim numSingular As Integer
        Dim minEval As Double
        Dim ind As Integer

        nX = model.MdlF.NumXs

        Dim xtx(,) As Double
        ReDim xtx(nX, nX)
        Dim subjXtX As Double(,)
        Dim xtxInv As Double(,)
        Dim xty As Double()
        ReDim xty(nX)
        Dim subjXty As Double()
        Dim yty As Double

        ' All accumulators start at zero: xtx and xty through their ReDim, and nTot counts
        ' observations across subjects for the error degrees of freedom.
        yty = 0

        nTot = 0
        For iSubj = 1 To model.NumSubjects

            sdata(0) = model.S(iSubj).Clone

            nObs = model.Subject(iSubj).N
            nTot = nTot + nObs

            'X'X for this subject
            MatrixPrinter.TransposeGram(nObs, nX, sdata(0).Xi, subjXtX)

            'X'y for this subject
            ind = 1
            MatrixPrinter.MultiplySparseVector(ind, nObs, nX, sdata(0).Xi, sdata(0).Yi, subjXty)

            ' y'y is summed directly from Yi because it enters the expanded residual sum of
            ' squares below.
            For iObs = 1 To nObs
                yty = yty + sdata(0).Yi(iObs) * sdata(0).Yi(iObs)
            Next iObs

            ' Each subject's X'X is added only on and below the diagonal, halving the work; the
            ' loop after this one mirrors the totals upward.
            For iCol = 1 To nX
                xty(iCol) = xty(iCol) + subjXty(iCol)
                For iRow = iCol To nX
                    'only the lower triangle is accumulated
                    xtx(iRow, iCol) = xtx(iRow, iCol) + subjXtX(iRow, iCol)
                Next iRow
            Next iCol
        Next iSubj

        'fill in the upper triangle
        For iCol = 1 To nX
            ' xtx is passed whole to the inversion, the quadratic form and the hat product below,
            ' so both triangles must hold the totals.
            For iRow = iCol + 1 To nX
                xtx(iCol, iRow) = xtx(iRow, iCol)
            Next iRow
        Next iCol

        ind = 0
        ' numSingular from this inversion is subtracted from nX below; minEval is not used further
        ' here.
        MatrixPrinter.InvertAndRank(ind, xtx, xtxInv, nX, minEval, numSingular, model.Azero)

        ind = 0
        ' solution is the fixed-effect estimate b, the inverse just computed times the summed X'y.
        MatrixPrinter.MultiplySparseVector(ind, nX, nX, xtxInv, xty, solution)

        ' quadForm = b'X'Xb and crossTerm = b'X'y are the two pieces needed to expand the residual
        ' sum of squares without forming a residual vector.
        MatrixPrinter.QuadraticFormSparse(nX, solution, xtx, quadForm)

        MatrixPrinter.DotProduct(nX, solution, xty, crossTerm)

        'residual sum of squares and mean square error
        resid = yty - 2 * crossTerm + quadForm
        ' resid expands (y - Xb)'(y - Xb) as y'y - 2b'X'y + b'X'Xb. With 20 observations, 4
        ' columns and 1 singular column, nParm is 3 and MSE = resid / 17.
        nParm = nX - numSingular
        ' When there are no error degrees of freedom, for example 3 observations and 3
        ' non-singular columns, MSE falls back to 1 instead of dividing by zero or a negative
        ' count.
        If nTot - nParm > 0 Then
            model.MSE = resid / (nTot - nParm)
        Else
            model.MSE = 1
        End If

        'hat matrix
        model.Hat.N = nX
        ' Eps is the tolerance that CheckEstimability applies when comparing a coefficient row
        ' with that row times H.
        model.Hat.Eps = 0.00001
        ind = 0
        ' H is the inverse times X'X; for a full-rank X'X it is the identity up to rounding.
        MatrixPrinter.MultiplyMatricesAccumulate(ind, nX, nX, _
            nX, xtxInv, xtx, model.Hat.H)

    End Sub

    ''' <summary>
    ''' Marks each row of the coefficient matrix detail.X as estimable when multiplying it by the
    ''' hat matrix reproduces it within hat.Eps. Estimable(r) holds the flag of row r, and
    ''' Estimable(0) stays 1 only when every row passes.
    ''' </summary>
    Public Sub CheckEstimability(ByRef detail As CDetailType, ByRef _
        hat As MxM_HatType)

        'sets up the estimability vector for later displays

        ReDim detail.Estimable(detail.Nrows)
        Dim iCol As Integer
        Dim iRow As Integer
        ' testL receives detail.X times hat.H from the multiply call that follows.
        Dim testL As Double(,)

        'multiplying the coefficient matrix by the hat matrix to see if it is estimable
        MatrixPrinter.MultiplyMatricesAccumulate(0, detail.Nrows, detail.NCols, _
            hat.N, detail.X, hat.H, testL)

        'the first entry summarizes all rows
        detail.Estimable(0) = 1

        For iRow = 1 To detail.Nrows

            'set all estimable rows to 1, if not to 0
            detail.Estimable(iRow) = 1

            For iCol = 1 To detail.NCols
                ' A zero coefficient cannot use a relative test, so its product must lie within
                ' the absolute tolerance Eps of zero.
                If detail.X(iRow, iCol) = 0 Then
                    If Math.Abs(detail.X(iRow, iCol) - testL(iRow, iCol)) >= hat.Eps Then
                        ' One failing column marks both the row and the summary; the remaining
                        ' columns are still checked but never reset the flag.
                        detail.Estimable(iRow) = 0
                        detail.Estimable(0) = 0
                    End If
                Else
                    ' Non-zero coefficients use a tolerance relative to their size: with Eps
                    ' 0.00001 and a coefficient of 2, a product of 2.00001 passes (difference 1e-5
                    ' < 2e-5) but 2.0001 fails.
                    If Math.Abs(detail.X(iRow, iCol) - testL(iRow, iCol)) >= hat.Eps * Math.Abs(detail.X( _
                        iRow, iCol)) Then
                        detail.Estimable(iRow) = 0
                        detail.Estimable(0) = 0
                    End If
                End If
            Next iCol

        Next iRow

    End Sub

    ''' <summary>
    ''' Builds the one-row L vector for the LS mean held in model.df(dfIdx), with one coefficient
    ''' per model column, and stores it in LSMean(0) with alpha and the df's label. The LS mean's
    ''' levels come from df(dfIdx), while its variable ids are read position by position from
    ''' Terms(termIdx), so the two lists must share an order.
    ''' </summary>
    Public Sub ComputeLsMeanCoefficients(ByRef termIdx As Integer, _
        ByRef dfIdx As Integer, ByRef alpha As Double, ByRef _
        model As MdlModelType)
        'sets up the L vector associated with the LS mean

        If termIdx < 1 Or termIdx > model.NumTerms Then
            ' An out-of-range term index leaves LSMean(0) unchanged.
            Exit Sub
        End If

        Dim lsClassLvl() As Integer
        Dim lsClassVarId() As Integer
        Dim lsNumLevels() As Integer
        Dim matchedVar() As Integer
        Dim matchedPos() As Integer
        Dim iLs As Integer
        Dim iTermVar As Integer
        Dim iMatch As Integer
        Dim iCol As Integer
        Dim inLsMean As Integer
        Dim nMatch As Integer
        Dim nLvlMatch As Integer
        Dim nLsVars As Integer
        Dim nTermVars As Integer
        Dim divisor As Double
        Dim divisor2 As Double
        Dim varFound As Integer
        Dim lvlFound As Integer
        Dim test As LinTestType

        ' test is filled in here and is stored back into LSMean(0) only after every column is
        ' done.
        test = model.df(dfIdx).LSMean(0).Clone

        test.Ls.Alpha = alpha
        test.Name = model.df(dfIdx).Label

        'number of class variables in the LS mean
        nLsVars = model.df(dfIdx).V.NumClassVars
        ReDim lsClassLvl(nLsVars)
        ReDim lsClassVarId(nLsVars)
        ReDim lsNumLevels(nLsVars)

        For iLs = 1 To nLsVars

            'LS mean class variable levels
            lsClassLvl(iLs) = model.df(dfIdx).V.ClassLvl(iLs)

            'variable id of the LS mean variable in the term
            lsClassVarId(iLs) = model.Terms(termIdx).V.ClassVarId(iLs)

            'number of levels of the LS mean variable
            lsNumLevels(iLs) = model.Vars(lsClassVarId(iLs)).NumLevels

        Next iLs

        test.L.Nrows = 1
        test.L.NCols = model.NumXs

        ' Row and column 0 are left unused; row 1 holds the coefficients.
        test.L.X = (New Double(test.L.Nrows, test.L.NCols) {})

        'one column for each df of the model
        For iCol = 1 To model.NumXs

            'number of class variables in this df
            nTermVars = model.df(iCol).V.NumClassVars

            ' Columns whose df has no class variables get coefficient 1.
            If nTermVars = 0 Then
                test.L.X(1, iCol) = 1

            Else
                ReDim matchedVar(nLsVars)
                ReDim matchedPos(nLsVars)

                nMatch = 0
                nLvlMatch = 0

                'find the LS mean class variables in this df
                For iLs = 1 To nLsVars
                    ' For each LS mean variable, the first matching variable of the column's df
                    ' raises nMatch. nLvlMatch rises only when the levels agree, so nLvlMatch =
                    ' nMatch means every shared variable is at the requested level.
                    For iTermVar = 1 To nTermVars

                        If lsClassVarId(iLs) = model.df(iCol).V.ClassVarId(iTermVar) Then

                            'store the id of the matched variable
                            matchedVar(iLs) = model.df(iCol).V.ClassVarId(iTermVar)

                            nMatch = nMatch + 1

                            'does the level match?
                            If lsClassLvl(iLs) <> model.df(iCol).V.ClassLvl(iTermVar) Then
                                ' A level mismatch ends the search for this LS mean variable
                                ' without recording a position or a level match.
                                Exit For
                            End If

                            matchedPos(iLs) = iTermVar

                            nLvlMatch = nLvlMatch + 1
                            Exit For

                        End If

                    Next iTermVar
                Next iLs

                ' The column shares no variable with the LS mean, so it is averaged: a df whose
                ' NumLevels is 3 gets 1/3.
                If nMatch = 0 Then

                    'average over the levels of this df
                    test.L.X(1, iCol) = 1 / model.df(iCol).V.NumLevels

                ElseIf nMatch = nTermVars Then

                    ' Every class variable of the column belongs to the LS mean, so the column is
                    ' either the LS mean's own cell (1) or another cell (0). This test comes
                    ' first, so a column whose variables equal the LS mean's exactly lands here
                    ' rather than in the next branch.
                    If nLvlMatch = nMatch Then
                        test.L.X(1, iCol) = 1
                    Else
                        test.L.X(1, iCol) = 0
                    End If

                ElseIf nMatch = nLsVars Then

                    'all LS mean variables are in the df
                    If nLvlMatch = nMatch Then

                        ' The column holds all LS mean variables plus others, so it is averaged
                        ' over the extra ones: divisor is the product of their level counts.
                        ' Example: LS mean A=1 and column A1*B2, with B having 4 levels, gives
                        ' 1/4.
                        divisor = 1

                        For iTermVar = 1 To nTermVars

                            inLsMean = 0
                            For iMatch = 1 To nMatch
                                If matchedVar(iMatch) = model.df(iCol).V.ClassVarId(iTermVar) Then
                                    inLsMean = 1
                                    Exit For
                                End If
                            Next iMatch

                            If inLsMean = 0 Then
                                divisor = divisor * model.Vars(model.df(iCol).V.ClassVarId(iTermVar)).NumLevels
                            End If

                        Next iTermVar

                        test.L.X(1, iCol) = 1 / divisor

                    Else

                        test.L.X(1, iCol) = 0
                    End If

                Else

                    ' Partial overlap: the counts are rebuilt from the column's side, and divisor2
                    ' multiplies the level counts of the column's variables that are absent from
                    ' the LS mean.
                    divisor2 = 1
                    nMatch = 0
                    nLvlMatch = 0

                    For iTermVar = 1 To nTermVars

                        varFound = 0
                        lvlFound = 0

                        For iLs = 1 To nLsVars
                            If lsClassVarId(iLs) = model.df(iCol).V.ClassVarId(iTermVar) Then
                                nMatch = nMatch + 1
                                varFound = 1
                                If lsClassLvl(iLs) = model.df(iCol).V.ClassLvl(iTermVar) Then
                                    nLvlMatch = nLvlMatch + 1
                                    lvlFound = 1
                                End If
                            End If
                        Next iLs

                        If varFound = 0 Then
                            divisor2 = divisor2 * model.Vars(model.df(iCol).V.ClassVarId(iTermVar)).NumLevels
                        End If

                    Next iTermVar

                    ' The coefficient is 1/divisor2 only when at least one variable is shared and
                    ' all shared ones are at the LS mean level. Example: LS mean A=1,B=2 and
                    ' column A1*C3, with C of 3 levels, gives 1/3.
                    If nMatch > 0 Then
                        If nMatch = nLvlMatch Then
                            If divisor2 > 1 Then
                                test.L.X(1, iCol) = 1 / divisor2
                            Else
                                test.L.X(1, iCol) = 0
                            End If
                        Else
                            test.L.X(1, iCol) = 0
                        End If
                    Else
                        test.L.X(1, iCol) = 0
                    End If
                End If

            End If
        Next iCol

        ' The finished row replaces the previous LSMean(0).
        model.df(dfIdx).LSMean(0) = test.Clone

    End Sub

    ''' <summary>
    ''' Gives test.C one component per mu column of hypo, each a single row of ones across the
    ''' levels of that column's factor. A Kronecker product of such components, as
    ''' BuildContrastMatrix forms, is one row of ones over all level combinations: factors with 2
    ''' and 3 levels give [1 1] and [1 1 1], then a row of six ones.
    ''' </summary>
    Public Sub BuildContrastDetails(ByRef test As LinTestType, _
        ByRef hypo As HypoTestType, ByRef _
        factors() As PanelObjects.FactorType)
        'sets up the C vector and maps it to the hypothesis
        'tested in the model

        Dim iv As Integer
        Dim nRows As Integer
        Dim nLvl As Integer
        Dim iRow As Integer
        Dim iCol As Integer
        Dim varId As Integer

        'number of columns equals the number of columns in the reduced model
        test.C.NumVars = hypo.NumMuCols

        ReDim test.C.V(hypo.NumMuCols)

        For iv = 1 To hypo.NumMuCols

            varId = hypo.VarId(iv)

            'define columns
            If factors(varId).NumLevels > 1 Then
                nRows = 1
                nLvl = factors(varId).NumLevels
            Else
                nRows = 1
                nLvl = 1
            End If

            With test.C.V(iv)

                .NCols = nLvl
                .Nrows = nRows

                ' ReDim sizes X from 0, so the ones sit in row 1, columns 1 to nLvl.
                ReDim .X(nRows, nLvl)

                'a block of 1's
                For iRow = 1 To nRows
                    For iCol = 1 To nLvl
                        .X(iRow, iCol) = 1
                    Next iCol
                Next iRow

            End With
        Next iv
    End Sub

    ''' <summary>
    ''' Copies the 1-based nRows by nCols block of source into a freshly dimensioned target and
    ''' reports the copied dimensions in outRows and outCols. The ReDim discards any earlier
    ''' contents of target.
    ''' </summary>
    Public Sub CopyMatrix(ByRef nRows As Integer, _
        ByRef nCols As Integer, ByRef source As Double(,), ByRef _
        outRows As Integer, ByRef outCols As Integer, ByRef target As Double(,))

        'set up array with correct dimensions
        outRows = nRows
        outCols = nCols
        ReDim target(outRows, nCols)

        Dim iRow As Integer
        For iRow = 1 To outRows

            Dim iCol As Integer
            For iCol = 1 To outCols

                target(iRow, iCol) = source(iRow, iCol)

            Next iCol

        Next iRow

    End Sub

    ''' <summary>
    ''' Forms the symmetric size-by-size matrix za*zb' + zb*za' for columns colA and colB of z, or
    ''' za*za' when both name the same column. The ReDim clears result first, so nothing from an
    ''' earlier call is added. Example: za=(1,2) and zb=(3,4) give result(1,2) = 1*4 + 3*2 = 10 and
    ''' result(1,1) = 3 + 3 = 6.
    ''' </summary>
    Public Sub AccumulateCrossProduct(ByRef colA As Integer, ByRef _
        colB As Integer, ByRef size As Integer, ByRef nColsZ As Integer, ByRef _
        z As Double(,), ByRef result As Double(,))

        'set up array for the size of the result
        ReDim result(size, size)

        If colA = colB Then
            'the column is squared

            Dim nrow As Integer
            For nrow = 1 To size

                Dim ncol As Integer
                ' Only entries with ncol >= nrow are computed; each one is copied to its mirror
                ' position at once.
                For ncol = nrow To size

                    Dim ztzinner As Double
                    ztzinner = z(nrow, colA) * z(ncol, colB)

                    result(nrow, ncol) = result(nrow, ncol) + ztzinner

                    result(ncol, nrow) = result(nrow, ncol)

                Next ncol

            Next nrow

        Else

            'the columns are multiplied both ways
            Dim nrow As Integer
            For nrow = 1 To size

                Dim ncol As Integer
                For ncol = nrow To size

                    Dim ztzinner1 As Double
                    Dim ztzinner2 As Double
                    ztzinner1 = z(nrow, colA) * z(ncol, colB)
                    ztzinner2 = z(nrow, colB) * z(ncol, colA)

                    result(nrow, ncol) = result(nrow, ncol) + ztzinner1 + ztzinner2

                    result(ncol, nrow) = result(nrow, ncol)

                Next ncol

            Next nrow

        End If

    End Sub

    ''' <summary>
    ''' Returns a label whose measured width fits maxWidth. With mode 0 it builds the label from the
    ''' df's variable names; otherwise it shortens the given text. ArgumentBridge.MeasureTextWidth
    ''' decides the fit, and in the non-zero mode maxWidth also serves as a character count for a
    ''' first cut.
    ''' </summary>
    Public Function TruncateLabel(ByRef mode As Integer, _
        ByRef maxWidth As Integer, ByRef text As String, ByRef _
        dfInfo As MLDFType) As String

        'returns the name of each df, shortened to fit the given width

        Dim nameLen As Integer
        Dim varName As String
        Dim iVar As Integer
        Dim giveUp As Integer
        Dim width As Integer
        Dim label As String

        If mode = 0 Then

            'returns name of df
            If dfInfo.NumVars = 0 Then
                label = dfInfo.Label
            Else
                'join the component variable names
                label = ""
                For iVar = 1 To dfInfo.NumVars
                    varName = dfInfo.NameVars(iVar)
                    If Len(varName) > 0 Then
                        If Len(label) = 0 Then
                            label = varName
                        Else
                            ' Empty names are skipped so no doubled separators appear; resource
                            ' string 81221 joins the names.
                            label = label & StringTable.GetResourceString(81221) & varName
                        End If
                    End If
                Next iVar

                giveUp = 0

                ' nameLen starts at 10 and is lowered before the first retry, so the first
                ' shortened attempt keeps 9 characters of each name, then 8, and so on.
                nameLen = 10
                'see if too long
                width = ArgumentBridge.MeasureTextWidth(label)
                While width > maxWidth And giveUp = 0
                    nameLen = nameLen - 1
                    ' When nameLen drops below 1 the loop gives up and returns the last attempt,
                    ' with names cut to one character, even if it is still too wide.
                    If nameLen < 1 Then
                        giveUp = 1
                    Else
                        label = ""
                        For iVar = 1 To dfInfo.NumVars
                            varName = dfInfo.NameVars(iVar)
                            If Len(varName) > 0 Then
                                If Len(label) = 0 Then
                                    ' Left cuts every name to the same maximum length, so short
                                    ' names stay whole while long ones shrink: with nameLen 4,
                                    ' Temperature and pH become Temp and pH.
                                    label = Left(varName, nameLen)
                                Else
                                    label = label & StringTable.GetResourceString(81221) & Left( _
                                        varName, nameLen)
                                End If
                            End If

                        Next iVar

                        width = ArgumentBridge.MeasureTextWidth(label)

                    End If
                End While
            End If
        Else
            label = text

            ' The text is first cut to maxWidth characters, then loses one trailing character at a
            ' time until the measured width fits.
            If Len(label) > maxWidth Then
                label = Left(label, maxWidth)
            End If

            nameLen = Len(label)
            width = ArgumentBridge.MeasureTextWidth(label)

            While width > maxWidth
                nameLen = nameLen - 1
                If nameLen < 1 Then
                    ' At zero characters, width is set to -1 only to end the loop; the label keeps
                    ' its last one-character value.
                    width = -1
                Else
                    label = Left(label, nameLen)
                    width = ArgumentBridge.MeasureTextWidth(label)
                End If
            End While
        End If

        TruncateLabel = label

    End Function

    ''' <summary>
    ''' For every random effect, builds one nX-by-nX indicator matrix GD(g) per GU, with 1 at each
    ''' (GRow, GCol) that Gnz lists for that GU and at its mirror position. GD is re-dimensioned on
    ''' every call, so matrices from an earlier call are replaced.
    ''' </summary>
    Public Sub BuildGroupMatrices(ByRef model As _
        MxM_Type)
        Dim iRand As Integer
        Dim gRow As Integer
        Dim iGu As Integer
        Dim gCol As Integer
        Dim iNz As Integer
        Dim nX As Integer
        Dim numGu As Integer

        'go through all random effects
        For iRand = 1 To model.NumRandom
            'number of GUs
            numGu = model.GR(iRand).NumGU
            'number of x's in the random model
            nX = model.MdlR(iRand).NumXs

            'resize GD for the GUs
            ReDim model.GR(iRand).GD(numGu)
            'loop through GUs
            For iGu = 1 To numGu

                ReDim model.GR(iRand).GD(iGu).X(nX, nX)

                'map the nonzero entries of this GU to GD
                With model.GR(iRand)

                    ' Every nonzero entry is scanned for each GU, so the cost per effect is NumGU
                    ' times NumNonZero.
                    For iNz = 1 To .Gnz.NumNonZero

                        If iGu = .Gnz.NonZero(iNz).GUid Then
                            gRow = .Gnz.NonZero(iNz).GRow

                            gCol = .Gnz.NonZero(iNz).GCol

                            'put 1 in right position
                            model.GR(iRand).GD(iGu).X(gRow, gCol) = 1

                            ' The mirror write keeps GD symmetric; a diagonal entry is written
                            ' once.
                            If gRow <> gCol Then
                                model.GR(iRand).GD(iGu).X(gCol, gRow) = 1
                            End If
                        End If
                    Next iNz
                End With
            Next iGu
        Next iRand

    End Sub

    ''' <summary>
    ''' Fills pool poolIdx with G and R parameters and scores it. With InFlag 0, variances start at
    ''' 1 and correlations at StartingValues(StartingValueTry); otherwise every value is read in
    ''' turn from the pool's vector T. Each G level and the repeated structure get up to NumGReTries
    ''' attempts to pass their checks, and SettingsLoader.ComputeLikelihood then scores the pool.
    ''' </summary>
    Public Sub EvaluatePoolCandidate(ByRef poolIdx As Integer, _
        ByRef model As MxM_Type, ByRef panel As Pass2023.PanelFrm)
        'fills the G and R parameters with starting values or with the pool's trial values

        model.Pool(poolIdx).GOkay = 1

        Dim value As Double
        Dim guA As Integer
        Dim guB As Integer
        Dim iGrp As Integer
        Dim minEval As Double
        Dim gMat As Double(,)
        Dim gInv As Double(,)
        Dim rankFlag As Integer
        Dim iLevel As Integer
        Dim iGu As Integer
        Dim iTry As Integer
        Dim bestIdx As Integer
        Dim iBest As Integer
        Dim iParm As Integer
        Dim tCount As Integer
        Dim iEff As Integer

        ' tCount is never reset, so T is consumed in loop order across effects, levels, tries, GUs
        ' and repeated groups; changing any loop order changes which T entry feeds which
        ' parameter.
        tCount = 0

        For iEff = 1 To model.NumRandom

            For iLevel = 1 To model.GR(iEff).NumGrpLevels

                For iTry = 1 To model.NumGReTries

                    ' gMat is re-dimensioned on each try, so a rejected try leaves no values
                    ' behind.
                    ReDim gMat(model.GR(iEff).NumGUDiag, model.GR(iEff).NumGUDiag)

                    'diagonal parameters
                    For iGu = 1 To model.GR(iEff).NumGU

                        ' One-term GUs carry diagonal variances; two-term GUs, handled below,
                        ' carry the covariance between their two GUids.
                        If model.GR(iEff).GU(iGu).NumTrms = 1 Then
                            If model.InFlag = 0 Then
                                value = 1
                            Else
                                tCount = tCount + 1
                                value = model.Pool(poolIdx).T(tCount)
                            End If

                            ' ParmG stores the value after TransformParameter with codes 2 and 1,
                            ' while gMat's diagonal gets codes 2 and 0 applied to that stored
                            ' value.
                            value = MixedModelReports.TransformParameter(2, 1, value)

                            guA = model.GR(iEff).GU(iGu).Trm(1).GUid

                            model.Pool(poolIdx).GR(iEff).Grp(iLevel).ParmG(guA) = value
                            gMat(guA, guA) = MixedModelReports.TransformParameter(2, 0, value)

                        End If

                    Next iGu

                    'off-diagonal parameters
                    If model.GR(iEff).OffDiag = 1 Then

                        For iGu = 1 To model.GR(iEff).NumGU

                            'only two-term GUs
                            If model.GR(iEff).GU(iGu).NumTrms = 2 Then
                                guA = model.GR(iEff).GU(iGu).Trm(1).GUid
                                guB = model.GR(iEff).GU(iGu).Trm(2).GUid

                                ' CorrPositive selects code 4 instead of 3 for the stored
                                ' off-diagonal parameter; in both cases gMat receives the value
                                ' before transformation.
                                If model.CorrPositive <> 0 Then

                                    If model.InFlag = 0 Then
                                        value = model.StartingValues( _
                                            model.StartingValueTry)
                                    Else
                                        tCount = tCount + 1
                                        value = model.Pool(poolIdx).T( _
                                            tCount)
                                    End If

                                    model.Pool(poolIdx).GR(iEff).Grp(iLevel).ParmG( _
                                        iGu) = MixedModelReports.TransformParameter(4, 1, value)

                                Else
                                    If model.InFlag = 0 Then
                                        value = model.StartingValues( _
                                            model.StartingValueTry)
                                    Else
                                        tCount = tCount + 1
                                        value = model.Pool(poolIdx).T( _
                                            tCount)
                                    End If

                                    model.Pool(poolIdx).GR(iEff).Grp(iLevel).ParmG( _
                                        iGu) = MixedModelReports.TransformParameter(3, 1, value)
                                End If

                                gMat(guA, guB) = value
                                gMat(guB, guA) = gMat(guA, guB)
                            End If

                        Next iGu

                    End If

                    ' The level counts as acceptable unless the eigenvalue test below rejects it.
                    model.Pool(poolIdx).GR(iEff).Grp(iLevel).GOkay = 1

                    'with off-diagonals, check that the G matrix is positive definite
                    If model.GR(iEff).OffDiag = 1 Then

                        ' Only G matrices with off-diagonal terms are tested; with diagonal
                        ' entries alone no test is made. minEval is the smallest eigenvalue
                        ' reported by the inversion.
                        MatrixPrinter.InvertAndRank(0, gMat, gInv, model.GR(iEff).NumGUDiag, minEval, rankFlag, model.Azero)
                        'if the lowest eigenvalue is < 0 then try again
                        If minEval < 0 Then
                            model.Pool(poolIdx).GR(iEff).Grp(iLevel).GOkay = 0
                        End If

                    End If

                    If model.Pool(poolIdx).GR(iEff).Grp(iLevel).GOkay = 1 Then
                        Exit For
                    End If

                Next iTry

                ' If every try fails for a level, the whole pool gets GOkay 0, but the remaining
                ' effects and levels are still filled.
                If model.Pool(poolIdx).GR(iEff).Grp(iLevel).GOkay = 0 Then
                    model.Pool(poolIdx).GOkay = 0
                End If

            Next iLevel

        Next iEff

        'repeated effects
        For iTry = 1 To model.NumGReTries

            ' The repeated structure is retried as a whole: each try refills every repeated effect
            ' and group before ValidatePool examines the pool.
            For iEff = 1 To model.NumRepeated

                For iGrp = 1 To model.Pool(poolIdx).ParmR(iEff).NGrps

                    ' RDim of each group is set to NTmU, the size also passed to
                    ' BuildRepeatedMatrix below.
                    model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).RDim = model.NTmU

                    For iParm = 1 To model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).NDiag

                        If model.InFlag = 0 Then
                            value = 1
                        Else
                            tCount = tCount + 1
                            value = model.Pool(poolIdx).T( _
                            tCount)
                        End If

                        model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).Diag(iParm) = MixedModelReports.TransformParameter(2, 1, value)

                    Next iParm

                    ' With CorrPositive non-zero the correlations use transform code 1, otherwise
                    ' code 0; diagonal entries always use code 2.
                    If model.CorrPositive <> 0 Then

                        For iParm = 1 To model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).NCorr

                            If model.InFlag = 0 Then
                                value = model.StartingValues( _
                                model.StartingValueTry)
                            Else
                                tCount = tCount + 1
                                value = model.Pool(poolIdx).T( _
                                tCount)
                            End If

                            model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).Corr(iParm) = MixedModelReports.TransformParameter(1, 1, value)

                        Next iParm
                    Else

                        For iParm = 1 To model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).NCorr

                            If model.InFlag = 0 Then
                                value = model.StartingValues( _
                                model.StartingValueTry)
                            Else
                                tCount = tCount + 1
                                value = model.Pool(poolIdx).T( _
                                tCount)
                            End If

                            model.Pool(poolIdx).ParmR(iEff).Grp(iGrp).Corr(iParm) = MixedModelReports.TransformParameter(0, 1, value)

                        Next iParm

                    End If

                    ' The group's repeated matrix is built from the values just set, before
                    ' ValidatePool reads the pool.
                    MixedModelBuilder.BuildRepeatedMatrix(model.CorrPositive, model.Pool(poolIdx).ParmR(iEff).Grp(iGrp), _
                                                          model.NTmU, model.TmU)

                Next iGrp

            Next iEff

            'check the repeated parameters
            MixedModelReports.ValidatePool(model.Pool(poolIdx))

            ' The first try that leaves ROKay at 1 ends the retries; otherwise the last try's
            ' values remain.
            If model.Pool(poolIdx).ROKay = 1 Then
                Exit For
            End If

        Next iTry

        'likelihood for this candidate
        SettingsLoader.ComputeLikelihood(poolIdx, model, panel)

        ' After scoring, this candidate is stored as PoolBest and its likelihood as DE.MaxObj.
        model.PoolBest = model.Pool(poolIdx).Clone

        'make the first the best
        model.BestInd = bestIdx
        model.DE.MaxObj = model.Pool(poolIdx).Likelihood

        'now compare it with the best of those just tried
        model.Pool(bestIdx) = model.Pool(poolIdx).Clone

        iBest = bestIdx
        If model.Pool(iBest).Likelihood > model.DE.MaxObj Then
            model.DE.MaxObj = model.Pool(iBest).Likelihood
            'keep track of the best here
            model.BestInd = iBest
            model.PoolBest = model.Pool(iBest).Clone
        End If

        ' LastObj keeps the objective value reached with this candidate.
        model.LastObj = model.DE.MaxObj

    End Sub

    ''' <summary>
    ''' For pool poolIdx, computes the gradient and Hessian over the NumPlist covariance parameters,
    ''' inverts the Hessian into Vc and flags problems in HessWarning. Per subject, V, its inverse
    ''' V1 and V1 times X are built before ComputeDerivatives runs; the totals in Pvec and Pmat are
    ''' then combined. hessType and LikeType choose which terms enter each entry.
    ''' </summary>
    Public Sub ComputeHessianAndWarnings(ByRef poolIdx As Integer, _
        ByRef hessType As Integer, ByRef _
        model As MxM_Type, ByRef _
        panel As Pass2023.PanelFrm)

        'declarations
        Dim minEvalH As Double
        Dim zMats As MatrixPrinter.MatrixType(,)
        Dim h2Prod As Double(,)
        Dim h3Prod As Double(,)
        Dim rankH As Integer
        Dim numIndexed As Integer
        Dim indexValues As Double()
        Dim indexIds As Integer()
        Dim indexLevels As Integer()
        Dim minEval As Double
        Dim rank As Integer
        Dim sig As Double
        Dim notesText As String
        Dim iSubj As Integer
        Dim iParm As Integer
        Dim jParm As Integer
        Dim nObs As Integer
        Dim nX As Integer

        Dim sdata(0) As MxM_SDataType

        'copies the tried starting values into the group structures
        MixedModelReports.CopyGroupStructures(poolIdx, model, panel)

        'sets G and R matrices
        BuildGroupMatrices(model)

        'number of x's
        nX = model.MdlF.NumXs

        ' sig holds model.Azero; it is passed to each V and Hessian inversion and is the cutoff
        ' for the HessWarning tests.
        sig = model.Azero

        DataFileUtils.HandleExpiredTrial()

        ' Hy starts from model.Hy, and its derivative arrays are then re-dimensioned to the
        ' current parameter count and nX, which clears them before the subject loop.
        model.Pool(poolIdx).Hy = model.Hy.Clone

        'redimension the Pvec and Pmat matrices
        With model.Pool(poolIdx).Hy

            ReDim .Pvec(model.NumPlist)
            ReDim .Pmat(model.NumPlist, model.NumPlist)
            ReDim .H(model.NumPlist, model.NumPlist)

            For iParm = 1 To model.NumPlist

                ReDim .Pvec(iParm).P(nX, nX)
                ReDim .Pvec(iParm).H2r(nX, 1)
                ReDim .Pvec(iParm).H3r(nX, nX)
                For jParm = 1 To model.NumPlist
                    ReDim model.Pool(poolIdx).Hy.Pmat(iParm, jParm).Hrs2(1 _
                        , 1)
                    ReDim model.Pool(poolIdx).Hy.Pmat(iParm, jParm).Hrs3(nX _
                        , nX)
                Next jParm
            Next iParm
        End With

        ' A pool flagged with LikeTrouble returns here with the cleared arrays and no new
        ' gradient, Hessian or warning.
        If model.Pool(poolIdx).LikeTrouble = 1 Then
            Exit Sub
        End If

        MatrixRoutines.CholeskyAndCompose(nX, model.Pool( _
            poolIdx).XvX1, model.Pool(poolIdx).Hy.C, model.Pool(poolIdx).Hy.CP, model.Azero)

        With panel
            'keeps the notes current in case the file is open
            notesText = RtfFormatting.ExtractLines(.RichTextBox_Notes)
        End With

        'go through each subject
        For iSubj = 1 To model.NumSubjects

            sdata(0) = model.S(iSubj).Clone

            nObs = model.Subject(iSubj).N
            ' Hy.Ni holds the current subject's observation count for the calls made in this
            ' iteration.
            model.Pool(poolIdx).Hy.Ni = nObs

            ' The index pairs built here go to BuildInformationMatrix together with Hy.V, which is
            ' inverted right after.
            SettingsLoader.BuildSubjectIndexPairs(poolIdx, iSubj, numIndexed, indexIds, indexLevels, indexValues, model, panel)

            SettingsLoader.BuildInformationMatrix(nObs, model.NumRandom, sdata(0), model.Pool(poolIdx).GR, model.Pool( _
                poolIdx).Hy.V, numIndexed, indexIds, indexLevels, indexValues)

            'V inverse and eigenvalues
            MatrixPrinter.InvertAndRank(0, model.Pool(poolIdx).Hy.V, model.Pool(poolIdx).Hy.V1, nObs, minEval, rank, sig)

            'V-1 X
            MatrixPrinter.MultiplyMatricesAccumulate(1, nObs, nObs, nX, model.Pool(poolIdx).Hy.V1, sdata(0).Xi, model.Pool(poolIdx).Hy.V1X)

            MixedModelReports.BuildZMatrices(model, sdata(0), zMats)

            ' ComputeDerivatives runs once per subject with that subject's V1, V1X and Z matrices,
            ' so it must stay after them in the loop.
            MixedModelReports.ComputeDerivatives(poolIdx, hessType, iSubj, model, sdata(0), zMats)

        Next iSubj

        ReDim model.Pool(poolIdx).Hy.Hessian(model.NumPlist, model.NumPlist)
        ReDim model.Pool(poolIdx).Hy.Gradient(model.NumPlist)

        For jParm = 1 To model.NumPlist

            With model.Pool(poolIdx).Hy.Pvec(jParm)
                ' G3 is reduced by the trace of the nX-by-nX H3r before it enters the gradient.
                .G3 = .G3 - MatrixPrinter.ComputeTrace( _
                    nX, .H3r)
            End With

            ' Both likelihood types use -G2 for hessType 0 and G1 + G2 otherwise; a LikeType other
            ' than 0 also adds G3 in the second case.
            If model.LikeType = 0 Then
                Select Case hessType
                    Case 0
                        model.Pool(poolIdx).Hy.Gradient(jParm) = -model.Pool(poolIdx).Hy.Pvec(jParm).G2
                    Case Else
                        model.Pool(poolIdx).Hy.Gradient(jParm) = model.Pool(poolIdx).Hy.Pvec(jParm).G1 + model.Pool(poolIdx).Hy.Pvec(jParm).G2
                End Select
            Else
                Select Case hessType
                    Case 0
                        model.Pool(poolIdx).Hy.Gradient(jParm) = -model.Pool(poolIdx).Hy.Pvec(jParm).G2
                    Case Else
                        model.Pool(poolIdx).Hy.Gradient(jParm) = model.Pool(poolIdx).Hy.Pvec(jParm).G1 + model.Pool(poolIdx).Hy.Pvec(jParm).G2 + model.Pool(poolIdx).Hy.Pvec(jParm).G3
                End Select
            End If
        Next jParm

        'information for the expected information matrix
        For iParm = 1 To model.NumPlist
            For jParm = 1 To model.NumPlist

                ' h2Prod and h3Prod combine the H2r vectors and H3r matrices of parameters iParm
                ' and jParm; only h2Prod(1,1) is used.
                MatrixPrinter.MultiplyMatricesAccumulate(1, nX, 1, 1, model.Pool(poolIdx).Hy.Pvec(iParm).H2r, model.Pool(poolIdx).Hy.Pvec(jParm).H2r, h2Prod)

                MatrixPrinter.MultiplyMatricesAccumulate(0, nX, nX, nX, model.Pool(poolIdx).Hy.Pvec(iParm).H3r, model.Pool(poolIdx).Hy.Pvec(jParm).H3r, h3Prod)

                With model.Pool(poolIdx).Hy.Pmat(iParm, jParm)

                    ' H2rs = Hrs2(1,1) - 2*h2Prod(1,1), and H3rs = trace(Hrs3) - trace(h3Prod).
                    .H2rs = .Hrs2(1, 1) - h2Prod(1, 1) * 2.0#

                    .H3rs = MatrixPrinter.ComputeTrace( _
                        nX, .Hrs3)
                    .H3rs = .H3rs - MatrixPrinter.ComputeTrace( _
                        nX, h3Prod)

                    'information matrix for the Newton-Raphson method
                    If model.LikeType = 0 Then
                        ' For LikeType 0, hessType 0 gives -H1rs, 1 gives -H1rs/2 and any other
                        ' value (H1rs + H2rs)/2; with H1rs = 4 and H2rs = -6 these are -4, -2 and
                        ' -1.
                        If hessType = 0 Then
                            .Hessian = -.H1rs
                        ElseIf hessType = 1 Then
                            .Hessian = -.H1rs * 0.5
                        Else
                            .Hessian = (.H1rs + .H2rs) * 0.5
                        End If
                    Else
                        ' Other likelihood types add H3rs to H1rs in each case: H1rs 4, H2rs -6
                        ' and H3rs 1 give -5, -2.5 and -0.5.
                        If hessType = 0 Then
                            .Hessian = -(.H1rs + .H3rs)
                        ElseIf hessType = 1 Then
                            .Hessian = -(.H1rs + .H3rs) * 0.5
                        Else
                            .Hessian = (.H1rs + .H2rs + .H3rs) * 0.5
                        End If
                    End If
                End With

                model.Pool(poolIdx).Hy.Hessian(iParm, jParm) = model.Pool( _
                    poolIdx).Hy.Pmat(iParm, jParm).Hessian
            Next jParm
        Next iParm

        'invert the Hessian for the Vc matrix
        MatrixPrinter.InvertAndRank(0, model.Pool(poolIdx).Hy.Hessian, model.Pool( _
            poolIdx).Hy.Vc, model.NumPlist, minEval, rank, sig)

        ' HessWarning 1 marks a smallest Hessian eigenvalue at or below sig, 2 a Vc diagonal at or
        ' below sig; 2 is checked second and overrides 1.
        model.Pool(poolIdx).Hy.HessWarning = 0

        'check the lowest eigenvalue and the diagonal of the Vc matrix for small values
        If minEval <= sig Then
            model.Pool(poolIdx).Hy.HessWarning = 1
        End If

        For iParm = 1 To model.NumPlist
            If model.Pool(poolIdx).Hy.Vc(iParm, iParm) <= sig Then
                model.Pool(poolIdx).Hy.HessWarning = 2
            End If
        Next iParm

        ' On a warning, every parameter whose Vc diagonal is at or below sig has its Hessian row
        ' and column zeroed before Vc is recomputed; with warning 1 alone no row is zeroed and the
        ' inversion is simply repeated.
        If model.Pool(poolIdx).Hy.HessWarning > 0 Then
            For iParm = 1 To model.NumPlist

                If model.Pool(poolIdx).Hy.Vc(iParm, iParm) <= sig Then
                    For jParm = 1 To model.NumPlist
                        model.Pool(poolIdx).Hy.Hessian(iParm, jParm) = 0
                        model.Pool(poolIdx).Hy.Hessian(jParm, iParm) = 0
                    Next jParm
                End If
            Next iParm

            'recalculate the Vc matrix
            MatrixPrinter.InvertAndRank(0, model.Pool( _
                poolIdx).Hy.Hessian, model.Pool(poolIdx).Hy.Vc, model.NumPlist, minEval, rank, sig)

        End If

        DataFileUtils.HandleExpiredTrial()

        'invert the information matrix
        MatrixPrinter.InvertAndRank(0, model.Pool( _
            poolIdx).Hy.H, model.Pool(poolIdx).Hy.W, model.NumPlist, _
             minEvalH, rankH, model.Azero)

    End Sub

    ''' <summary>
    ''' Multiplies the components of contrast together with Kronecker products, starting from a 1x1
    ''' matrix holding 1 and taking the variables from last to first, and returns the product with
    ''' its dimensions. Row and column counts multiply: components of 1x2 and 1x3 give a 1x6 result,
    ''' and two of 2x3 give 4x9.
    ''' </summary>
    Public Sub BuildContrastMatrix(ByRef testIdx As Integer, _
        ByRef contrast As ContrastType, ByRef _
        nRows As Integer, ByRef _
        nCols As Integer, ByRef _
        result As Double(,))

        'builds the contrast matrix as the Kronecker product of the variables' contrasts

        nRows = 1
        nCols = 1

        Dim iVar As Integer
        Dim iCol As Integer
        Dim varCols As Integer
        Dim prodCols As Integer
        Dim varRows As Integer
        Dim prodRows As Integer

        'start with a 1x1 matrix with a value of 1
        Dim work As Double(,)
        ReDim work(nRows, nCols)
        work(1, 1) = 1

        Dim product As Double(,)

        ' work holds the running product; each step's product is copied back into it, so the next
        ' Kronecker call starts from the result so far.
        For iVar = contrast.NumVars To 1 Step -1
            varRows = contrast.V(iVar).Nrows
            varCols = contrast.V(iVar).NCols

            MatrixPrinter.KroneckerProductSparse(nRows, nCols, _
                    work, varRows, varCols, contrast.V(iVar).X, prodRows, prodCols, product)

            ' nRows and nCols track the current size and end as the result's dimensions.
            nRows = prodRows
            nCols = prodCols

            'copy the product back into the working matrix
            CopyMatrix(prodRows, prodCols, _
                    product, nRows, nCols, work)
        Next iVar

        'redim result matrix to fit
        ReDim result(nRows, nCols)

        ' The final product is copied into result with 1-based indices; iVar is reused here as the
        ' row counter.
        For iVar = 1 To nRows
            For iCol = 1 To nCols
                result(iVar, iCol) = product(iVar, iCol)
            Next iCol
        Next iVar

    End Sub

    ''' <summary>
    ''' When the model has L variables, fills Tests(0) with one L row per variable and one column
    ''' per fixed-model column, names it from the variable names, and evaluates it against Pool(0)
    ''' and model.Hat. With NumLVars 0, Tests(0) is left as it was.
    ''' </summary>
    Public Sub SetupLinearTests(ByRef model As MxM_Type _
        , ByRef _
        panel As Pass2023.PanelFrm)
        'builds the L matrix of the linear test from the values of the test variables

        If model.NumLVars > 0 Then
            model.Tests(0).Active = 1

            model.Tests(0).L.NCols = model.MdlF.NumXs
            model.Tests(0).L.Nrows = model.NumLVars

            ReDim model.Tests(0).L.X(model.Tests(0).L.Nrows, model.Tests( _
                0).L.NCols)

            model.Tests(0).Name = ""
            Dim iCol As Integer
            Dim iRow As Integer
            Dim cellValue As Double
            For iRow = 1 To model.Tests(0).L.Nrows

                With model.Tests(0)
                    .Name = .Name & model.Lvars(iRow).VarName

                    ' The separator from resource 74466 goes only between names, so three
                    ' variables give name1, sep, name2, sep, name3.
                    If iRow < model.NumLVars Then
                        .Name = .Name & StringTable.GetResourceString(74466)
                    End If
                End With

                For iCol = 1 To model.Tests(0).L.NCols

                    ' The variable's Row is pointed at column iCol before each read, so entry r of
                    ' an L variable supplies the coefficient of model column r.
                    model.Lvars(iRow).Var.Row = iCol

                    cellValue = CDbl(FormatSettings.ReadVariableValue(model.Lvars(iRow).Var, panel.VariableSheet))

                    ' A read of exactly -1.7E+308 is stored as a zero coefficient.
                    If cellValue <> -1.7E+308 Then
                        model.Tests(0).L.X(iRow, iCol) = cellValue
                    Else
                        model.Tests(0).L.X(iRow, iCol) = 0
                    End If

                Next iCol
            Next iRow

            ' The evaluation uses model.Hat, the hat matrix that FitMixedModel fills.
            TestStatisticCalculator.EvaluateLinearTest(0, model.Tests(0), _
                    model.Pool(0), model.Hat, model.Azero, model.NumPlist)

        End If

    End Sub

    ''' <summary>
    ''' Recomputes the per-parameter derivative matrices for pool poolIdx subject by subject, then
    ''' forms the adjusted fixed-effect covariance CStar from XvX1, the derivative terms and the
    ''' parameter covariance. It also builds the tables for comparisons and LS means: level
    ''' contrasts of each classification variable, covariate value combinations, the mu table of
    ''' level combinations and DMat. It reads Hy.Hessian and Hy.Vc, which ComputeHessianAndWarnings
    ''' fills for the same pool.
    ''' </summary>
    Public Sub BuildDesignStructures(ByRef poolIdx As Integer, _
        ByRef model As MxM_Type, ByRef panel As Pass2023.PanelFrm)
        'sets up the pool's derivative matrices, the adjusted covariance matrix
        'and the design structures of the fixed model

        'Declarations
        Dim sig As Double
        Dim qVal As Double
        Dim pcpVal As Double
        Dim sVal As Double
        Dim iLvl As Integer
        Dim zMats As MatrixPrinter.MatrixType(,)
        Dim iParm As Integer
        Dim jParm As Integer
        Dim iSubj As Integer
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iTerm As Integer
        Dim iVar As Integer
        Dim iCov As Integer
        Dim iItem As Integer
        Dim iRepeat As Integer
        Dim iBlock As Integer
        Dim iContrast As Integer
        Dim iMuRow As Integer
        Dim iMuCol As Integer
        Dim iDf As Integer
        Dim iDfVar As Integer
        Dim comboRow As Integer
        Dim blockSize As Integer
        Dim numRepeats As Integer
        Dim varId As Integer
        Dim found As Integer
        Dim level As Integer
        Dim matched As Integer
        Dim nClass As Integer
        Dim nConst As Integer
        Dim nMatched As Integer
        Dim numIndexed As Integer
        Dim nObs As Integer
        Dim nTot As Integer
        Dim nX As Integer
        Dim pcpProd As Double(,)
        Dim cStarSum As Double(,)
        Dim term As Double(,)
        Dim indexValues As Double()
        Dim indexIds As Integer()
        Dim indexLevels As Integer()
        Dim minEval As Double
        Dim rank As Integer
        Dim sdata(0) As MxM_SDataType

        'copies the tried starting values into the group structures
        MixedModelReports.CopyGroupStructures(poolIdx, model, panel)

        'sets G and R matrices
        BuildGroupMatrices(model)

        'number of x's
        nX = model.MdlF.NumXs

        ' sig holds model.Azero and is passed to each V inversion.
        sig = model.Azero

        With model.Pool(poolIdx).Hy

            ReDim .Pvec(model.NumPlist)
            ReDim .Pmat(model.NumPlist, model.NumPlist)
            ReDim .H(model.NumPlist, model.NumPlist)

            For iParm = 1 To model.NumPlist

                ReDim .Pvec(iParm).P(nX, nX)

                ' Only pairs with jParm >= iParm are sized directly; each lower entry is assigned
                ' a Clone of its upper partner.
                For jParm = iParm To model.NumPlist

                    ReDim .Pmat(iParm, jParm).S(nX, nX)
                    ReDim .Pmat(iParm, jParm).Q(nX, nX)

                    If iParm <> jParm Then
                        .Pmat(jParm, iParm) = .Pmat(iParm, jParm).Clone
                    End If
                Next jParm

            Next iParm

        End With

        'X' V-1 X and the derivatives for each subject
        nTot = 0
        For iSubj = 1 To model.NumSubjects

            sdata(0) = model.S(iSubj).Clone

            'number of rows
            nObs = model.Subject(iSubj).N

            model.Hy.Ni = nObs
            model.Pool(poolIdx).Hy.Ni = nObs

            nTot = nTot + nObs

            SettingsLoader.BuildSubjectIndexPairs( _
                poolIdx, iSubj, numIndexed, indexIds, indexLevels, indexValues, model, panel)

            SettingsLoader.BuildInformationMatrix( _
                nObs, model.NumRandom, sdata(0), model.Pool(poolIdx).GR, _
                 model.Pool(poolIdx).Hy.V, numIndexed, indexIds, indexLevels, indexValues)

            'V inverse and eigenvalues
            MatrixPrinter.InvertAndRank(0, model.Pool(poolIdx).Hy.V, model.Pool(poolIdx).Hy.V1, nObs, minEval, rank, _
                    sig)

            'V-1 X
            MatrixPrinter.MultiplyMatricesAccumulate(1, nObs, nObs, nX, model.Pool(poolIdx).Hy.V1, sdata(0).Xi, model.Pool(poolIdx).Hy.V1X)

            ' For each subject, the Z matrices and then the derivative contributions are built
            ' after V1 and V1X for the same subject, so these calls must keep this order within
            ' the loop.
            MixedModelReports.BuildZMatrices(model, sdata(0), zMats)

            'partial derivatives for each subject
            TestStatisticCalculator.AccumulateSubjectDerivatives(iSubj, _
                poolIdx, model, sdata(0), zMats)

        Next iSubj

        DataFileUtils.HandleExpiredTrial()
        For iParm = 1 To model.NumPlist

            ' For each parameter, CP = XvX1 * P and CPC = CP * XvX1.
            MatrixPrinter.MultiplyMatricesAccumulate(0, nX, nX, nX, model.Pool(poolIdx).XvX1, model.Pool(poolIdx).Hy.Pvec(iParm).P, model.Pool(poolIdx).Hy.Pvec(iParm).CP)

            MatrixPrinter.MultiplyMatricesAccumulate(0, nX, nX, nX, model.Pool(poolIdx).Hy.Pvec(iParm).CP, model.Pool(poolIdx).XvX1, model.Pool(poolIdx).Hy.Pvec(iParm).CPC)

        Next iParm

        ' H and W take the Hessian and its inverse Vc from ComputeHessianAndWarnings; W(iParm,
        ' jParm) then weights each term of the sum below.
        MatrixPrinter.CopySymmetric(model.NumPlist, model.NumPlist, model.Pool(poolIdx).Hy.Hessian, model.Pool(poolIdx).Hy.H)
        MatrixPrinter.CopySymmetric(model.NumPlist, model.NumPlist, model.Pool(poolIdx).Hy.Vc, model.Pool(poolIdx).Hy.W)

        ReDim model.Pool(poolIdx).Hy.CStar(nX, nX)
        ReDim cStarSum(nX, nX)

        For iParm = 1 To model.NumPlist

            For jParm = 1 To model.NumPlist

                ' term = Q - P*CP - S/4 element by element for the parameter pair; term is cleared
                ' for each pair, while cStarSum receives it through AddScaled with weight W(iParm,
                ' jParm).
                ReDim term(nX, nX)
                MatrixPrinter.MultiplyMatricesAccumulate(0, nX, nX, nX, model.Pool(poolIdx).Hy.Pvec(iParm).P, _
                     model.Pool(poolIdx).Hy.Pvec(jParm).CP, pcpProd)

                For iRow = 1 To nX

                    For iCol = 1 To nX

                        qVal = model.Pool(poolIdx).Hy.Pmat(iParm, jParm).Q(iRow, iCol)
                        pcpVal = pcpProd(iRow, iCol)
                        sVal = model.Pool(poolIdx).Hy.Pmat(iParm, jParm).S(iRow, iCol)
                        term(iRow, iCol) = term(iRow, iCol) + qVal - pcpVal - (sVal / 4.0#)

                    Next iCol

                Next iRow

                MatrixPrinter.AddScaled(nX, nX, model.Pool(poolIdx).Hy.W(iParm, jParm), term, _
                     cStarSum)

            Next jParm

        Next iParm

        DataFileUtils.HandleExpiredTrial()
        ' SandwichProductChecked combines XvX1 with cStarSum into CStar; the loop below doubles
        ' that and adds XvX1, so CStar = XvX1 + 2 * product.
        MatrixPrinter.SandwichProductChecked(1, nX, _
                    nX, model.Pool(poolIdx).XvX1, cStarSum, model.Pool(poolIdx).Hy.CStar, panel)

        For iRow = 1 To nX

            For iCol = iRow To nX

                ' Only the upper triangle is computed and then mirrored, so CStar is exactly
                ' symmetric even if the product carries rounding asymmetry.
                model.Pool(poolIdx).Hy.CStar(iRow, iCol) = model.Pool(poolIdx).XvX1(iRow, iCol) + (2.0# * model.Pool(poolIdx).Hy.CStar(iRow, _
                                iCol))
                model.Pool(poolIdx).Hy.CStar(iCol, iRow) = model.Pool(poolIdx).Hy.CStar(iRow, iCol)

            Next iCol

        Next iRow

        'mixed-model contrasts for the classification variables
        For varId = 1 To model.MdlF.NumXVars

            With model.MdlF.Vars(varId)
                ' Only classification variables with more than one level and SubjectType 0 get
                ' contrasts; others keep what they had.
                If .NumLevels > 1 And .SubjectType = 0 Then
                    .NumMixedContrasts = .NumLevels - 1

                    ReDim .MixedContrast(.NumMixedContrasts, .NumLevels)

                    ' Each contrast compares level 1 with one other level: for 3 levels the rows
                    ' are (1, -1, 0) and (1, 0, -1).
                    For iContrast = 1 To .NumLevels - 1
                        .MixedContrast(iContrast, 1) = 1
                        For iLvl = 2 To .NumLevels
                            If iLvl = iContrast + 1 Then
                                .MixedContrast(iContrast, iLvl) = -1
                            Else
                                .MixedContrast(iContrast, iLvl) = 0
                            End If

                        Next iLvl
                    Next iContrast
                End If
            End With

        Next varId

        'collect the covariates of the model
        model.MdlF.COV.CovVarId = (New Integer(model.MdlF.NumXVars) {})

        ' Variables with NumLevels 0 are collected as covariates, each listed once even when it
        ' appears in several terms, in order of first appearance.
        model.MdlF.COV.NumCovVars = 0

        For iTerm = 1 To model.MdlF.NumTerms
            For iVar = 1 To model.MdlF.Terms(iTerm).NumVars
                varId = model.MdlF.Terms(iTerm).VarId(iVar)
                If model.MdlF.Vars(varId).NumLevels = 0 Then

                    found = 0

                    For iCov = 1 To model.MdlF.COV.NumCovVars
                        If varId = model.MdlF.COV.CovVarId(iCov) Then
                            found = 1
                            Exit For
                        End If

                    Next iCov

                    If found = 0 Then
                        model.MdlF.COV.NumCovVars = model.MdlF.COV.NumCovVars + 1

                        model.MdlF.COV.CovVarId(model.MdlF.COV.NumCovVars) = varId
                    End If
                End If
            Next iVar
        Next iTerm

        ' CovVarId was sized for the largest possible count, NumXVars, and is trimmed to the count
        ' found; Preserve keeps the ids.
        ReDim Preserve model.MdlF.COV.CovVarId(model.MdlF.COV.NumCovVars)

        If model.MdlF.COV.NumCovVars > 0 Then

            ' NumCombos is the product of the covariates' item counts; items of Type 0 take the
            ' variable's Mean as their value.
            model.MdlF.COV.NumCombos = 1

            For iCov = 1 To model.MdlF.COV.NumCovVars
                varId = model.MdlF.COV.CovVarId(iCov)

                model.MdlF.COV.NumCombos = model.MdlF.COV.NumCombos * model.MdlF.Vars(varId).MixedModel.COV.NumCovItems
                For iItem = 1 To model.MdlF.Vars(varId).MixedModel.COV.NumCovItems
                    If model.MdlF.Vars(varId).MixedModel.COV.CovItem(iItem).Type = 0 Then
                        model.MdlF.Vars(varId).MixedModel.COV.CovItem(iItem).Value = model.MdlF.Vars(varId).Mean
                    End If
                Next iItem
            Next iCov

            ' The table is filled from the last covariate back: the last one changes on every row
            ' and the first most slowly. With covariates of 2 and 3 items, NumCombos is 6; the
            ' second column becomes items 1,2,3,1,2,3 and the first 1,1,1,2,2,2.
            blockSize = 1

            'go in reverse order, expanding each covariate over the combinations
            ReDim model.MdlF.COV.Value(model.MdlF.COV.NumCombos, _
                        model.MdlF.COV.NumCovVars)

            For iCov = model.MdlF.COV.NumCovVars To 1 Step -1

                varId = model.MdlF.COV.CovVarId(iCov)

                ' numRepeats works out to the product of the earlier covariates' item counts, a
                ' whole number because NumCombos is the product of all of them.
                numRepeats = CInt(model.MdlF.COV.NumCombos / (blockSize * model.MdlF.Vars(varId).MixedModel.COV.NumCovItems))

                comboRow = 0

                For iRepeat = 1 To numRepeats

                    For iItem = 1 To model.MdlF.Vars(varId).MixedModel.COV.NumCovItems

                        For iBlock = 1 To blockSize

                            comboRow = comboRow + 1
                            model.MdlF.COV.Value(comboRow, iCov) = model.MdlF.Vars(varId).MixedModel.COV.CovItem(iItem).Value
                        Next iBlock

                    Next iItem

                Next iRepeat

                ' blockSize grows by this covariate's item count, so the next covariate to the
                ' left holds each value over a longer run.
                blockSize = blockSize * model.MdlF.Vars(varId).MixedModel.COV.NumCovItems

            Next iCov

        End If

        'determine the slot of each classification variable
        model.MdlF.H.VarId = (New Integer(model.MdlF.NumXVars) {})
        model.MdlF.H.Levels = (New Integer(model.MdlF.NumXVars) {})
        ' Mu columns are the distinct classification variables with more than one level, in order
        ' of first appearance across terms; Levels keeps their level counts for the combination
        ' table.
        model.MdlF.H.NumMuCols = 0
        model.MdlF.H.NumDfs = model.MdlF.NumXs

        'go through model terms
        For iTerm = 1 To model.MdlF.NumTerms

            For iVar = 1 To model.MdlF.Terms(iTerm).NumVars
                varId = model.MdlF.Terms(iTerm).VarId(iVar)

                If model.MdlF.Vars(varId).NumLevels > 1 Then

                    found = 0

                    For iMuCol = 1 To model.MdlF.H.NumMuCols
                        If varId = model.MdlF.H.VarId(iMuCol) Then
                            found = 1
                            Exit For
                        End If

                    Next iMuCol

                    If found = 0 Then
                        model.MdlF.H.NumMuCols = model.MdlF.H.NumMuCols + 1
                        model.MdlF.H.VarId(model.MdlF.H.NumMuCols) = varId
                        model.MdlF.H.Levels(model.MdlF.H.NumMuCols) = model.MdlF.Vars(varId).NumLevels
                    End If
                End If
            Next iVar

        Next iTerm

        ReDim model.MdlF.H.Vars(model.MdlF.H.NumMuCols)

        For iMuCol = 1 To model.MdlF.H.NumMuCols
            model.MdlF.H.Vars(iMuCol) = model.MdlF.Vars( _
                model.MdlF.H.VarId(iMuCol)).Clone
        Next iMuCol

        'creates the mu matrix
        DataFileUtils.HandleExpiredTrial()
        ' BuildCombinationTable fills Mu and NumMuRows from the level counts; Mu is indexed by mu
        ' column, then mu row.
        MixedModelBuilder.BuildCombinationTable(model.MdlF.H.NumMuCols, model.MdlF.H.Levels, _
            model.MdlF.H.NumMuRows, model.MdlF.H.Mu)

        'DMat is 1 where the df's class levels match the mu row
        ReDim model.MdlF.H.DMat(model.MdlF.H.NumMuRows, _
                    model.MdlF.H.NumDfs)

        For iMuRow = 1 To model.MdlF.H.NumMuRows

            For iDf = 1 To model.MdlF.H.NumDfs

                matched = 0
                nMatched = 0
                nConst = 0
                nClass = 0
                nMatched = 0
                For iDfVar = 1 To model.MdlF.df(iDf).NumVars

                    varId = model.MdlF.df(iDf).VarId(iDfVar)

                    ' Variables with at most one level count as constants and do not restrict the
                    ' match.
                    If model.MdlF.Vars(varId).NumLevels <= 1 Then
                        'a constant
                        nConst = nConst + 1

                    Else
                        level = model.MdlF.df(iDf).Lvl(iDfVar)
                        nClass = nClass + 1
                        matched = 0

                        'search through the mu columns
                        For iMuCol = 1 To model.MdlF.H.NumMuCols

                            ' Only the mu column of the same variable is compared; a class
                            ' variable without a mu column is never matched, so its df gets 0.
                            If varId = model.MdlF.H.VarId(iMuCol) Then

                                If level = model.MdlF.H.Mu(iMuCol, iMuRow) Then
                                    matched = 1
                                    Exit For
                                End If
                            End If
                        Next iMuCol

                        If matched = 1 Then
                            nMatched = nMatched + 1
                        End If
                    End If

                Next iDfVar

                ' DMat is 1 when the df has no class variables or all of them match the mu row's
                ' levels; other cells stay 0 from the ReDim. Example: df A2*B1 gives 1 against mu
                ' row (A=2, B=1, C=3) and 0 against (A=1, B=1, C=3).
                If nClass = 0 Then
                    model.MdlF.H.DMat(iMuRow, iDf) = 1
                ElseIf nClass = nMatched Then
                    model.MdlF.H.DMat(iMuRow, iDf) = 1
                End If

            Next iDf

        Next iMuRow

        ' With at most one covariate combination, requests to show combination tables for
        ' comparisons or LS means are switched to the design form.
        If model.MdlF.COV.NumCombos <= 1 Then
            If model.ShowCompCombo = 1 Then
                model.ShowCompDesign = 1
                model.ShowCompCombo = 0
            End If

            If model.ShowLSMeansCombo = 1 Then
                model.ShowLSMeansDesign = 1
                model.ShowLSMeansCombo = 0
            End If
        End If

    End Sub

End Module
