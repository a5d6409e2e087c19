''' <summary>
''' Builds and compares the lists of variable ids that make up a model term. BuildTermVarIds splits
''' a term's variables into class ids (more than one level) and continuous ids, and computes the
''' term's number of level combinations. MatchesExistingTerm uses those lists to test whether a df
''' entry has the same class or continuous variables as a term, with CountCommonVarIds doing the set
''' overlap count. The lists are 1-based, so index 0 is never read.
''' </summary>
Module TermVariableChecker

    ''' <summary>
    ''' Fills Terms(i).V from the term's VarId list and the NumLevels of each variable in
    ''' ModelType.Vars.
    ''' </summary>
    Public Sub BuildTermVarIds(ByRef i As Integer, ByRef ModelType As ModelTypes.MdlModelType)

        Dim CntVars As Integer
        Dim Id As Integer

        With ModelType.Terms(i)
            .V.NumClassVars = 0
            .V.NumContinuousVars = 0
            ' NumLevels starts at 1 as the identity for the product below. With no variables, it
            ' keeps whatever value it had before.
            If .NumVars > 0 Then .V.NumLevels = 1


            ' Both arrays are first sized for the worst case of NumVars entries from index 1, then
            ' trimmed to their real counts after the loop.
            ModelType.Terms(i).V.ClassVarId = New Integer(.NumVars) {}
            ModelType.Terms(i).V.ContinuousVarId = New Integer(.NumVars) {}

            For CntVars = 1 To ModelType.Terms(i).NumVars
                Id = ModelType.Terms(i).VarId(CntVars)

                ' Levels multiply across class variables only. For example, variables with 3, 1
                ' and 2 levels give 2 class ids, 1 continuous id and NumLevels 6.
                If ModelType.Vars(Id).NumLevels > 1 Then

                    .V.NumClassVars = .V.NumClassVars + 1
                    .V.ClassVarId(.V.NumClassVars) = Id
                    .V.NumLevels = .V.NumLevels * ModelType.Vars(Id).NumLevels

                Else
                    .V.NumContinuousVars = .V.NumContinuousVars + 1
                    .V.ContinuousVarId(.V.NumContinuousVars) = Id
                End If

            Next CntVars


            'Trim the array of Class & Continuous variables to actual size
            ReDim Preserve ModelType.Terms(i).V.ClassVarId(.V.NumClassVars)
            ReDim Preserve ModelType.Terms(i).V.ContinuousVarId(.V.NumContinuousVars)

        End With

    End Sub

    ''' <summary>
    ''' Counts the SearchVar entries from index 1 that differ from CheckID and occur somewhere in
    ''' SourceVar from index 1. For example, search [2,5,7], source [7,2] and CheckID 0 give 2.
    ''' </summary>
    Public Function CountCommonVarIds(ByRef CheckID As Integer, ByRef SearchVar() As Integer, ByRef SourceVar() As Integer) As Integer

        Dim ISearchVar As Integer
        Dim BSearchVar As Integer
        Dim CtrA As Integer
        Dim Ctr As Integer
        Dim ISource As Integer
        Dim BSource As Integer
        Dim LimSearch As Integer
        Dim LimSource As Integer
        Dim NumVarMatches As Integer   ' NUMBER OF MATCHES VALUE


        ISearchVar = 1
        BSearchVar = UBound(SearchVar)   ' Search variability array

        ISource = 1
        BSource = UBound(SourceVar)  ' Source variability array

        LimSearch = BSearchVar
        LimSource = BSource


        ' INITIALIZE

        NumVarMatches = 0


        ' LOOP THROUGH SEARCH VARIABLES LOOKING FOR NOT REMOVED OR INCLUDED VARS

        For CtrA = ISearchVar To LimSearch

            If SearchVar(CtrA) <> CheckID Then

                For Ctr = ISource To LimSource

                    ' Exit For makes each search entry count at most once, even if it appears
                    ' several times in SourceVar. Repeated search entries are each counted,
                    ' though.
                    If SearchVar(CtrA) = SourceVar(Ctr) Then
                        NumVarMatches = NumVarMatches + 1
                        Exit For
                    End If
                Next Ctr   'end LIMSource for loop

            End If

        Next CtrA   'End limSearch for loop

        Return NumVarMatches
    End Function

    ''' <summary>
    ''' Returns 1 when df(DfIndex) has the same number of continuous ids (IsClass = 0) or class ids
    ''' (any other value) as Terms(term), and every one of those ids is found in the term's list.
    ''' Otherwise it returns 0.
    ''' </summary>
    Public Function MatchesExistingTerm(ByRef IsClass As Integer,
                                        ByRef term As Integer,
                                        ByRef DfIndex As Integer,
                                        ByRef ModelTemplate As ModelTypes.MdlModelType) As Integer

        Dim CntTerms As Integer
        Dim CntVars As Integer
        Dim NumTermVars As Integer

        If IsClass = 0 Then

            NumTermVars = ModelTemplate.df(DfIndex).V.NumContinuousVars

            MatchesExistingTerm = 0
            If NumTermVars = ModelTemplate.Terms(term).V.NumContinuousVars Then
                CntVars = 0
                ' CheckID is 0, so only ids equal to 0 are left out of the count. Two empty lists
                ' give 0 = 0 and so count as a match.
                CntTerms = CountCommonVarIds(CntVars, ModelTemplate.df(DfIndex).V.ContinuousVarId, ModelTemplate.Terms(term).V.ContinuousVarId)
                If CntTerms = NumTermVars Then
                    MatchesExistingTerm = 1
                End If
            End If
        Else

            NumTermVars = ModelTemplate.df(DfIndex).V.NumClassVars
            MatchesExistingTerm = 0
            If NumTermVars = ModelTemplate.Terms(term).V.NumClassVars Then
                CntVars = 0
                CntTerms = CountCommonVarIds(CntVars, ModelTemplate.df(DfIndex).V.ClassVarId, ModelTemplate.Terms(term).V.ClassVarId)
                If CntTerms = NumTermVars Then
                    MatchesExistingTerm = 1
                End If

            End If
        End If


    End Function



End Module
