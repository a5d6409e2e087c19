''' <summary>
''' Sets up and evaluates fifteen design terms for a mixed-model power simulation: main effects 1-4,
''' two-way interactions 5-10, three-way 11-14 and the four-way term 15. SetTermFactors, then
''' SetTermPatterns or SetTermItems, read panel inputs into mxm.Mdl.Term. BuildInteractionPatterns,
''' BuildExtendedPatterns and BuildDDiffCombos then derive interaction patterns, full-grid patterns
''' and every cross of the DDiff values. On the fitted model mxm.MdlF, ComputeLSMeans fills per-df
''' LS-mean rows, SetupTermTestInfo and the two comparison writers build contrast tests run through
''' RunTermTest, and RecordPowerAndReorderTerms counts rejections into power. Bad input raises error
''' 33000.
''' </summary>
Module TestBuilder
    ''' <summary>
    ''' Forms the full cross of all fifteen terms' DDiff lists, so each simulation combo has one
    ''' DDiff per term. DDiffCombo(c) on a term holds that term's value for combo c, with term 15
    ''' varying fastest and term 1 slowest. Example: term 1 has DDiffs (a,b), term 5 has (x,y,z) and
    ''' every other term has one. Then NumDDiffCombos = 2*3 = 6, and the combos run (a,x), (a,y),
    ''' (a,z), (b,x), (b,y), (b,z). MultipleDDiffTerm is also set from the active terms whose DDiff
    ''' list varies.
    ''' </summary>
    Public Sub BuildDDiffCombos(ByRef mxm As MixedModelTypes.MxM_Type)
        Dim comboIndex As Integer
        Dim dd1, dd2, dd3, dd4, dd5, dd6, dd7, dd8, dd9, dd10, dd11, dd12, dd13, dd14, dd15 As Integer
        Dim termIndex As Integer
        ' The product starts at 1. A term with no DDiffs is forced to one below, so it cannot
        ' drive the product to zero.
        mxm.Mdl.NumDDiffCombos = 1
        termIndex = 1
        Do While termIndex <= 15
            ' An empty term gets a single DDiff slot, left at the Double default of 0. Every
            ' nested loop below therefore runs at least once, and such a term contributes 0 to
            ' each combo.
            If mxm.Mdl.Term(termIndex).NumDDiffs < 1 Then
                mxm.Mdl.Term(termIndex).NumDDiffs = 1
                ReDim mxm.Mdl.Term(termIndex).DDiff(1)
            End If
            ' Running product of list lengths, e.g. 2, 1, 3 and twelve 1s give 6. This is also the
            ' exact number of times the innermost loop body runs.
            mxm.Mdl.NumDDiffCombos = mxm.Mdl.NumDDiffCombos * mxm.Mdl.Term(termIndex).NumDDiffs
            termIndex = termIndex + 1
        Loop
        termIndex = 1
        Do While termIndex <= 15
            ' Every term, active or not, gets a DDiffCombo array sized to the combo count, because
            ' the nested loop writes all fifteen terms for each combo.
            ReDim mxm.Mdl.Term(termIndex).DDiffCombo(mxm.Mdl.NumDDiffCombos)
            If mxm.Mdl.Term(termIndex).Active <> 0 Then
                If mxm.Mdl.Term(termIndex).NumDDiffs > 1 Then
                    ' The result is 0 when no active term has several DDiffs, the term's number
                    ' when exactly one does, and -1 once a second one is found. The field is not
                    ' reset here, so these outcomes hold only if it is 0 on entry.
                    If mxm.Mdl.MultipleDDiffTerm = 0 Then
                        mxm.Mdl.MultipleDDiffTerm = termIndex
                    ElseIf mxm.Mdl.MultipleDDiffTerm > 0 Then
                        mxm.Mdl.MultipleDDiffTerm = -1
                    End If
                End If
            End If
            termIndex = termIndex + 1
        Loop
        ' comboIndex runs 1..NumDDiffCombos, since each loop bound is one factor of that product.
        comboIndex = 0
        For dd1 = 1 To mxm.Mdl.Term(1).NumDDiffs
            For dd2 = 1 To mxm.Mdl.Term(2).NumDDiffs
                For dd3 = 1 To mxm.Mdl.Term(3).NumDDiffs
                    For dd4 = 1 To mxm.Mdl.Term(4).NumDDiffs
                        For dd5 = 1 To mxm.Mdl.Term(5).NumDDiffs
                            For dd6 = 1 To mxm.Mdl.Term(6).NumDDiffs
                                For dd7 = 1 To mxm.Mdl.Term(7).NumDDiffs
                                    For dd8 = 1 To mxm.Mdl.Term(8).NumDDiffs
                                        For dd9 = 1 To mxm.Mdl.Term(9).NumDDiffs
                                            For dd10 = 1 To mxm.Mdl.Term(10).NumDDiffs
                                                For dd11 = 1 To mxm.Mdl.Term(11).NumDDiffs
                                                    For dd12 = 1 To mxm.Mdl.Term(12).NumDDiffs
                                                        For dd13 = 1 To mxm.Mdl.Term(13).NumDDiffs
                                                            For dd14 = 1 To mxm.Mdl.Term(14).NumDDiffs
                                                                For dd15 = 1 To mxm.Mdl.Term(15).NumDDiffs
                                                                    comboIndex = comboIndex + 1
                                                                    ' Each term takes the DDiff picked by its own loop
                                                                    ' counter, so combo c records one choice per term.
                                                                    mxm.Mdl.Term(1).DDiffCombo(comboIndex) = mxm.Mdl.Term(1).DDiff(dd1)
                                                                    mxm.Mdl.Term(2).DDiffCombo(comboIndex) = mxm.Mdl.Term(2).DDiff(dd2)
                                                                    mxm.Mdl.Term(3).DDiffCombo(comboIndex) = mxm.Mdl.Term(3).DDiff(dd3)
                                                                    mxm.Mdl.Term(4).DDiffCombo(comboIndex) = mxm.Mdl.Term(4).DDiff(dd4)
                                                                    mxm.Mdl.Term(5).DDiffCombo(comboIndex) = mxm.Mdl.Term(5).DDiff(dd5)
                                                                    mxm.Mdl.Term(6).DDiffCombo(comboIndex) = mxm.Mdl.Term(6).DDiff(dd6)
                                                                    mxm.Mdl.Term(7).DDiffCombo(comboIndex) = mxm.Mdl.Term(7).DDiff(dd7)
                                                                    mxm.Mdl.Term(8).DDiffCombo(comboIndex) = mxm.Mdl.Term(8).DDiff(dd8)
                                                                    mxm.Mdl.Term(9).DDiffCombo(comboIndex) = mxm.Mdl.Term(9).DDiff(dd9)
                                                                    mxm.Mdl.Term(10).DDiffCombo(comboIndex) = mxm.Mdl.Term(10).DDiff(dd10)
                                                                    mxm.Mdl.Term(11).DDiffCombo(comboIndex) = mxm.Mdl.Term(11).DDiff(dd11)
                                                                    mxm.Mdl.Term(12).DDiffCombo(comboIndex) = mxm.Mdl.Term(12).DDiff(dd12)
                                                                    mxm.Mdl.Term(13).DDiffCombo(comboIndex) = mxm.Mdl.Term(13).DDiff(dd13)
                                                                    mxm.Mdl.Term(14).DDiffCombo(comboIndex) = mxm.Mdl.Term(14).DDiff(dd14)
                                                                    mxm.Mdl.Term(15).DDiffCombo(comboIndex) = mxm.Mdl.Term(15).DDiff(dd15)
                                                                Next dd15
                                                            Next dd14
                                                        Next dd13
                                                    Next dd12
                                                Next dd11
                                            Next dd10
                                        Next dd9
                                    Next dd8
                                Next dd7
                            Next dd6
                        Next dd5
                    Next dd4
                Next dd3
            Next dd2
        Next dd1
    End Sub
    ''' <summary>
    ''' Expands every active term's pattern onto the full grid of all active main-effect levels, so
    ''' terms of different order share one cell layout. Factors the term contains keep their own
    ''' main-effect pattern. Active factors it lacks contribute a run of 1s, so the term is constant
    ''' across their levels. Inactive factors collapse to a single cell. Example: factors 1 (3
    ''' levels) and 2 (4 levels) are active. Term 1's 3 values are crossed with (1,1,1,1), giving 12
    ''' cells in which each level's value repeats over factor 2.
    ''' </summary>
    Public Sub BuildExtendedPatterns(ByRef mxm As MixedModelTypes.MxM_Type)
        Dim termIndex, level, factorIndex, totalLevels As Integer
        Dim levelCounts() As Integer
        Dim factorUsed() As Integer
        Dim patterns() As ModelTypes.LevelPattern
        Dim patternScale As Double
        Dim extPattern() As Double
        ' totalLevels is the product of the active main-effect level counts, e.g. 3*4 = 12. It
        ' sizes PatternExt before the grid routine fills it.
        totalLevels = 1
        For termIndex = 1 To 4
            If mxm.Mdl.Term(termIndex).Active = 1 Then
                totalLevels = totalLevels * mxm.Mdl.Term(termIndex).NumLevels
            End If
        Next termIndex
        For termIndex = 1 To 15
            With mxm.Mdl.Term(termIndex)
                If .Active = 1 Then
                    ReDim .PatternExt(totalLevels)
                    ' ReDim clears both arrays for each term, so flags from the previous term
                    ' never carry over. Index 0 is unused.
                    ReDim factorUsed(4)
                    ReDim levelCounts(4)
                    ' Factor holds main-effect numbers 1-4, set by SetTermFactors, and these
                    ' numbers index factorUsed directly.
                    For factorIndex = 1 To .NumFactors
                        factorUsed(.Factor(factorIndex)) = 1
                    Next factorIndex
                    ReDim patterns(4)
                    For factorIndex = 1 To 4
                        ' Factor in this term: copy its main-effect pattern level by level.
                        If factorUsed(factorIndex) = 1 Then
                            levelCounts(factorIndex) = mxm.Mdl.Term(factorIndex).NumLevels
                            ReDim patterns(factorIndex).Pattern(levelCounts(factorIndex))
                            For level = 1 To levelCounts(factorIndex)
                                patterns(factorIndex).Pattern(level) = mxm.Mdl.Term(factorIndex).Pattern(level)
                            Next level
                        ElseIf mxm.Mdl.Term(factorIndex).Active = 0 Then
                            levelCounts(factorIndex) = 1
                            ReDim patterns(factorIndex).Pattern(1)
                            patterns(factorIndex).Pattern(1) = 1
                        Else
                            levelCounts(factorIndex) = mxm.Mdl.Term(factorIndex).NumLevels
                            ReDim patterns(factorIndex).Pattern(levelCounts(factorIndex))
                            For level = 1 To levelCounts(factorIndex)
                                patterns(factorIndex).Pattern(level) = 1
                            Next level
                        End If
                    Next factorIndex
                    ' Crosses the four per-factor patterns and writes the extended level count,
                    ' values and labels onto the term. The grid's size comes back in NumLevelsExt.
                    MatrixRoutines.ExpandProductGrid4(levelCounts(1), patterns(1).Pattern, levelCounts(2), patterns(2).Pattern, levelCounts(3), patterns(3).Pattern, levelCounts(4), patterns(4).Pattern, .NumLevelsExt, .PatternExt, .LabExt)
                    ' The grid values go through ComputePattern and its output is copied back over
                    ' PatternExt. The scale it returns in patternScale is not kept.
                    DifferenceSolver.ComputePattern(.NumLevelsExt, .PatternExt, patternScale, extPattern)
                    For level = 1 To .NumLevelsExt
                        .PatternExt(level) = extPattern(level)
                    Next level
                End If
            End With
        Next termIndex
    End Sub
    ''' <summary>
    ''' Fills the L matrix of test (testRow, comboIndex) for one term by combining the LS-mean
    ''' coefficient rows of the term's dfs. ComputeLSMeans must already have filled those rows for
    ''' the same combo. testType 1 compares the first level with each other level. testType 2 builds
    ''' interaction contrasts from the Kronecker product of the two variables' MixedContrast
    ''' matrices. L always has model.NumXs columns; any other testType leaves L untouched.
    ''' </summary>
    Public Sub SetTestContrasts(ByRef testType As Integer, ByRef testRow As Integer, ByRef comboIndex As Integer, ByRef termIndex As Integer, ByRef model As ModelTypes.MdlModelType)
        Dim contrast(,) As Double
        Dim dfIndex, dfPos, level, rowIndex, rows1, rows2, numRows, numCols, numDF, levels1, levels2, varId1, varId2 As Integer
        Dim plusOne As Double = 1.0#
        Dim minusOne As Double = -1.0#
        numDF = model.Terms(termIndex).NumDF
        Select Case testType
            Case 1
                ' Type 1: L has one row per level after the first, e.g. 4 levels give 3 rows.
                levels1 = model.Terms(termIndex).TestInfo.NumLevels(1)
                With model.Terms(termIndex)
                    .Test(testRow, comboIndex).L.Nrows = levels1 - 1
                    .Test(testRow, comboIndex).L.NCols = model.NumXs
                    ' ReDim gives a fresh all-zero L before its rows are filled.
                    ReDim .Test(testRow, comboIndex).L.X(.Test(testRow, comboIndex).L.Nrows, .Test(testRow, comboIndex).L.NCols)
                End With
                ' Row r receives the LS-mean row of df(1) with weight +1 and that of df(r+1) with
                ' weight -1. For 3 levels, row 1 pairs df(1) with df(2) and row 2 pairs df(1) with
                ' df(3).
                For level = 2 To levels1
                    rowIndex = (level - 1)
                    dfPos = 1
                    dfIndex = model.Terms(termIndex).df(dfPos)
                    MixedModelReports.AddScaledRow(plusOne, rowIndex, 1, model.Terms(termIndex).Test(testRow, comboIndex).L, model.df(dfIndex).LSMean(comboIndex).L)
                    dfPos = level
                    dfIndex = model.Terms(termIndex).df(dfPos)
                    MixedModelReports.AddScaledRow(minusOne, rowIndex, 1, model.Terms(termIndex).Test(testRow, comboIndex).L, model.df(dfIndex).LSMean(comboIndex).L)
                Next level
            Case 2
                With model.Terms(termIndex)
                    ' levels1 and rows1 come from VarId(2), and levels2 and rows2 from VarId(1),
                    ' matching the order of the Kronecker arguments below. Example: VarId(2) with
                    ' 3 levels and VarId(1) with 4 give rows1 = 2, rows2 = 3, numRows = 6 and
                    ' numCols = 12.
                    varId2 = .VarId(2)
                    varId1 = .VarId(1)
                    levels1 = model.Vars(varId2).NumLevels
                    levels2 = model.Vars(varId1).NumLevels
                    rows1 = levels1 - 1
                    rows2 = levels2 - 1
                    numRows = rows1 * rows2
                    numCols = levels1 * levels2
                End With
                MatrixPrinter.KroneckerProductSparse(rows1, levels1, model.Vars(varId2).MixedContrast, rows2, levels2, model.Vars(varId1).MixedContrast, numRows, numCols, contrast)
                With model.Terms(termIndex)
                    .Test(testRow, comboIndex).L.Nrows = numRows
                    .Test(testRow, comboIndex).L.NCols = model.NumXs
                    ReDim .Test(testRow, comboIndex).L.X(.Test(testRow, comboIndex).L.Nrows, .Test(testRow, comboIndex).L.NCols)
                End With
                ' Each L row adds, over the term's dfs, contrast(row, dfPos) times that df's
                ' LS-mean row. Column dfPos of the product is paired with the term's dfPos-th df,
                ' so the df order must match the product's column order, and numDF is expected to
                ' equal numCols.
                For rowIndex = 1 To numRows
                    For dfPos = 1 To numDF
                        dfIndex = model.Terms(termIndex).df(dfPos)
                        MixedModelReports.AddScaledRow(contrast(rowIndex, dfPos), rowIndex, 1, model.Terms(termIndex).Test(testRow, comboIndex).L, model.df(dfIndex).LSMean(comboIndex).L)
                    Next dfPos
                Next rowIndex
        End Select
    End Sub
    ''' <summary>
    ''' Runs one contrast test on a term of the fitted model. ComputeContrastTest builds the test
    ''' from the level coefficients. Alpha and the Bonferroni count are then stored on the test
    ''' before ComputeTest evaluates it, so those fields must be set between the two calls.
    ''' numBonferroni is the size of the family the caller is running, e.g. levels-1 for comparisons
    ''' with a base level.
    ''' </summary>
    Public Sub RunTermTest(ByRef testIndex As Integer, ByRef comboIndex As Integer, ByRef termIndex As Integer, ByRef numBonferroni As Integer, ByRef coefficients() As Double, ByRef mxm As MixedModelTypes.MxM_Type)
        Dim numVars As Integer
        numVars = mxm.MdlF.Terms(termIndex).NumVars
        MixedModelBuilder.ComputeContrastTest(numVars, testIndex, comboIndex, termIndex, coefficients, mxm.MdlF)
        mxm.MdlF.Terms(termIndex).Test(testIndex, comboIndex).Ls.Alpha = mxm.Alpha
        mxm.MdlF.Terms(termIndex).Test(testIndex, comboIndex).NumBonferroni = numBonferroni
        TestStatisticCalculator.ComputeTest(0, mxm.MdlF.Terms(termIndex).Test(testIndex, comboIndex), mxm.Pool(0), mxm.Hat, mxm.Azero, mxm.NumPlist)
    End Sub
    ''' <summary>
    ''' Generates and runs the comparison family for a term built from one class variable; the
    ''' variable's comparison type chooses the family. testIndex is ByRef and advances once per
    ''' test, so tests fill consecutive Test slots and the caller sees the last index used. Each
    ''' test gets a name built from the term name and level labels, plus a coefficient vector over
    ''' the levels that RunTermTest turns into a test. Nothing runs unless ShowComp is nonzero and
    ''' TestInfo marks exactly one variable.
    ''' </summary>
    Public Sub WriteSingleVarTests(ByRef testIndex As Integer, ByRef comboIndex As Integer, ByRef termIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        If mxm.ShowComp <> 0 And mxm.MdlF.Terms(termIndex).TestInfo.NumVars = 1 Then
            Dim baseLevel, customIndex, level, numTests, nCust1, nCust2, varPos, varId As Integer
            Dim otherLevel As Object
            Dim coefficients() As Double
            Dim note, label1, label2, termName As String
            With mxm.MdlF.Terms(termIndex)
                varPos = .TestInfo.V1
                varId = .TestInfo.VarId(1)
                baseLevel = .TestInfo.BaseId(varPos)
                termName = .NameCase
                ' Types 0-4 compare each level with the base level, 5 compares each level with the
                ' rest, 6 runs all pairs, and 7 runs up to two user-defined vectors. Any other
                ' type produces no tests.
                Select Case .TestInfo.CType_Renamed(varPos)
                    Case 0, 1, 2, 3, 4
                        ' Family size for the Bonferroni count is every level except the base,
                        ' e.g. 4 levels give 3.
                        numTests = .TestInfo.NumLevels(varPos) - 1
                        For level = 1 To .TestInfo.NumLevels(varPos)
                            ' With base 1 of 4 levels, the vectors are (1,-1,0,0), (1,0,-1,0) and
                            ' (1,0,0,-1).
                            If level <> baseLevel Then
                                testIndex = testIndex + 1
                                ' In this routine, only the base-level branch logs a note to the
                                ' panel for each test.
                                note = "' SAS Simulation = " & mxm.SimNo & ", LSMeansTest  " & mxm.MdlF.Terms(termIndex).NameCase & ", a = " & testIndex
                                With panel
                                    RtfFormatting.AppendText(.RichTextBox_Notes, note)
                                End With
                                label1 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId).MxM.Class_Item.Cat(baseLevel))
                                label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId).MxM.Class_Item.Cat(level))
                                .Test(testIndex, comboIndex).Name = termName & " vs. " & label1 & " - " & label2
                                ' ReDim zeroes the vector on every pass, so only the two compared
                                ' levels are nonzero.
                                ReDim coefficients(.TestInfo.NumLevels(varPos))
                                coefficients(baseLevel) = 1.0#
                                coefficients(level) = -1.0#
                                RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                            End If
                        Next level
                    Case 5
                        ' One test per level, so the family size equals the level count.
                        numTests = .TestInfo.NumLevels(varPos)
                        For level = 1 To .TestInfo.NumLevels(varPos)
                            testIndex = testIndex + 1
                            label1 = "+1"
                            label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId).MxM.Class_Item.Cat(level))
                            .Test(testIndex, comboIndex).Name = termName & " vs. " & label1 & " - " & label2
                            ReDim coefficients(.TestInfo.NumLevels(varPos))
                            For customIndex = 1 To .TestInfo.NumLevels(varPos)
                                coefficients(customIndex) = 1.0#
                            Next customIndex
                            ' The chosen level gets -(L-1) and every other level +1, so the vector
                            ' sums to 0. For L = 4 and level 2 this gives (1,-3,1,1).
                            coefficients(level) = -(.TestInfo.NumLevels(varPos) - 1.0#)
                            RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                        Next level
                    Case 6
                        numTests = .TestInfo.NumLevels(varPos)
                        ' Number of unordered pairs, e.g. L = 4 gives 4*3/2 = 6.
                        numTests = CInt(numTests * (numTests - 1) / 2.0#)
                        For level = 1 To .TestInfo.NumLevels(varPos) - 1
                            ' Each pair is run once with level < otherLevel, with +1 on the lower
                            ' level and -1 on the higher one.
                            For otherLevel = level + 1 To .TestInfo.NumLevels(varPos)
                                testIndex = testIndex + 1
                                label1 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId).MxM.Class_Item.Cat(level))
                                label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId).MxM.Class_Item.Cat(otherLevel))
                                .Test(testIndex, comboIndex).Name = termName & " vs. " & label1 & " - " & label2
                                ReDim coefficients(.TestInfo.NumLevels(varPos))
                                coefficients(level) = 1.0#
                                coefficients(otherLevel) = -1.0#
                                RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                            Next otherLevel
                        Next level
                    Case 7
                        ' The family size counts only the custom vectors that have entries, so it
                        ' is 0, 1 or 2.
                        numTests = 0
                        nCust1 = mxm.MdlF.Vars(.TestInfo.VarId(varPos)).MxM.Class_Item.NCust1
                        nCust2 = mxm.MdlF.Vars(.TestInfo.VarId(varPos)).MxM.Class_Item.NCust2
                        If nCust1 > 0 Then
                            numTests = numTests + 1
                        End If
                        If nCust2 > 0 Then
                            numTests = numTests + 1
                        End If
                        If nCust1 > 0 Then
                            testIndex = testIndex + 1
                            .Test(testIndex, comboIndex).Name = termName & " vs. Custom 1"
                            ReDim coefficients(.TestInfo.NumLevels(varPos))
                            ' Entries past NCust1 stay 0, and custom entries beyond the level
                            ' count are never read, so a short vector is padded with zeros.
                            For customIndex = 1 To .TestInfo.NumLevels(varPos)
                                If customIndex <= nCust1 Then
                                    coefficients(customIndex) = mxm.MdlF.Vars(.TestInfo.VarId(varPos)).MxM.Class_Item.Cust1(customIndex)
                                End If
                            Next customIndex
                            RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                        End If
                        If nCust2 > 0 Then
                            testIndex = testIndex + 1
                            .Test(testIndex, comboIndex).Name = termName & " vs. Custom 2"
                            ReDim coefficients(.TestInfo.NumLevels(varPos))
                            ' Second custom vector, filled and padded from Cust2 in the same way.
                            For customIndex = 1 To .TestInfo.NumLevels(varPos)
                                If customIndex <= nCust2 Then
                                    coefficients(customIndex) = mxm.MdlF.Vars(.TestInfo.VarId(varPos)).MxM.Class_Item.Cust2(customIndex)
                                End If
                            Next customIndex
                            RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                        End If
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' For terms with two class variables, runs the first test variable's comparison family
    ''' separately at each level of the second. V1 and V2 pick which TestInfo slot plays each role.
    ''' The first variable's comparison type sets the coefficient vectors exactly as in
    ''' WriteSingleVarTests, and each name is prefixed with the second variable's name and level.
    ''' Every family size is multiplied by the number of second-variable levels, because all slices
    ''' share one Bonferroni family. testIndex is ByRef and keeps advancing across slices.
    ''' </summary>
    Public Sub WriteTwoVarTests(ByRef testIndex As Integer, ByRef comboIndex As Integer, ByRef termIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        If mxm.ShowComp <> 0 And mxm.MdlF.Terms(termIndex).TestInfo.NumVars = 2 Then
            Dim coefficients() As Double
            Dim customIndex, level2, level, firstLevel, numTests, levels2, nCust1, nCust2, varPos1, varPos2, varId1, varId2 As Integer
            Dim otherLevel As Object
            Dim note, label1, label2, varName1, groupLabel As String
            With mxm.MdlF.Terms(termIndex)
                varPos1 = .TestInfo.V1
                varPos2 = .TestInfo.V2
                varId1 = .TestInfo.VarId(varPos1)
                varId2 = .TestInfo.VarId(varPos2)
                varName1 = mxm.MR.ModelData.Vars(varId1).VarName
                levels2 = .TestInfo.NumLevels(varPos2)
                For level2 = 1 To .TestInfo.NumLevels(varPos2)
                    ' Level2 is recorded on TestInfo before this slice's tests run; the
                    ' coefficient vectors themselves span only the first variable's levels.
                    .TestInfo.Level2 = level2
                    groupLabel = mxm.MR.ModelData.Vars(varId2).VarName & " = " & mxm.MR.ModelData.Vars(varId2).MxM.Class_Item.Cat(level2)
                    Select Case .TestInfo.CType_Renamed(varPos1)
                        Case 0, 1, 2, 3, 4
                            ' Example: the first variable has 3 levels and the second has 2. That
                            ' gives 2 comparisons per slice times 2 slices = 4.
                            numTests = levels2 * (mxm.MdlF.Terms(termIndex).TestInfo.NumLevels(varPos1) - 1)
                            For level = 1 To .TestInfo.NumLevels(varPos1)
                                If level <> .TestInfo.BaseId(varPos1) Then
                                    testIndex = testIndex + 1
                                    ' A progress note is logged for each test; its prefix is read
                                    ' from the string table.
                                    note = StringTable.GetResourceString(2326906) & mxm.MdlF.Terms(termIndex).NameCase & ", a = " & testIndex
                                    With panel
                                        RtfFormatting.AppendText(.RichTextBox_Notes, note)
                                    End With
                                    label1 = NumberFormatter.FormatValue(0, mxm.MdlF.Vars(varId1).MxM.Class_Item.Cat(.TestInfo.BaseId(varPos1)))
                                    label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId1).MxM.Class_Item.Cat(level))
                                    .Test(testIndex, comboIndex).Name = groupLabel & ", " & varName1 & " vs. " & label1 & " - " & label2
                                    ReDim coefficients(.TestInfo.NumLevels(varPos1))
                                    ' As in the single-variable case, the base level gets +1 and
                                    ' the compared level -1.
                                    coefficients(.TestInfo.BaseId(varPos1)) = 1.0#
                                    coefficients(level) = -1.0#
                                    RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                                End If
                            Next level
                        Case 5
                            ' Each-versus-rest family: L tests per slice, so L*levels2 in total.
                            numTests = levels2 * mxm.MdlF.Terms(termIndex).TestInfo.NumLevels(varPos1)
                            For level = 1 To .TestInfo.NumLevels(varPos1)
                                testIndex = testIndex + 1
                                note = StringTable.GetResourceString(2326906) & mxm.MdlF.Terms(termIndex).NameCase & ", a = " & testIndex
                                With panel
                                    RtfFormatting.AppendText(.RichTextBox_Notes, note)
                                End With
                                label1 = "+1"
                                label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId1).MxM.Class_Item.Cat(level))
                                .Test(testIndex, comboIndex).Name = groupLabel & ", " & varName1 & " vs. " & label1 & " - " & label2
                                ReDim coefficients(.TestInfo.NumLevels(varPos1))
                                For customIndex = 1 To .TestInfo.NumLevels(varPos1)
                                    coefficients(customIndex) = 1.0#
                                Next customIndex
                                ' Same each-versus-rest vector as the single-variable case; level
                                ' 1 of 3 gives (-2,1,1).
                                coefficients(level) = -(.TestInfo.NumLevels(varPos1) - 1)
                                RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                            Next level
                        Case 6
                            numTests = mxm.MdlF.Terms(termIndex).TestInfo.NumLevels(varPos1)
                            ' Pairs per slice times the number of slices, e.g. 4 levels and 3
                            ' slices give 6*3 = 18.
                            numTests = CInt(numTests * (numTests - 1) / 2.0#)
                            numTests = levels2 * numTests
                            For firstLevel = 1 To .TestInfo.NumLevels(varPos1) - 1
                                For otherLevel = firstLevel + 1 To .TestInfo.NumLevels(varPos1)
                                    testIndex = testIndex + 1
                                    note = StringTable.GetResourceString(2326906) & mxm.MdlF.Terms(termIndex).NameCase & ", a = " & testIndex
                                    With panel
                                        RtfFormatting.AppendText(.RichTextBox_Notes, note)
                                    End With
                                    label1 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId1).MxM.Class_Item.Cat(firstLevel))
                                    label2 = NumberFormatter.FormatValue(0, mxm.MR.ModelData.Vars(varId1).MxM.Class_Item.Cat(otherLevel))
                                    .Test(testIndex, comboIndex).Name = groupLabel & ", " & varName1 & " vs. " & label1 & " - " & label2
                                    ReDim coefficients(.TestInfo.NumLevels(varPos1))
                                    coefficients(firstLevel) = 1.0#
                                    coefficients(otherLevel) = -1.0#
                                    RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                                Next otherLevel
                            Next firstLevel
                        Case 7
                            numTests = 0
                            nCust1 = mxm.MdlF.Vars(.TestInfo.VarId(varPos1)).MxM.Class_Item.NCust1
                            nCust2 = mxm.MdlF.Vars(.TestInfo.VarId(varPos1)).MxM.Class_Item.NCust2
                            If nCust1 > 0 Then
                                numTests = numTests + 1
                            End If
                            If nCust2 > 0 Then
                                numTests = numTests + 1
                            End If
                            ' Custom vectors are counted once per slice, so two vectors over 3
                            ' slices give 6.
                            numTests = levels2 * numTests
                            If nCust1 > 0 Then
                                testIndex = testIndex + 1
                                note = StringTable.GetResourceString(2326906) & mxm.MdlF.Terms(termIndex).NameCase & ", a = " & testIndex
                                With panel
                                    RtfFormatting.AppendText(.RichTextBox_Notes, note)
                                End With
                                .Test(testIndex, comboIndex).Name = groupLabel & ", " & varName1 & " vs. Custom 1"
                                ReDim coefficients(.TestInfo.NumLevels(varPos1))
                                ' Only the first nCust1 entries are copied; the rest of the
                                ' freshly zeroed vector stays 0.
                                For customIndex = 1 To .TestInfo.NumLevels(varPos1)
                                    If customIndex <= nCust1 Then
                                        coefficients(customIndex) = mxm.MdlF.Vars(.TestInfo.VarId(varPos1)).MxM.Class_Item.Cust1(customIndex)
                                    End If
                                Next customIndex
                                RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                            End If
                            ' Second custom vector, built from Cust2 with the same padding.
                            If nCust2 > 0 Then
                                testIndex = testIndex + 1
                                .Test(testIndex, comboIndex).Name = groupLabel & ", " & varName1 & " vs. Custom 2"
                                ReDim coefficients(.TestInfo.NumLevels(varPos1))
                                For customIndex = 1 To .TestInfo.NumLevels(varPos1)
                                    If customIndex <= nCust2 Then
                                        coefficients(customIndex) = mxm.MdlF.Vars(.TestInfo.VarId(varPos1)).MxM.Class_Item.Cust2(customIndex)
                                    End If
                                Next customIndex
                                RunTermTest(testIndex, comboIndex, termIndex, numTests, coefficients, mxm)
                            End If
                    End Select
                Next level2
            End With
        End If
    End Sub
    ''' <summary>
    ''' Prepares TestInfo for one term of the fitted model before the comparison routines run: its
    ''' class variables, their level counts, base levels and comparison types, and the total number
    ''' of tests. The fields are cleared first. A term with continuous variables, or with neither
    ''' one nor two variables, therefore ends with NumVars = 0 and gets no comparisons from
    ''' WriteSingleVarTests or WriteTwoVarTests.
    ''' </summary>
    Public Sub SetupTermTestInfo(ByRef termIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type)
        Dim numCustom1, numCustom2 As Integer
        With mxm.MdlF.Terms(termIndex)
            .TestInfo.NumVars = 0
            .TestInfo.NumTests = 0
            .TestInfo.VarId(1) = 0
            .TestInfo.VarId(2) = 0
            .TestInfo.NumLevels(1) = 0
            .TestInfo.NumLevels(2) = 0
            ' Only terms made entirely of class variables get comparison settings.
            If .V.NumContinuousVars = 0 Then
                If .NumVars = 1 Then
                    .TestInfo.VarId(1) = .V.ClassVarId(1)
                    .TestInfo.NumLevels(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).NumLevels
                    .NumTestVar1 = .TestInfo.NumLevels(1)
                    .TestInfo.BaseId(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.BaseId
                    .TestInfo.CType_Renamed(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.C_Type
                    ' numCustom1 counts the custom vectors defined for variable 1 (0, 1 or 2).
                    ' EvaluateTerm receives it together with the type and level count to produce
                    ' the test total.
                    If mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.NCust1 > 0 Then
                        numCustom1 = 1
                    End If
                    If mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.NCust2 > 0 Then
                        numCustom1 = numCustom1 + 1
                    End If
                    .TestInfo.NumVars = 1
                    .TestInfo.NumTests = SimulationReport.EvaluateTerm(.TestInfo.CType_Renamed(1), 0, .TestInfo.NumLevels(1), 0, numCustom1, 0)
                ElseIf .NumVars = 2 Then
                    .TestInfo.VarId(1) = .V.ClassVarId(1)
                    .TestInfo.VarId(2) = .V.ClassVarId(2)
                    .TestInfo.NumLevels(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).NumLevels
                    .TestInfo.NumLevels(2) = mxm.MdlF.Vars(.TestInfo.VarId(2)).NumLevels
                    .TestInfo.BaseId(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.BaseId
                    .TestInfo.BaseId(2) = mxm.MdlF.Vars(.TestInfo.VarId(2)).MxM.Class_Item.BaseId
                    .TestInfo.CType_Renamed(1) = mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.C_Type
                    .TestInfo.CType_Renamed(2) = mxm.MdlF.Vars(.TestInfo.VarId(2)).MxM.Class_Item.C_Type
                    If mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.NCust1 > 0 Then
                        numCustom1 = 1
                    End If
                    If mxm.MdlF.Vars(.TestInfo.VarId(1)).MxM.Class_Item.NCust2 > 0 Then
                        numCustom1 = numCustom1 + 1
                    End If
                    ' numCustom2 counts the same for variable 2 and feeds the two-variable test
                    ' total.
                    If mxm.MdlF.Vars(.TestInfo.VarId(2)).MxM.Class_Item.NCust1 > 0 Then
                        numCustom2 = 1
                    End If
                    If mxm.MdlF.Vars(.TestInfo.VarId(2)).MxM.Class_Item.NCust2 > 0 Then
                        numCustom2 = numCustom2 + 1
                    End If
                    .NumTestVar1 = .TestInfo.NumLevels(1)
                    .NumTestVar2 = .TestInfo.NumLevels(2)
                    .TestInfo.NumTests = SimulationReport.EvaluateTerm(.TestInfo.CType_Renamed(1), .TestInfo.CType_Renamed(2), .TestInfo.NumLevels(1), .TestInfo.NumLevels(2), numCustom1, numCustom2)
                    .TestInfo.NumVars = 2
                End If
            End If
            ' These are set again after the branches, so a term left with NumVars = 0 gets 0 from
            ' the cleared level counts.
            .NumTestVar1 = .TestInfo.NumLevels(1)
            .NumTestVar2 = .TestInfo.NumLevels(2)
        End With
    End Sub
    ''' <summary>
    ''' Reads a term's response pattern and DDiff values from the panel. SetTermFactors runs first
    ''' and sets Active, NumLevels and Factor, which everything below depends on. The input type
    ''' chooses how the pattern is made: a Gaussian placeholder, user values or spreadsheet columns,
    ''' or one of ten fixed shapes passed through ComputePattern. Panel slots are read at offsets
    ''' from objIndex: +1 holds the input type, +3 the DDiff list and +4 the value list.
    ''' </summary>
    Public Sub SetTermPatterns(ByRef termIndex As Integer, ByRef objIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type, ByRef panelItems() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        SetTermFactors(termIndex, objIndex, mxm, panelItems)
        Dim items() As String
        Dim patternScale As Double
        Dim i, j, half, startIndex As Integer
        Dim lastValue, cellValue As Double
        Dim cell As ConfigValues.ValueType
        Dim values() As Double
        With mxm.Mdl.Term(termIndex)
            If .Active = 1 Then
                ' Labels are the level numbers as text. Str puts a leading space before
                ' non-negative numbers, e.g. " 1".
                ReDim .Lab(.NumLevels)
                For j = 1 To .NumLevels
                    .Lab(j) = Str(j)
                Next j
                ' When a means matrix is in use, the panel choice is ignored and the term is
                ' treated as input -100.
                If mxm.Mdl.MeansMatrix = 0 Then
                    .Input_Renamed = panelItems(objIndex + 1).Values2(0)
                Else
                    .Input_Renamed = -100
                End If
                ' Types 1-10 take their DDiffs from this list. Type 0 reads its own list below,
                ' and -100 uses none.
                If .Input_Renamed <> -100 AndAlso .Input_Renamed <> 0 Then
                    .List = panelItems(objIndex + 3).Values2(0)
                    .NumItems = SeriesSpecParser.ParseList(.List, items)
                    ReDim .Item(.NumItems)
                    For i = 1 To .NumItems
                        .Item(i) = MathHelper.ParseNumber(items(i))
                    Next i
                End If
                Select Case .Input_Renamed
                    ' Gaussian case: one DDiff slot and a Pattern of NumLevels zeros, both left at
                    ' their defaults.
                    Case -100
                        .InputLabel = "Gaussian"
                        .NumDDiffs = 1
                        .NumItems = 1
                        ReDim .DDiff(.NumDDiffs)
                        ReDim .Pattern(.NumLevels)
                    Case 0
                        .InputLabel = "Variable Correlation Model"
                        .List = panelItems(objIndex + 4).Values2(0)
                        ' A comma in the list means it names spreadsheet columns, one pattern per
                        ' column. Otherwise it is a list of values for a single pattern.
                        If InStr(.List, ",") <> 0 Then
                            NumberFormatter.ReplaceDelimiter(.List, ",")
                            FormatSettings.ShowPanel(panel, "")
                            ' A comma list with no filled spreadsheet columns is rejected with
                            ' error 33000.
                            If FormatSettings.GetNonEmptyColumnCount(panel.SpreadsheetForm) = 0 Then
                                Err.Description = "Unequal subject order. Input Comma delimited list."
                                Err.Raise(33000)
                            End If
                            startIndex = 0
                            ' Turns the list into a count in NumDDiffs and column numbers in
                            ' VarNum, which the loop below reads.
                            PanelRangeParser.ExpandCellIndices(startIndex, .List, .NumDDiffs, .VarNum, panel.SpreadsheetForm)
                            ReDim .Pattern(.NumLevels)
                            ReDim .DDiff(.NumDDiffs)
                            cell.InternalType = 0
                            For j = 1 To .NumDDiffs
                                cell.VarNo = .VarNum(j)
                                ' lastValue restarts at 0 for each column. A missing cell
                                ' therefore copies the previous value in the same column, or 0
                                ' when none has been seen yet.
                                lastValue = 0.0#
                                ReDim values(.NumLevels)
                                For i = 1 To .NumLevels
                                    cell.Row = i
                                    cellValue = CDbl(FormatSettings.ReadVariableValue(cell, panel.SpreadsheetForm))
                                    ' A cell equal to -1.7E+308 is treated as missing and replaced
                                    ' with the previous value, so 3, missing, 5 becomes 3, 3, 5.
                                    If cellValue = -1.7E+308 Then
                                        values(i) = lastValue
                                    Else
                                        values(i) = cellValue
                                        lastValue = cellValue
                                    End If
                                Next i
                                ' Each column yields its DDiff in DDiff(j). Pattern is overwritten
                                ' on every pass, so after the loop it holds the last column's
                                ' pattern. A zero DDiff raises error 33000.
                                DifferenceSolver.ComputePattern(.NumLevels, values, .DDiff(j), .Pattern)
                                If .DDiff(j) = 0.0# Then
                                    Err.Description = "Variable Pattern ( " & .VarNum(j) & " ) DDiff value not assigned to response pattern."
                                    Err.Raise(33000)
                                End If
                            Next j
                        Else
                            ' Single-pattern case: levels beyond the end of the list repeat the
                            ' last value, so NumLevels 4 with the list 2 5 gives 2, 5, 5, 5.
                            .NumDDiffs = 1
                            .NumItems = SeriesSpecParser.ParseList(.List, items)
                            ReDim .Item(.NumItems)
                            For i = 1 To .NumItems
                                .Item(i) = MathHelper.ParseNumber(items(i))
                            Next i
                            ReDim values(.NumLevels)
                            lastValue = 0.0#
                            For i = 1 To .NumLevels
                                If i <= .NumItems Then
                                    values(i) = .Item(i)
                                    lastValue = values(i)
                                Else
                                    values(i) = lastValue
                                End If
                            Next i
                            ReDim .DDiff(.NumDDiffs)
                            DifferenceSolver.ComputePattern(.NumLevels, values, .DDiff(1), .Pattern)
                            If .DDiff(1) = 0.0# Then
                                Err.Description = "Variable Pattern ( " & .Label & " ) DDiff value not assigned to response pattern."
                                Err.Raise(33000)
                            End If
                        End If
                    Case 1
                        ' Types 1-10 share one scheme. Fixed shape values over the levels go
                        ' through ComputePattern to give Pattern, its scale output is discarded,
                        ' and each parsed item becomes a DDiff. For this type the shape is 1, 2,
                        ' ..., L.
                        .InputLabel = "Autoregressive Rho"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            values(i) = i
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 2
                        .InputLabel = "Mean Heterogeneity"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            ' Descending shape, e.g. L = 4 gives 4, 3, 2, 1.
                            values(i) = .NumLevels - i + 1
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 3
                        .InputLabel = "Multiple Comparisons-To-A-Control"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            values(i) = 0.0#
                        Next i
                        ' Only the first level is set: 1, 0, 0, 0.
                        values(1) = 1.0#
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 4
                        .InputLabel = "Multiple Treatments-To-All Controls"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            values(i) = 1.0#
                        Next i
                        ' Every level except the first: 0, 1, 1, 1.
                        values(1) = 0.0#
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 5
                        .InputLabel = "Ordering Means (Linear Trend)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            values(i) = 1.0#
                        Next i
                        ' The last level is raised: 1, 1, 1, 10 for L = 4.
                        values(.NumLevels) = 10.0#
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 6
                        .InputLabel = "Ordering Means (Levels 1 & L)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        For i = 1 To .NumLevels
                            values(i) = 1.0#
                        Next i
                        ' The last level is flipped: 1, 1, 1, -1 for L = 4.
                        values(.NumLevels) = -1.0#
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 7
                        .InputLabel = "Ordering Means (Step Step)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        ' Integer division puts the smaller half first, so L = 5 gives half = 2
                        ' and values 2, 2, 1, 1, 1.
                        half = .NumLevels \ 2
                        For i = 1 To .NumLevels
                            If i <= half Then
                                values(i) = 2.0#
                            Else
                                values(i) = 1.0#
                            End If
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 8
                        .InputLabel = "Ordering Means (Step Step)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        ' Mirror image of type 7: L = 5 gives 1, 1, 2, 2, 2.
                        half = .NumLevels \ 2
                        For i = 1 To .NumLevels
                            If i <= half Then
                                values(i) = 1.0#
                            Else
                                values(i) = 2.0#
                            End If
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 9
                        .InputLabel = "Ordering Means (Trough)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        ' Here half is a toggle that flips at every level. Starting at 0 makes the
                        ' values alternate 1, 0, 1, 0, ...
                        half = 0
                        For i = 1 To .NumLevels
                            If half = 0 Then
                                half = 1
                                values(i) = 1.0#
                            Else
                                half = 0
                                values(i) = 0.0#
                            End If
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                    Case 10
                        .InputLabel = "Ordering Means (Peak)"
                        .NumDDiffs = .NumItems
                        ReDim .DDiff(.NumDDiffs)
                        ReDim values(.NumLevels)
                        ' Starting the toggle at 1 gives the opposite alternation 0, 1, 0, 1, ...
                        half = 1
                        For i = 1 To .NumLevels
                            If half = 0 Then
                                half = 1
                                values(i) = 1.0#
                            Else
                                half = 0
                                values(i) = 0.0#
                            End If
                        Next i
                        DifferenceSolver.ComputePattern(.NumLevels, values, patternScale, .Pattern)
                        For j = 1 To .NumDDiffs
                            .DDiff(j) = .Item(j)
                        Next j
                End Select
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads a term's DDiff list from the panel slot at listIndex without building any pattern.
    ''' SetTermFactors runs first to set Active and the factor layout. Each parsed item becomes one
    ''' DDiff, so a list of 3 numbers gives 3 DDiffs. When a means matrix is in use, the list is
    ''' ignored and one Item and one DDiff of 1 are stored. An inactive term is not changed after
    ''' SetTermFactors.
    ''' </summary>
    Public Sub SetTermItems(ByRef termIndex As Integer, ByRef objIndex As Integer, ByRef listIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type, ByRef panelItems() As PanelObjects.PanelObjType)
        Dim itemIndex As Integer
        Dim items() As String
        SetTermFactors(termIndex, objIndex, mxm, panelItems)
        With mxm.Mdl.Term(termIndex)
            If .Active = 1 Then
                If mxm.Mdl.MeansMatrix = 0 Then
                    .List = panelItems(listIndex).Values2(0)
                    .NumItems = SeriesSpecParser.ParseList(.List, items)
                    ReDim .Item(.NumItems)
                    For itemIndex = 1 To .NumItems
                        .Item(itemIndex) = MathHelper.ParseNumber(items(itemIndex))
                    Next itemIndex
                    .NumDDiffs = .NumItems
                    ReDim .DDiff(.NumDDiffs)
                    For itemIndex = 1 To .NumDDiffs
                        .DDiff(itemIndex) = .Item(itemIndex)
                    Next itemIndex
                Else
                    .NumItems = 1
                    .NumDDiffs = 1
                    ReDim .Item(.NumItems)
                    ReDim .DDiff(.NumDDiffs)
                    .Item(1) = 1.0#
                    .DDiff(1) = 1.0#
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds each active interaction's pattern by crossing its factors' main-effect patterns, then
    ''' passes the result through ComputePattern. Main-effect Pattern and NumLevels, and each term's
    ''' Factor list, must already be set by SetTermFactors and SetTermPatterns. Terms 5-10 cross two
    ''' factors, 11-14 three and 15 four. NumLevels is replaced by the grid size the routine
    ''' returns, e.g. factors with 3 and 4 levels give 12.
    ''' </summary>
    Public Sub BuildInteractionPatterns(ByRef mxm As MixedModelTypes.MxM_Type)
        Dim patternScale As Double
        Dim factor1, factor2, factor3, factor4, termIndex, numLevels, level, levels1, levels2, levels3, levels4 As Integer
        For termIndex = 5 To 10
            If mxm.Mdl.Term(termIndex).Active = 1 Then
                factor1 = mxm.Mdl.Term(termIndex).Factor(1)
                factor2 = mxm.Mdl.Term(termIndex).Factor(2)
                levels1 = mxm.Mdl.Term(factor1).NumLevels
                levels2 = mxm.Mdl.Term(factor2).NumLevels
                MatrixRoutines.ExpandProductGrid2(levels1, mxm.Mdl.Term(factor1).Pattern, levels2, mxm.Mdl.Term(factor2).Pattern, numLevels, mxm.Mdl.Term(termIndex).Pattern, mxm.Mdl.Term(termIndex).Lab)
                mxm.Mdl.Term(termIndex).NumLevels = numLevels
            End If
        Next termIndex
        For termIndex = 11 To 14
            If mxm.Mdl.Term(termIndex).Active = 1 Then
                factor1 = mxm.Mdl.Term(termIndex).Factor(1)
                factor2 = mxm.Mdl.Term(termIndex).Factor(2)
                factor3 = mxm.Mdl.Term(termIndex).Factor(3)
                levels1 = mxm.Mdl.Term(factor1).NumLevels
                levels2 = mxm.Mdl.Term(factor2).NumLevels
                levels3 = mxm.Mdl.Term(factor3).NumLevels
                MatrixRoutines.ExpandProductGrid3(levels1, mxm.Mdl.Term(factor1).Pattern, levels2, mxm.Mdl.Term(factor2).Pattern, levels3, mxm.Mdl.Term(factor3).Pattern, numLevels, mxm.Mdl.Term(termIndex).Pattern, mxm.Mdl.Term(termIndex).Lab)
                mxm.Mdl.Term(termIndex).NumLevels = numLevels
            End If
        Next termIndex
        For termIndex = 15 To 15
            If mxm.Mdl.Term(termIndex).Active = 1 Then
                factor1 = mxm.Mdl.Term(termIndex).Factor(1)
                factor2 = mxm.Mdl.Term(termIndex).Factor(2)
                factor3 = mxm.Mdl.Term(termIndex).Factor(3)
                factor4 = mxm.Mdl.Term(termIndex).Factor(4)
                levels1 = mxm.Mdl.Term(factor1).NumLevels
                levels2 = mxm.Mdl.Term(factor2).NumLevels
                levels3 = mxm.Mdl.Term(factor3).NumLevels
                levels4 = mxm.Mdl.Term(factor4).NumLevels
                MatrixRoutines.ExpandProductGrid4(levels1, mxm.Mdl.Term(factor1).Pattern, levels2, mxm.Mdl.Term(factor2).Pattern, levels3, mxm.Mdl.Term(factor3).Pattern, levels4, mxm.Mdl.Term(factor4).Pattern, numLevels, mxm.Mdl.Term(termIndex).Pattern, mxm.Mdl.Term(termIndex).Lab)
                mxm.Mdl.Term(termIndex).NumLevels = numLevels
            End If
        Next termIndex
        ' Runs only after every grid exists. Each pattern is replaced by ComputePattern's output,
        ' and the scale it returns is dropped; main effects 1-4 are not touched.
        Dim newPattern() As Double
        For termIndex = 5 To 15
            With mxm.Mdl.Term(termIndex)
                If .Active = 1 Then
                    DifferenceSolver.ComputePattern(.NumLevels, .Pattern, patternScale, newPattern)
                    For level = 1 To .NumLevels
                        .Pattern(level) = newPattern(level)
                    Next level
                End If
            End With
        Next termIndex
    End Sub
    ''' <summary>
    ''' For every term of the fitted model that has no continuous variables, computes LS-mean
    ''' coefficient rows and their tests, per df and per covariate combination. This runs only when
    ''' LS means or comparisons are requested. SetTestContrasts later combines these LSMean entries.
    ''' Min.Minimum and Min.Maximum track the range of LS means when UniformScaling is 1.
    ''' </summary>
    Public Sub ComputeLSMeans(ByRef mxm As MixedModelTypes.MxM_Type, ByRef panel As Pass2023.PanelFrm)
        Dim comboIndex, startCombo, dfIndex, i, xIndex, covIndex, termIndex, varIndex, covVarId As Integer
        Dim contVar As Object
        Dim note As String
        Dim covValue As Double
        With mxm.Min
            ' Both bounds start at the opposite extremes, so the first LS mean replaces both.
            .Minimum = 1.7E+308
            .Maximum = -1.7E+308
        End With
        If mxm.ShowLSMeans = 1 Or mxm.ShowComp = 1 Then
            For varIndex = 1 To mxm.MdlF.NumXVars
                If mxm.MdlF.Vars(varIndex).MxM.COV.NumCovItems > 0 Then
                    For i = 1 To mxm.MdlF.Vars(varIndex).MxM.COV.NumCovItems
                        ' Covariate items of type 0 are evaluated at the variable's mean.
                        If mxm.MdlF.Vars(varIndex).MxM.COV.CovItem(i).Type = 0 Then
                            mxm.MdlF.Vars(varIndex).MxM.COV.CovItem(i).Value = mxm.MdlF.Vars(varIndex).Mean
                        End If
                    Next i
                End If
            Next varIndex
            For termIndex = 1 To mxm.MdlF.NumTerms
                If mxm.MdlF.Terms(termIndex).V.NumContinuousVars = 0 Then
                    note = "' LSMeansTest " & mxm.MdlF.Terms(termIndex).NameCase
                    With panel
                        RtfFormatting.AppendText(.RichTextBox_Notes, note)
                    End With
                    DataFileUtils.HandleExpiredTrial()
                    For i = 1 To mxm.MdlF.Terms(termIndex).NumDF
                        dfIndex = mxm.MdlF.Terms(termIndex).df(i)
                        note = "' LSMeansTest " & mxm.MdlF.Terms(termIndex).NameCase & ", df " & dfIndex
                        With panel
                            RtfFormatting.AppendText(.RichTextBox_Notes, note)
                        End With
                        ' Fills slot 0 of LSMean for this df; the combo slots below start as
                        ' copies of it.
                        MixedModelEngine.ComputeLsMeanCoefficients(termIndex, dfIndex, mxm.Alpha, mxm.MdlF)
                        ' When covariate combinations exist, slots 1..NumCombos are added and
                        ' used, and slot 0 serves only as the template. When there are none, only
                        ' slot 0 is used.
                        If mxm.MdlF.COV.NumCombos > 0 Then
                            ReDim Preserve mxm.MdlF.df(dfIndex).LSMean(mxm.MdlF.COV.NumCombos)
                            startCombo = 1
                        Else
                            startCombo = 0
                        End If
                        For comboIndex = startCombo To mxm.MdlF.COV.NumCombos
                            If mxm.MdlF.COV.NumCombos > 0 Then
                                ' Each combo is cloned from slot 0, so its scaling starts from the
                                ' unscaled row and not from another combo's result.
                                mxm.MdlF.df(dfIndex).LSMean(comboIndex) = CType(mxm.MdlF.df(dfIndex).LSMean(0).Clone, ModelTypes.LinTestType)
                            End If
                            ' For each coefficient column, every continuous variable in that
                            ' column's df multiplies the coefficient by the variable's value for
                            ' this combo. A df with two continuous variables whose values are 2
                            ' and 3 is scaled by 6.
                            For xIndex = 1 To mxm.MdlF.NumXs
                                For contVar = 1 To mxm.MdlF.df(xIndex).V.NumContinuousVars
                                    covVarId = mxm.MdlF.df(xIndex).V.ContinuousVarId(contVar)
                                    ' Maps the variable id to its position in CovVarId, because
                                    ' that position indexes COV.Value.
                                    For covIndex = 1 To mxm.MdlF.COV.NumCovVars
                                        If covVarId = mxm.MdlF.COV.CovVarId(covIndex) Then
                                            covVarId = covIndex
                                            Exit For
                                        End If
                                    Next covIndex
                                    covValue = mxm.MdlF.COV.Value(comboIndex, covVarId)
                                    mxm.MdlF.df(dfIndex).LSMean(comboIndex).L.X(1, xIndex) = mxm.MdlF.df(dfIndex).LSMean(comboIndex).L.X(1, xIndex) * covValue
                                Next contVar
                            Next xIndex
                            TestStatisticCalculator.ComputeTest(1, mxm.MdlF.df(dfIndex).LSMean(comboIndex), mxm.Pool(0), mxm.Hat, mxm.Azero, mxm.NumPlist)
                            ' The range is updated from each combo's computed Ls.Mean.
                            If mxm.UniformScaling = 1 Then
                                With mxm.MdlF.df(dfIndex).LSMean(comboIndex)
                                    If .Ls.Mean < mxm.Min.Minimum Then
                                        mxm.Min.Minimum = .Ls.Mean
                                    End If
                                    If .Ls.Mean > mxm.Min.Maximum Then
                                        mxm.Min.Maximum = .Ls.Mean
                                    End If
                                End With
                            End If
                        Next comboIndex
                    Next i
                End If
            Next termIndex
        End If
    End Sub
    ''' <summary>
    ''' After one simulated fit, tests each term's overall hypothesis and counts, for each alpha,
    ''' whether it was rejected. Running power is kept for the current sample-size index NArray and
    ''' combo. The routine then links the fitted-model terms back to the design terms through the
    ''' TermUsed table.
    ''' </summary>
    Public Sub RecordPowerAndReorderTerms(ByRef mxm As MixedModelTypes.MxM_Type)
        Dim alphaIndex, termIndex, prevIndex, usedTerm As Integer
        For termIndex = 1 To mxm.MdlF.NumTerms
            If mxm.MdlF.Terms(termIndex).NumVars > 0 Then
                ' Builds the term's overall contrast into Test0 and sets its alpha before the test
                ' is computed.
                MixedModelReports.BuildTermContrast(termIndex, mxm.MdlF)
                mxm.MdlF.Terms(termIndex).Test0.Ls.Alpha = mxm.Alpha
                TestStatisticCalculator.ComputeTest(0, mxm.MdlF.Terms(termIndex).Test0, mxm.Pool(0), mxm.Hat, mxm.Azero, mxm.NumPlist)
                With mxm.MdlF.Terms(termIndex)
                    ' A run counts toward power only when L has positive rank, the denominator df
                    ' is positive and the p-value is non-negative. Otherwise this run adds neither
                    ' a rejection nor a simulation for the term.
                    If .Test0.L.Rank > 0 Then
                        If .Test0.F.DenDF > 0.0# Then
                            If .Test0.F.ProbLevel >= 0.0# Then
                                For alphaIndex = 1 To mxm.NumAlphas
                                    ' Rejection uses a strict alpha > p, so a p-value equal to
                                    ' alpha is not a rejection.
                                    If mxm.Alphas(alphaIndex) > .Test0.F.ProbLevel Then
                                        mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumRejects = mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumRejects + 1
                                    End If
                                    mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumSimulations = mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumSimulations + 1
                                    ' Power is the running rejection rate, e.g. 37 rejections in
                                    ' 50 runs give 0.74.
                                    mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).Power = CDbl(mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumRejects) / CDbl(mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).NumSimulations)
                                    mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).Alpha = mxm.Alphas(alphaIndex)
                                    mxm.Power(mxm.NArray, mxm.Combo, termIndex, alphaIndex).N = mxm.Mdl.NumSubjects(mxm.NArray)
                                Next alphaIndex
                            End If
                        End If
                    End If
                End With
            End If
        Next termIndex
        ' Fitted term i is matched to TermUsed entry i-1, and the link is stored on both sides;
        ' term 1 gets no link.
        For termIndex = 1 To mxm.MdlF.NumTerms
            If termIndex > 1 Then
                prevIndex = termIndex - 1
                usedTerm = mxm.Mdl.TermUsed(prevIndex).TrmUsed
                mxm.MdlF.Terms(termIndex).Trm = prevIndex
                mxm.MdlF.Terms(termIndex).TrmUsed = usedTerm
                mxm.Mdl.TermUsed(prevIndex).TrmMdlF = termIndex
                mxm.Mdl.Term(usedTerm).TrmMdlF = termIndex
            End If
        Next termIndex
    End Sub
    ''' <summary>
    ''' Sets a design term's activity, level count and factor list from the panel and checks
    ''' interactions against their parts. Terms 1-4 are main effects. The first Select fixes each
    ''' interaction's factors: 5=1x2, 6=1x3, 7=1x4, 8=2x3, 9=2x4, 10=3x4, 11=1x2x3, 12=1x2x4,
    ''' 13=1x3x4, 14=2x3x4 and 15 uses all four, plus the lower interactions each one contains. Main
    ''' effects must be set before the interactions that use them.
    ''' </summary>
    Public Sub SetTermFactors(ByRef termIndex As Integer, ByRef objIndex As Integer, ByRef mxm As MixedModelTypes.MxM_Type, ByRef panelItems() As PanelObjects.PanelObjType)
        Dim f, numFactors, numTwoWay, numThreeWay As Integer
        Dim factorLevels(4), factors(4), twoWayTerms(6), threeWayTerms(4) As Integer
        Select Case termIndex
            Case 5
                numFactors = 2
                factors(1) = 1
                factors(2) = 2
            Case 6
                numFactors = 2
                factors(1) = 1
                factors(2) = 3
            Case 7
                numFactors = 2
                factors(1) = 1
                factors(2) = 4
            Case 8
                numFactors = 2
                factors(1) = 2
                factors(2) = 3
            Case 9
                numFactors = 2
                factors(1) = 2
                factors(2) = 4
            Case 10
                numFactors = 2
                factors(1) = 3
                factors(2) = 4
            Case 11
                numFactors = 3
                factors(1) = 1
                factors(2) = 2
                factors(3) = 3
                numTwoWay = 3
                twoWayTerms(1) = 5
                twoWayTerms(2) = 6
                twoWayTerms(3) = 8
            Case 12
                numFactors = 3
                factors(1) = 1
                factors(2) = 2
                factors(3) = 4
                numTwoWay = 3
                twoWayTerms(1) = 5
                twoWayTerms(2) = 7
                twoWayTerms(3) = 9
            Case 13
                numFactors = 3
                factors(1) = 1
                factors(2) = 3
                factors(3) = 4
                numTwoWay = 3
                twoWayTerms(1) = 6
                twoWayTerms(2) = 7
                twoWayTerms(3) = 10
            Case 14
                numFactors = 3
                factors(1) = 2
                factors(2) = 3
                factors(3) = 4
                numTwoWay = 3
                twoWayTerms(1) = 8
                twoWayTerms(2) = 9
                twoWayTerms(3) = 10
            Case 15
                numFactors = 4
                factors(1) = 1
                factors(2) = 2
                factors(3) = 3
                factors(4) = 4
                numTwoWay = 6
                twoWayTerms(1) = 5
                twoWayTerms(2) = 6
                twoWayTerms(3) = 7
                twoWayTerms(4) = 8
                twoWayTerms(5) = 9
                twoWayTerms(6) = 10
                numThreeWay = 4
                threeWayTerms(1) = 11
                threeWayTerms(2) = 12
                threeWayTerms(3) = 13
                threeWayTerms(4) = 14
        End Select
        Select Case termIndex
            Case 1, 2, 3, 4
                With mxm.Mdl.Term(termIndex)
                    ' A main effect's level count is the absolute panel value rounded by CInt. A
                    ' value of 0 becomes 1, and only more than one level makes the term active.
                    .NumLevels = CInt(Math.Abs(MathHelper.ParseNumber(panelItems(objIndex).Values2(0))))
                    If .NumLevels = 0 Then
                        .NumLevels = 1
                    End If
                    If .NumLevels > 1 Then
                        mxm.Mdl.Term(termIndex).Active = 1
                    End If
                    If .Active = 1 Then
                        .NumFactors = 1
                        ReDim .Factor(.NumFactors)
                        .Factor(1) = termIndex
                    End If
                End With
            Case 5, 6, 7, 8, 9, 10
                With mxm.Mdl.Term(termIndex)
                    ' Interaction activity comes straight from the panel. An active interaction
                    ' needs every factor to have at least two levels, otherwise error 33000 is
                    ' raised. Its NumLevels is the product of the factor levels, e.g. 3*2 = 6.
                    .Active = panelItems(objIndex).Values2(0)
                    .NumLevels = 1
                    If .Active = 1 Then
                        .NumFactors = numFactors
                        ReDim .Factor(.NumFactors)
                        For f = 1 To numFactors
                            .Factor(f) = factors(f)
                            factorLevels(f) = mxm.Mdl.Term(factors(f)).NumLevels
                            If factorLevels(f) <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes term  " & mxm.Mdl.Term(factors(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                            .NumLevels = .NumLevels * factorLevels(f)
                        Next f
                    End If
                End With
            Case 11, 12, 13, 14
                With mxm.Mdl.Term(termIndex)
                    .Active = panelItems(objIndex).Values2(0)
                    .NumLevels = 1
                    If .Active = 1 Then
                        .NumFactors = numFactors
                        ReDim .Factor(.NumFactors)
                        For f = 1 To numFactors
                            .Factor(f) = factors(f)
                            factorLevels(f) = mxm.Mdl.Term(factors(f)).NumLevels
                            If factorLevels(f) <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes term  " & mxm.Mdl.Term(factors(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                            If mxm.Mdl.Term(twoWayTerms(f)).NumLevels <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes 2-way interaction  " & mxm.Mdl.Term(twoWayTerms(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                            .NumLevels = .NumLevels * factorLevels(f)
                        Next f
                        ' Three-way terms also require each contained two-way interaction to have
                        ' more than one level, so those terms must be set first.
                        For f = 1 To numTwoWay
                            If mxm.Mdl.Term(twoWayTerms(f)).NumLevels <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes 2-way interaction  " & mxm.Mdl.Term(twoWayTerms(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                        Next f
                    End If
                End With
            Case Else
                With mxm.Mdl.Term(termIndex)
                    ' Covers term 15, which additionally checks its six two-way and four three-way
                    ' parts; an index with no entry in the first Select has no factors, so none
                    ' are set here.
                    .Active = panelItems(objIndex).Values2(0)
                    .NumLevels = 1
                    If .Active = 1 Then
                        .NumFactors = numFactors
                        ReDim .Factor(.NumFactors)
                        For f = 1 To numFactors
                            .Factor(f) = factors(f)
                            factorLevels(f) = mxm.Mdl.Term(factors(f)).NumLevels
                            If factorLevels(f) <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes term  " & mxm.Mdl.Term(factors(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                            .NumLevels = .NumLevels * factorLevels(f)
                        Next f
                        For f = 1 To numTwoWay
                            If mxm.Mdl.Term(twoWayTerms(f)).NumLevels <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes 2-way interaction  " & mxm.Mdl.Term(twoWayTerms(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                        Next f
                        For f = 1 To numThreeWay
                            If mxm.Mdl.Term(threeWayTerms(f)).NumLevels <= 1 Then
                                Err.Description = "Interaction Term " & .Label & " includes 2-way interaction  " & mxm.Mdl.Term(threeWayTerms(f)).Label & " which does not have at least two levels."
                                Err.Raise(33000)
                            End If
                        Next f
                    End If
                End With
        End Select
    End Sub
End Module
