' Provides the numeric and labelling routines behind contrast and rank analyses of grouped data:
' tie-corrected mean-rank distances between groups, orthonormal polynomials and contrast matrices
' for categorical variables, degrees of freedom and display labels for model terms, a
' normal-approximation probability with its moment factors, and a shape/scale solver from
' arithmetic and geometric means. BuildContrastMatrices calls BuildOrthogonalPolynomials for its
' polynomial coding. AssignCrossLabels calls BuildVariableLabels for each term, then counts the
' CatVarIdUsed flags that BuildVariableLabels sets on the model's variables. ComputeSignificance
' calls ComputeMomentFactor once for the null case and once for the alternative. The module keeps
' no state of its own: every result comes back through ByRef arguments, and arrays are read from
' index 1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Math
Imports System.Windows.Forms
Module ContrastStatistics

'-----------------------------------------------------------------------
' Ranks the pooled observations of all groups (tied values get their average rank)
' and returns the tie-corrected standardized differences of the mean ranks,
' for all pairs of groups (Mode = 0) or for the first group against the others.
'-----------------------------------------------------------------------
Public Sub ComputeTieCorrectedDistances(ByRef mode As Integer, ByRef numGroups As Integer, ByRef values As Double(,), ByRef groupCounts As Double(), ByRef distances As Double(,))

    Dim meanRanks() As Double
    Dim groupIndex() As Integer
    Dim i, j As Integer
    Dim previousValue As Double
    Dim counts() As Integer
    Dim tieSum As Double
    Dim totalCount As Integer
    Dim rankDenominator, rankTerm As Double
    Dim tieCount As Integer
    Dim ranks() As Double
    Dim level As Integer
    Dim order() As Integer
    Dim index As Integer
    Dim rankSums() As Double
    Dim averageRank As Double
    Dim pooledValues() As Double

    ' counts has one slot per group plus slot 0. Slot 0 accumulates the total number of
    ' observations, which later sizes the pooled arrays.
    ReDim counts(numGroups)

    For i = 1 To numGroups
        counts(i) = CInt(groupCounts(i))
        counts(0) = CInt(counts(0) + groupCounts(i))
    Next i

    ' This call runs before any pooling, so the loop below reads values exactly as this call
    ' leaves it.
    MatrixPrinter.NormalizeRows(numGroups, counts, values)

    ' Pools the observations of all groups into one list
    ReDim pooledValues(counts(0))
    ReDim order(counts(0))
    ReDim groupIndex(counts(0))

    totalCount = 0
    For i = 1 To numGroups
        For level = 1 To counts(i)
            totalCount = totalCount + 1
            pooledValues(totalCount) = values(i, level)
            ' order starts as the identity permutation. Only order is rearranged by the sort, so
            ' pooledValues and groupIndex keep their pooled positions and groupIndex still says
            ' which group each slot came from.
            order(totalCount) = totalCount
            groupIndex(totalCount) = i
        Next level
    Next i

    ' Sorts the pooled observations in ascending order
    ArrayHelpers.SortIndex(totalCount, pooledValues, order)

    ReDim ranks(totalCount)

    ' Assigns ranks; tied values get their average rank
    previousValue = pooledValues(order(1)) - 1
    tieSum = 0
    For i = 1 To totalCount
        index = order(i)
        ' The provisional rank is the sorted position. It is overwritten below when the value
        ' turns out to belong to a run of ties.
        ranks(index) = i

        ' An equal value extends the current run. averageRank holds the sum of the run's positions
        ' until the run closes, and only then is it divided by the run length.
        If (pooledValues(index) = previousValue) Then
            tieCount = tieCount + 1
            averageRank = averageRank + i

            ' No later element will close a run that reaches the end, so it is closed here. The
            ' offsets j = 0..tieCount-1 include the current position.
            If i = totalCount Then
                If tieCount > 1 Then
                    averageRank = averageRank / tieCount
                    For j = 0 To tieCount - 1
                        ranks(order(i - j)) = averageRank
                    Next j
                    ' Each run of t ties adds t(t²-1) to the tie correction. A run of 2 adds 6; a
                    ' run of 3 adds 24.
                    tieSum = tieSum + tieCount * (tieCount * tieCount - 1.0#)
                End If
            End If
        Else
            ' A new value closes the previous run, which occupies sorted positions
            ' i-tieCount..i-1. Example: sorted values 3,5,5,7. At i=4 the run of 5s has sum 2+3,
            ' so both get rank 2.5 and tieSum gains 6. Final ranks are 1, 2.5, 2.5, 4.
            If tieCount > 1 Then
                averageRank = averageRank / tieCount
                For j = 1 To tieCount
                    ranks(order(i - j)) = averageRank
                Next j
                tieSum = tieSum + tieCount * (tieCount * tieCount - 1.0#)
            End If

            tieCount = 1
            previousValue = pooledValues(index)
            averageRank = i
        End If
    Next i

    ReDim rankSums(numGroups)
    ReDim meanRanks(numGroups)

    ' rankTerm is N(N²-1). With rankDenominator 12(N-1), the expression (rankTerm -
    ' tieSum)/rankDenominator equals N(N+1)/12 minus the tie correction divided by 12(N-1).
    rankTerm = totalCount * (totalCount * totalCount - 1.0#)
    rankDenominator = 12 * (totalCount - 1.0#)

    ' Sums the ranks of each group
    For i = 1 To totalCount
        ' ranks is indexed by pooled slot, so groupIndex routes each rank to its own group's sum.
        rankSums(groupIndex(i)) = rankSums(groupIndex(i)) + ranks(i)
    Next i

    ' Mean rank of each group
    For i = 1 To numGroups
        ' A group with no observations keeps a mean rank of 0.
        If groupCounts(i) > 0 Then
            meanRanks(i) = rankSums(i) / groupCounts(i)
        End If
    Next i

    ' ReDim zero-fills the matrix, so the diagonal and any pair not computed below stay 0.
    ReDim distances(numGroups, numGroups)

    If mode = 0 Then
        ' All pairs of groups
        For i = 1 To numGroups - 1
            For j = i + 1 To numGroups
                distances(i, j) = Abs(meanRanks(i) - meanRanks(j))
                ' Worked example with N=4 and tieSum=6 as above, in two groups of 2. rankTerm is
                ' 60, and (60-6)·(1/2+1/2)/36 = 1.5, so the divisor is √1.5 ≈ 1.2247. Mean ranks
                ' of 1.75 and 3.25 then give a distance of 1.5/1.2247 ≈ 1.2247.
                distances(i, j) = distances(i, j) / Sqrt((rankTerm - tieSum) * (1 / groupCounts(i) + 1 / groupCounts(j)) / rankDenominator)
                ' The matrix is kept symmetric, so a pair can be read from either index order.
                distances(j, i) = distances(i, j)
            Next j
        Next i
    Else
        ' First group against the other groups
        i = 1
        ' The loop condition admits only i = 1, so the body runs once. It fills row 1 and column
        ' 1, and every other off-diagonal entry stays 0.
        Do
            For j = i + 1 To numGroups
                distances(i, j) = Abs(meanRanks(i) - meanRanks(j))
                distances(i, j) = distances(i, j) / Sqrt((rankTerm - tieSum) * (1 / groupCounts(i) + 1 / groupCounts(j)) / rankDenominator)
                distances(j, i) = distances(i, j)
            Next j
            i = i + 1
        Loop While i <= 1
    End If

End Sub
'-----------------------------------------------------------------------
' Description: This subroutine produces orthonormal polynomials over the levels of a variable.
'
' Parameters:
'  IN:   NumLevels:     Number of levels of the variable
'        Degree:        Highest polynomial degree
'        LevelValues:   Values of the levels of the variable
'  OUT:  Polynomials    Returns the orthonormal polynomials
'-----------------------------------------------------------------------
Public Sub BuildOrthogonalPolynomials(ByRef numLevels As Integer, ByRef degree As Integer, ByRef factorIndex As Integer(), ByRef levelValues As Double(), ByRef polynomials As Double(,))
    Dim alpha, beta, norm, weightNorm As Double
    Dim k As Integer
    Dim maxDegree As Integer
    Dim weightedValues() As Double
    Dim weights() As Integer
    Dim weightSum As Double
    Dim rawPolynomials(,) As Double
    Dim currentDegree, nextDegree, previousDegree As Integer
    Dim term As Double
    maxDegree = degree
    ' At most numLevels-1 independent polynomials exist beyond the constant, so the recurrence
    ' stops there.
    If degree > numLevels - 1 Then maxDegree = numLevels - 1
    ' Both arrays are sized by the requested degree. Rows between maxDegree+1 and degree are never
    ' written and stay 0.
    ReDim rawPolynomials(degree, numLevels)
    ReDim polynomials(degree, numLevels)
    ReDim weightedValues(numLevels)
    ReDim weights(numLevels)
    weightSum = 0
    Dim mean As Double
    mean = 0
    For k = 1 To numLevels
        ' Every weight is 1, so mean is the plain average and weightSum equals numLevels.
        weights(k) = 1
        mean = mean + levelValues(k) * weights(k)
        weightSum = weightSum + weights(k)
    Next k
    mean = mean / weightSum
    weightNorm = 0
    norm = 0
    For k = 1 To numLevels
        rawPolynomials(0, k) = 1
        ' The degree-1 raw polynomial is the centred level value. Row 1 of rawPolynomials also
        ' serves as the x in the recurrence below.
        rawPolynomials(1, k) = levelValues(k) - mean
        weightedValues(k) = rawPolynomials(1, k) * weights(k)
        weightNorm = weightNorm + weights(k)
        norm = norm + weightedValues(k) * rawPolynomials(1, k)
    Next k
    weightNorm = System.Math.Sqrt(weightNorm)
    norm = System.Math.Sqrt(norm)
    alpha = 0
    beta = 0
    For k = 1 To numLevels
        ' Dividing by the square roots of the sums of squares gives each row unit length. Degree 0
        ' becomes 1/√numLevels at every level.
        polynomials(0, k) = rawPolynomials(0, k) / weightNorm
        polynomials(1, k) = rawPolynomials(1, k) / norm
        term = weightedValues(k) * polynomials(1, k)
        ' alpha accumulates Σ x·p_c² and beta accumulates Σ x·p_c·p_(c-1), where x is the centred
        ' level value. These are the coefficients of the three-term recurrence.
        alpha = alpha + term * polynomials(1, k)
        beta = beta + term * polynomials(0, k)
    Next k
    For currentDegree = 1 To maxDegree - 1
        nextDegree = currentDegree + 1
        previousDegree = currentDegree - 1
        norm = 0
        For k = 1 To numLevels
            ' Each new polynomial is (x - alpha)·p_c - beta·p_(c-1), which removes its projection
            ' on the two previous ones. For levels 1,2,3: p1 = (-0.707, 0, 0.707), alpha = 0 and
            ' beta ≈ 0.816, so raw p2 = (0.236, -0.471, 0.236). Normalized, that is (0.408,
            ' -0.816, 0.408), proportional to (1,-2,1).
            rawPolynomials(nextDegree, k) = (rawPolynomials(1, k) - alpha) * polynomials(currentDegree, k) - beta * polynomials(previousDegree, k)
            norm = norm + weights(k) * (rawPolynomials(nextDegree, k) ^ 2)
        Next k
        norm = System.Math.Sqrt(norm)
        alpha = 0
        beta = 0
        For k = 1 To numLevels
            ' After normalizing, alpha and beta are recomputed for the next step from the newest
            ' pair of polynomials.
            polynomials(nextDegree, k) = rawPolynomials(nextDegree, k) / norm
            term = weightedValues(k) * polynomials(nextDegree, k)
            alpha = alpha + term * polynomials(nextDegree, k)
            beta = beta + term * polynomials(currentDegree, k)
        Next k
    Next currentDegree
    ' Only the local scratch arrays are cleared. The polynomials output is untouched.
    Array.Clear(rawPolynomials, 0, rawPolynomials.Length)
    Array.Clear(weightedValues, 0, weightedValues.Length)
End Sub
'-----------------------------------------------------------------------
' Description: This subroutine produces the degrees of freedom for a model term.
'
' Parameters:
'
'  IN:   NumVars:    Number of variables
'        NumLevels:  Array holding number of levels for each variable
'        VarType:    Array holding variable type (5 : numeric)
'  IN/OUT: Associated: Array of flags indicating the variables associated with the model term
'  OUT:  FactorType: Array holding the extent to which the variables are associated with the model term
'                       1 : fully associated with the model term
'                       2 : partially associated with the model term
'        Dfs:        Returns degrees of freedom for the model term
'-----------------------------------------------------------------------
Public Sub CountDegreesOfFreedom(ByRef degreesOfFreedom As Integer, ByRef numVars As Integer, ByRef factorType As Integer(), ByRef numLevels As Integer(), ByRef associated As Integer(), ByRef varType As Integer())
    'Init variables
    degreesOfFreedom = 1

    ' Degrees of freedom are the product over variables: numLevels for a numeric variable (type 5)
    ' and numLevels-1 for any other type. Variables with one level or fewer leave the product
    ' unchanged. Example: a 3-level categorical variable and a 2-level numeric variable give 2 × 2
    ' = 4.
    For i As Integer = 1 To numVars
        Select Case varType(i)
            Case 5 'Numeric
                If associated(i) = 1 Then
                    If numLevels(i) > 1 Then
                        factorType(i) = 1
                    Else
                        ' An associated variable with only one level is unflagged. Its factorType
                        ' then keeps whatever value it had on entry.
                        associated(i) = 0
                    End If
                    If numLevels(i) > 1 Then degreesOfFreedom *= numLevels(i)
                Else
                    factorType(i) = 1
                    If numLevels(i) > 1 Then degreesOfFreedom *= numLevels(i)
                End If
            Case Else
                If associated(i) = 1 Then
                    If numLevels(i) > 1 Then
                        factorType(i) = 2
                    Else
                        associated(i) = 0
                    End If
                    ' The multiplication is applied whether or not the variable is associated, so
                    ' the associated flag only affects factorType.
                    If numLevels(i) > 1 Then degreesOfFreedom *= (numLevels(i) - 1)
                Else
                    factorType(i) = 1
                    If numLevels(i) > 1 Then degreesOfFreedom *= (numLevels(i) - 1)
                End If

        End Select
    Next i
End Sub

''' <summary>
''' Advances a multi-digit counter like an odometer. The digit at position goes up by one, stepping
''' over its skipValues entry. On passing maxValues it wraps and carries into position-1. Example
''' with max 3 and skip 2: 1→3, then 3→4 wraps to 1 and carries.
''' </summary>
Public Sub IncrementWithCarry(ByRef position As Integer, ByRef counters As Integer(), ByRef maxValues As Integer(), ByRef skipValues As Integer())
    ' Position 0 ends the carry chain, so an overflow of the first digit wraps it without any
    ' further effect.
    If position > 0 Then
        counters(position) += 1
        If counters(position) = skipValues(position) Then counters(position) += 1
        If counters(position) > maxValues(position) Then
            ' After a wrap the digit restarts at 1, unless 1 is the value to skip, in which case
            ' it restarts at 2.
            If skipValues(position) = 1 Then
                counters(position) = 2
            Else
                counters(position) = 1
            End If
            IncrementWithCarry(position - 1, counters, maxValues, skipValues)
        End If
    End If
End Sub
''' <summary>
''' Builds the display label of one model term and the label of its level combination. It also
''' records, on the model's variables and on the term, which categorical variables and levels the
''' term uses.
''' </summary>
Public Sub BuildVariableLabels(ByRef termIndex As Integer, ByRef numNumericVars As Integer, ByRef model As ModelTypes.MdlModelType, ByRef termLabel As String, ByRef levelLabel As String)
    Dim levelText, referenceText As String
    Dim varNum, degree, varId As Integer
    With model
        With .df(termIndex)
            ' levelLabel is rebuilt from scratch on each call, while termLabel is replaced by the
            ' first variable and then extended by later ones.
            levelLabel = ""
            For varNum = 1 To .NumVars
                varId = .VarId(varNum)
                ' Ids up to numNumericVars are numeric variables and are named directly. Larger
                ' ids are categorical, and their levels live in model.Cat at id minus
                ' numNumericVars.
                If varId <= numNumericVars Then
                    If varNum = 1 Then
                        If .NumVars <= 1 Then
                            termLabel = model.VLab(varId)
                        Else
                            termLabel = model.VLab(varId)
                        End If
                    Else
                        ' Later numeric variables are joined with the same resource separator that
                        ' AssignCrossLabels later searches for when splitting labels.
                        termLabel = termLabel & StringTable.GetResourceString(81221) & model.VLab(varId)
                    End If
                Else
                    If VB.Len(levelLabel) = 0 Then
                        ' Level values of the categorical variables are formatted and joined into
                        ' levelLabel, which becomes the term's LSMean label.
                        levelLabel = NumberFormatter.FormatValue(0, model.Cat(varId - numNumericVars).C(.Lvl(varNum)))
                    Else
                        levelLabel = levelLabel & StringTable.GetResourceString(74466) & NumberFormatter.FormatValue(0, model.Cat(varId - numNumericVars).C(.Lvl(varNum)))
                    End If
                    ' The wording of the label follows the variable's contrast coding, matching
                    ' the C_Type cases in BuildContrastMatrices.
                    Select Case model.Vars(varId).C_Type
                        Case 1
                            'Level compared with the reference level
                            levelText = CStr(model.Cat(varId - numNumericVars).C(.Lvl(varNum)))
                            referenceText = CStr(model.Cat(varId - numNumericVars).C(model.Vars(varId).RefIndex))
                            If varNum = 1 Then
                                termLabel = StringTable.GetResourceString(39634) & model.VLab(varId) & StringTable.GetResourceString(327676) & levelText & StringTable.GetResourceString(1767) & referenceText & StringTable.GetResourceString(39297)
                            Else
                                termLabel = termLabel & StringTable.GetResourceString(327683) & model.VLab(varId) & StringTable.GetResourceString(327676) & levelText & StringTable.GetResourceString(1767) & referenceText & StringTable.GetResourceString(39297)
                            End If
                        Case 2
                            'Polynomial degree of the level
                            If .Lvl(varNum) <= model.Vars(varId).RefIndex Then
                                ' The reference level has no contrast row, so levels above it
                                ' shift down by one. With RefIndex 2, level 3 is labelled as
                                ' degree 2.
                                degree = .Lvl(varNum)
                            Else
                                degree = .Lvl(varNum) - 1
                            End If
                            Select Case degree
                                Case 1
                                    levelText = StringTable.GetResourceString(26784)
                                Case 2
                                    levelText = StringTable.GetResourceString(327688)
                                Case 3
                                    levelText = StringTable.GetResourceString(327707)
                                Case Else
                                    levelText = StringTable.GetResourceString(327718) & degree
                            End Select
                            If varNum = 1 Then
                                termLabel = StringTable.GetResourceString(39634) & model.VLab(varId) & StringTable.GetResourceString(327676) & levelText & StringTable.GetResourceString(39297)
                            Else
                                termLabel = termLabel & StringTable.GetResourceString(327683) & model.VLab(varId) & StringTable.GetResourceString(327676) & levelText & StringTable.GetResourceString(39297)
                            End If
                        Case 3
                            ' Degree is derived the same way as in case 2, but it is written as a
                            ' number between fixed resource texts rather than through named degree
                            ' texts.
                            If .Lvl(varNum) <= model.Vars(varId).RefIndex Then
                                degree = .Lvl(varNum)
                            Else
                                degree = .Lvl(varNum) - 1
                            End If
                            If varNum = 1 Then
                                termLabel = StringTable.GetResourceString(39634) & model.VLab(varId) & StringTable.GetResourceString(327723) & degree & StringTable.GetResourceString(39297)
                            Else
                                termLabel = termLabel & StringTable.GetResourceString(327683) & model.VLab(varId) & StringTable.GetResourceString(327723) & degree & StringTable.GetResourceString(39297)
                            End If
                        Case 5
                            'Label for numeric variables
                            levelText = CStr(model.Cat(varId - numNumericVars).C(.Lvl(varNum)))
                            ' Level text that is not numeric is wrapped on both sides with the
                            ' same resource text, which sets it apart from number levels.
                            If IsNumeric(levelText) = False Then levelText = StringTable.GetResourceString(172906) & levelText & StringTable.GetResourceString(172906)
                            If varNum = 1 Then
                                termLabel = StringTable.GetResourceString(39634) & model.VLab(varId) & StringTable.GetResourceString(114738) & levelText & StringTable.GetResourceString(39297)
                            Else
                                termLabel = termLabel & StringTable.GetResourceString(327683) & model.VLab(varId) & StringTable.GetResourceString(114738) & levelText & StringTable.GetResourceString(39297)
                            End If
                        Case Else
                            'Quotes levels that are not numbers
                            levelText = CStr(model.Cat(varId - numNumericVars).C(.Lvl(varNum)))
                            If IsNumeric(levelText) = False Then levelText = StringTable.GetResourceString(172906) & levelText & StringTable.GetResourceString(172906)
                            If varNum = 1 Then
                                termLabel = StringTable.GetResourceString(39634) & model.VLab(varId) & StringTable.GetResourceString(114738) & levelText & StringTable.GetResourceString(39297)
                            Else
                                termLabel = termLabel & StringTable.GetResourceString(327683) & model.VLab(varId) & StringTable.GetResourceString(114738) & levelText & StringTable.GetResourceString(39297)
                            End If
                    End Select
                End If
            Next varNum
            ' Both arrays are sized by the model's term count. NameVars is filled by position
            ' within the term, while NameLevels is filled at the variable id.
            ReDim .NameVars(model.NumXs)
            ReDim .NameLevels(model.NumXs)
            For varNum = 1 To .NumVars
                varId = .VarId(varNum)
                .NameVars(varNum) = model.VLab(varId)
                If varId > numNumericVars Then
                    ' This flag is what AssignCrossLabels counts afterwards to build the list of
                    ' categorical variables in use.
                    model.Vars(varId).CatVarIdUsed = 1
                    .NameLevels(varId) = model.Cat(varId - numNumericVars).C(.Lvl(varNum))
                End If
            Next varNum
        End With
    End With

End Sub

'-----------------------------------------------------------------------
' Description: This subroutine produces the labels of the model terms and their
' least squares means, splits the term labels for display and lists the
' categorical variables used by the model terms
'
' Parameters:
'  IN:   LabelMode:        0 : the first label is the intercept
'        ResponseIndex:    Index of the label of the response variable
'        NumNumericVars:   Number of numeric variables
'  IN/OUT: Model:          Model Types with term and LSMeans labels
'-----------------------------------------------------------------------
Public Sub AssignCrossLabels(ByRef labelMode As Integer, ByRef responseIndex As Integer, ByRef numNumericVars As Integer, ByRef model As ModelTypes.MdlModelType)
    Dim termIndex, labelIndex, lastLabel As Integer
    Dim termLabel, meanLabel As String
    Dim varIndex As Integer

    For termIndex = 1 To model.NumXs
        termLabel = ""
        ' A term with no variables is given the same resource text for both labels as XLab(0)
        ' receives below.
        If model.df(termIndex).NumVars = 0 Then
            termLabel = StringTable.GetResourceString(327732)
            meanLabel = termLabel
        Else
            BuildVariableLabels(termIndex, numNumericVars, model, termLabel, meanLabel)
        End If
        model.df(termIndex).Label = termLabel
        ' Each term gets a single LSMean entry at index 0 that carries the level label.
        ReDim model.df(termIndex).LSMean(0)
        model.df(termIndex).LSMean(0).Ls.Label = meanLabel

    Next termIndex

    If labelMode = 0 Then
        lastLabel = model.NumXs
        ReDim model.XLab(lastLabel)
        ReDim model.XLab1(lastLabel)
        ReDim model.XLab2(lastLabel)
        If model.NumXs > 0 Then
            ' In this mode slot 0 holds the resource text instead of df(1).Label. Slots 1..NumXs-1
            ' take the labels of terms 2..NumXs, and the last slot holds the response variable's
            ' label.
            model.XLab(0) = StringTable.GetResourceString(327732)
            model.XLab(lastLabel) = model.VLab(responseIndex)
            For labelIndex = 1 To model.NumXs - 1
                model.XLab(labelIndex) = model.df(labelIndex + 1).Label
            Next labelIndex
        End If
    Else
        ' Here every term keeps its own index, the response label goes one past the last term, and
        ' slot 0 stays unset, so it falls into the short-label branch below.
        lastLabel = model.NumXs + 1
        ReDim model.XLab(lastLabel)
        ReDim model.XLab1(lastLabel)
        ReDim model.XLab2(lastLabel)
        model.XLab(lastLabel) = model.VLab(responseIndex)
        For labelIndex = 1 To model.NumXs
            model.XLab(labelIndex) = model.df(labelIndex).Label
        Next labelIndex
    End If
    For labelIndex = 0 To lastLabel
        ' Labels are split into two display lines. Interactions split at the joining separator,
        ' labels of 12 characters or fewer stay on one line, and longer ones split at another
        ' resource text when present or are passed with an empty separator otherwise.
        If InStr(model.XLab(labelIndex), StringTable.GetResourceString(81221)) <> 0 Then
            'Indicates that is an interaction
            NumberFormatter.SplitLabel(StringTable.GetResourceString(81221), model.XLab(labelIndex), model.XLab1(labelIndex), model.XLab2(labelIndex))
        ElseIf Len(model.XLab(labelIndex)) <= 12 Then
            model.XLab1(labelIndex) = model.XLab(labelIndex) : model.XLab2(labelIndex) = ""
        ElseIf InStr(model.XLab(labelIndex), StringTable.GetResourceString(114738)) <> 0 Then
            NumberFormatter.SplitLabel(StringTable.GetResourceString(114738), model.XLab(labelIndex), model.XLab1(labelIndex), model.XLab2(labelIndex))
        Else
            NumberFormatter.SplitLabel("", model.XLab(labelIndex), model.XLab1(labelIndex), model.XLab2(labelIndex))
        End If

    Next labelIndex

    'Find number of categorical variables used by the model terms

    For varIndex = 1 To model.NumXVars
        ' The count adds to whatever NumCatVarIdUsed already holds, so it is expected to be zero
        ' on entry.
        If model.Vars(varIndex).CatVarIdUsed = 1 Then model.NumCatVarIdUsed = model.NumCatVarIdUsed + 1
    Next varIndex
    ReDim model.CatVarIdUsed(model.NumCatVarIdUsed)

    ' The list is filled in ascending variable order, starting at index 1.
    labelIndex = 0
    For varIndex = 1 To model.NumXVars
        If model.Vars(varIndex).CatVarIdUsed = 1 Then
            labelIndex = labelIndex + 1
            model.CatVarIdUsed(labelIndex) = varIndex
        End If
    Next varIndex
End Sub


'-----------------------------------------------------------------------
' Description: This subroutine produces the contrasts of the categorical variables
'
'  IN:   Offset:       Index of the variable before the first categorical variable
'        NumCatVars    Number of categorical variables
'  IN/OUT: Model       Variables with the contrasts of their levels
'-----------------------------------------------------------------------


Public Sub BuildContrastMatrices(ByRef offset As Integer, ByRef numCatVars As Integer, ByRef model As ModelTypes.MdlModelType)
    Dim coefficient As Double
    Dim polynomials(,) As Double
    Dim factorIndex() As Integer
    Dim catIndex, varIndex, j, k, m, n As Integer
    Dim minCoefficient As Double
    Dim levelValues() As Double

    For catIndex = 1 To numCatVars
        ' Categorical variables are stored after offset in model.Vars, so catIndex 1 maps to
        ' offset+1.
        varIndex = catIndex + offset
        With model.Vars(varIndex)
            ' Variables with a single level get no Contrast matrix at all.
            If .NumLevels > 1 Then
                ' There is one row per level, and the reference level's row stays zero in every
                ' coding except type 5.
                ReDim .Contrast(.NumLevels, .NumLevels)
                Select Case .C_Type
                    Case 1
                        'Each level against the reference level
                        For j = 1 To .NumLevels
                            ' Treatment coding puts +1 on the level and -1 on the reference. With
                            ' 3 levels and reference 3, the rows are (1,0,-1) and (0,1,-1).
                            If j <> .RefIndex Then
                                For n = 1 To .NumLevels
                                    If n = .RefIndex Then
                                        .Contrast(j, n) = -1
                                    ElseIf n = j Then
                                        .Contrast(j, n) = 1
                                    Else
                                        .Contrast(j, n) = 0
                                    End If
                                Next n
                            End If
                        Next j
                    Case 2
                        ReDim levelValues(.NumLevels)
                        For j = 1 To .NumLevels
                            ' Levels are spaced 1..NumLevels, and the full set of NumLevels-1
                            ' polynomial degrees is requested.
                            levelValues(j) = j
                        Next j

                        'Finds the orthogonal polynomials
                        BuildOrthogonalPolynomials(.NumLevels, .NumLevels - 1, factorIndex, levelValues, polynomials)

                        'Calculates the orthogonal contrasts
                        k = 0
                        For j = 1 To .NumLevels
                            If j <> .RefIndex Then
                                ' k counts non-reference rows, so the rows receive degrees 1, 2,
                                ' ... in level order, skipping the reference row.
                                k = k + 1
                                ' The start value is the largest double, so any qualifying
                                ' coefficient replaces it. Each polynomial of degree 1 or more is
                                ' orthogonal to the constant, so its entries sum to zero and at
                                ' least one is positive.
                                minCoefficient = Abs(-1.7E+308)

                                'Looks for the smallest coefficient
                                For n = 1 To .NumLevels
                                    coefficient = polynomials(k, n)
                                    If (coefficient > 0.000000001 AndAlso coefficient < minCoefficient) Then minCoefficient = coefficient
                                Next n

                                'Multiplies the coefficients by 1/p
                                For n = 1 To .NumLevels
                                    ' Scaling makes the smallest positive entry exactly 1. With 3
                                    ' levels, degree 1 becomes (-1,0,1) and degree 2 becomes
                                    ' (1,-2,1).
                                    .Contrast(j, n) = polynomials(k, n) / minCoefficient
                                Next n
                            End If
                        Next j

                    Case 3
                        'Each level against the levels that follow it
                        k = .NumLevels
                        ' m is the position of the m-th non-reference row, and k ends up as
                        ' NumLevels-m, the number of columns after m.
                        m = 0
                        For j = 1 To .NumLevels
                            If j <> .RefIndex Then
                                k = k - 1
                                m = m + 1
                                For n = 1 To .NumLevels
                                    If m > n Then
                                        .Contrast(j, n) = 0
                                    ElseIf m = n Then
                                        ' Each row has zeros before column m, -k at m and +1
                                        ' after, so it sums to zero. With 4 levels and reference
                                        ' 4, the rows are (-3,1,1,1), (0,-2,1,1) and (0,0,-1,1).
                                        .Contrast(j, n) = -k
                                    Else
                                        .Contrast(j, n) = 1
                                    End If
                                Next n
                            End If
                        Next j
                    Case 5
                        'Numeric
                        For j = 1 To .NumLevels
                            For n = 1 To .NumLevels
                                If n = j Then
                                    ' Numeric coding is the full identity, including the reference
                                    ' row.
                                    .Contrast(j, n) = 1
                                Else
                                    .Contrast(j, n) = 0
                                End If
                            Next n
                        Next j
                    Case Else
                        'Indicator
                        For j = 1 To .NumLevels
                            ' Indicator coding is the identity with the reference row left at
                            ' zero.
                            If j <> .RefIndex Then
                                For n = 1 To .NumLevels
                                    If n = j Then
                                        .Contrast(j, n) = 1
                                    Else
                                        .Contrast(j, n) = 0
                                    End If
                                Next n

                            End If
                        Next j
                End Select
            End If
        End With

    Next catIndex

End Sub
Public Sub ComputeSignificance(ByRef sampleSize As Double, ByRef effectRatio As Double, ByRef proportion As Double, ByRef alpha As Double, ByRef probability As Double, ByRef allocation As Double, ByRef dropoutRate As Double, ByRef varianceFactor As Double, ByRef sides As Integer, ByRef distributionType As Integer, ByRef lowerParameter As Double, ByRef upperParameter As Double, ByRef panel As Pass2023.PanelFrm)
    Dim logRatio, scaledEffect, nullFactor, altFactor, criticalValue, z As Double

    ' The critical value depends only on alpha and the number of sides.
    ParameterFinder.FindCriticalValue(alpha, sides, criticalValue)

    ' The log requires a positive effectRatio, and logRatio drives both the effect size and the
    ' alternative moment factor.
    logRatio = System.Math.Log(effectRatio)
    nullFactor = ComputeMomentFactor(0, distributionType, logRatio, lowerParameter, upperParameter)
    altFactor = ComputeMomentFactor(1, distributionType, logRatio, lowerParameter, upperParameter)

    ' The squared log effect is scaled by allocation and proportion, reduced by the dropout
    ' fraction, and divided by the variance factor.
    scaledEffect = allocation * proportion * logRatio * logRatio * (1.0# - dropoutRate) / varianceFactor

    ' Abs keeps the square root defined whatever the sign of the product.
    z = System.Math.Sqrt(System.Math.Abs(sampleSize * scaledEffect)) - criticalValue * nullFactor

    ' altFactor is a square root and so never negative. When it is 0, z is set to a fixed large
    ' value instead of dividing.
    If altFactor > 0.0# Then
        z /= altFactor
    Else
        z = 50.0#
    End If

    ' The returned probability is one minus NormalCdf2 evaluated at z.
    probability = 1 - DistributionFunctions.NormalCdf2(z)

End Sub

''' <summary>
''' Returns a distribution-specific scale factor. momentType 0 gives the null value; any other
''' momentType gives the value at logRatio, which is passed through √|·| at the end. At logRatio 0,
''' types 1 (with positive lowerParameter), 3 and the default reduce to the null value. For example,
''' type 3 gives √(1/(1-p) + 1/p) = √(1/(p(1-p))).
''' </summary>
Public Function ComputeMomentFactor(ByRef momentType As Integer, ByRef distributionType As Integer, ByRef logRatio As Double, ByRef lowerParameter As Double, ByRef upperParameter As Double) As Double
    Dim lowerExponent, upperExponent As Double

    Dim width As Double
    Dim lowerExp As Double
    Dim upperExp As Double
    Dim moment1 As Double
    Dim moment2 As Double
    Dim moment3 As Double
    Dim result As Double
    Dim value As Double

        If momentType = 0 Then
            Select Case distributionType
                Case 1
                    value = lowerParameter

                Case 2
                    ' This is the variance of a uniform spread between the two parameters,
                    ' (b-a)²/12. The factor is its reciprocal square root.
                    value = (upperParameter - lowerParameter) ^ 2.0# / 12.0#
                    value = 1.0# / (Math.Sqrt(value))

                Case 3
                    ' For type 3 lowerParameter acts as a proportion p, and the null factor is
                    ' 1/√(p(1-p)).
                    value = Math.Sqrt(Math.Abs(1.0# / (lowerParameter * (1.0# - lowerParameter))))

                Case Else
                    value = 1.0# / upperParameter

            End Select
        Else
            Select Case distributionType
                Case 1
                    value = (lowerParameter - logRatio) ^ 3.0#
                    value /= lowerParameter

                Case 2
                    upperExponent = logRatio * upperParameter
                    upperExp = Math.Exp(upperExponent)
                    lowerExponent = logRatio * lowerParameter
                    lowerExp = Math.Exp(lowerExponent)
                    width = upperParameter - lowerParameter
                    ' moment1, moment2 and moment3 are the averages of e^(θx), x·e^(θx) and
                    ' x²·e^(θx) over a uniform spread between the two parameters, with θ =
                    ' logRatio. They come from the closed-form antiderivatives of these functions.
                    moment1 = (upperExp - lowerExp) / (width * logRatio)
                    moment2 = (upperExp * (upperExponent - 1.0#) - lowerExp * (lowerExponent - 1.0#)) / (width * logRatio * logRatio)
                    moment3 = (upperExp * (2.0# - 2.0# * upperExponent + upperExponent * upperExponent) - lowerExp * (2.0# - 2.0# * lowerExponent + lowerExponent * lowerExponent)) / (width * logRatio * logRatio * logRatio)
                    ' The type-2 result is moment1 / (moment1·moment3 - moment2²), computed from
                    ' the three averages above.
                    value = moment1 / (moment1 * moment3 - moment2 * moment2)

                Case 3
                    value = 1.0# / (1.0# - lowerParameter) + 1.0# / (lowerParameter * Math.Exp(logRatio))

                Case Else
                    'don't allow exponents to be calculated with magnitude larger than 300
                    value = -logRatio * lowerParameter - logRatio * logRatio / 2.0# * upperParameter * upperParameter
                    ' Capping the exponent at 300 keeps Exp finite.
                    If value < 300.0# Then
                        value = 1.0# / upperParameter * (1.0# / upperParameter) * Math.Exp(value)
                    Else
                        value = 1.0# / upperParameter * (1.0# / upperParameter) * Math.Exp(300.0#)
                    End If

            End Select

            ' Only the alternative branch takes √|·|. Null factors are returned as computed.
            value = Math.Sqrt(Math.Abs(value))
        End If

        result = value


    ComputeMomentFactor = result
End Function

''' <summary>
''' Estimates a shape parameter from the log ratio of the arithmetic to the geometric mean, then
''' sets scale = mean/shape. errorFlag is 1 when the geometric mean, the log ratio or the shape is
''' 0, and shape or scale may then be left unset.
''' </summary>
Public Sub SolveScaleParameter(ByRef mean As Double, ByRef geometricMean As Double, ByRef shape As Double, ByRef scale As Double, ByRef errorFlag As Integer)
    Dim logRatio As Double

    errorFlag = 0

    If geometricMean = 0.0# Then
        errorFlag = 1

        Exit Sub
    End If

    ' Example: mean 2 and geometric mean 1.8 give logRatio ≈ 0.10536. The first formula then gives
    ' shape ≈ 0.51686/0.10536 ≈ 4.906, and scale ≈ 2/4.906 ≈ 0.408.
    logRatio = Log(mean / geometricMean)

    ' The rational approximation switches form at a log ratio of 0.5772. Each side has its own
    ' polynomial coefficients.
    If logRatio <= 0.5772 Then
        If logRatio <> 0.0# Then
            shape = (0.5000876 + 0.1648852 * logRatio - 0.0544274 * logRatio * logRatio) / logRatio
        Else
            errorFlag = 1

            Exit Sub
        End If
    Else
        ' For larger log ratios, shape is a ratio of two quadratics in the log ratio, further
        ' divided by the log ratio.
        shape = (8.898919 + 9.05995 * logRatio + 0.9775373 * logRatio * logRatio) / logRatio
        shape /= (17.79728 + 11.968477 * logRatio + logRatio * logRatio)
    End If

    ' A zero shape would make the scale division undefined, so it is reported through errorFlag.
    If shape <> 0.0# Then
        scale = mean / shape
    Else
        errorFlag = 1
    End If

End Sub
End Module
