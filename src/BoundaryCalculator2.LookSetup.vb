Imports System.Math

Partial Module BoundaryCalculator2
Private Sub LoadStageState(ByRef trtblX As Integer, ByRef trtblY As Integer, ByRef codeN As Integer, ByRef eventErrB As Double, ByRef eventErrF As Double, ByRef theta As Double, ByRef tstat As Double, ByRef vhat As Double, ByRef s As Double, ByRef sHold As Double, ByRef cumCountTrt As Double, ByRef cumRateTrt As Double, ByRef cumCountCensor As Double, ByRef cumRateCensor As Double, ByRef mtx As Double(,), ByRef adj As Double, ByRef sumType As PanelObjects.SettingsSetQ)
    trtblX = 0         '-- no records in the trtbl1 table for this code
    trtblY = 0         '-- no records in the trtbl2 table for this code
    theta = mtx(1, codeN)   '-- theta
    tstat = mtx(2, codeN)   '-- t
    s = mtx(3, codeN)   '-- S
    sHold = s         '-- always hold original S, so we can start bounds calcs from scratch if needed
    cumCountTrt = mtx(4, codeN)   '-- sum of successes in treatment 1
    cumRateTrt = mtx(5, codeN)   '-- sum of successes in treatment 2
    cumCountCensor = MathHelper.AbsValue(mtx(6, codeN))   '-- sum of censored successes, event rates might be 0
    If cumCountCensor < 1 Then cumCountCensor = 1     '-- sum of censored successes, if none, set to 1 (so rates are positive later on)
    cumRateCensor = cumCountCensor         '-- count of all censored records (not just numbers)
    vhat = Abs(mtx(7, codeN))  '--vhat
    adj = 1 - cumRateTrt     '-- control group success rate (from prev code call where this event was event treatment in wald test)
    ' This is close to the most negative Double, so any computed bound compares above it.
    eventErrB = -1.7E+308   '-- upper error control bound
    eventErrF = -1.7E+308  '-- lower error control bound
End Sub
Private Sub InitializeSignificanceStages(ByRef look As DesignModel.LookType)
    Dim numStages As Integer = look.NumStages
    For h As Integer = 1 To numStages
        ' ComputeInformation reads Sig1K(h), so this must run first.
        look.Sig1K(h) = look.Sig1K(0)
        look.Sig2K(h) = look.Sig2K(0)
    Next
    For h As Integer = 1 To numStages
        look.Sig1Stg(h) = look.Sig1K(0)
        look.Sig2Stg(h) = look.Sig2K(0)
    Next
End Sub
Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef code As Integer)
    ' Each array runs from 0 to NumStages, so stage h uses index h and index 0 is left for the
    ' overall value.
    look.InfoVal = New Double(look.NumStages) {}
    look.InfoMaxVal = New Double(look.NumStages) {}
    look.df = New Double(look.NumStages) {}
    For h As Integer = 1 To look.NumStages
        ' Example: N1(0) of 200 and a proportion of 0.5 give 100 for this stage.
        look.N1(h) = look.N1(0) * look.InfoPropsAct(h)
        look.N2(h) = look.N2(0) * look.InfoPropsAct(h)
        ' The total N1(0) is used here, not the stage size, so every stage gets the same
        ' maximum information.
        look.InfoMaxVal(h) = ComputeInverseSquareRatio(look.Sig1K(h), look.N1(0))
        look.InfoVal(h) = look.InfoPropsAct(h) * look.InfoMaxVal(h)
        look.df(h) = look.N1(h) - 1
    Next
    ' Slot 0 takes the last stage's maximum information. With zero stages it stays 0.
    look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
End Sub
Private Sub CloneLookTypes(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
    ' The loop includes count, so target needs an upper bound of at least count.
    For i As Integer = 0 To count
        target(i) = CType(source(i).Clone, DesignModel.LookType)
    Next
End Sub
Private Sub CloneAndSplitAlpha(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
    For i As Integer = 0 To count
        target(i) = CType(source(i).Clone, DesignModel.LookType)
        target(i).Sides = 1
        ' Sides is forced to 1, so divisor splits the error. Example: 0.05 with divisor 2
        ' gives 0.025.
        target(i).TestAlpha = target(i).TestAlpha / divisor
        target(i).AlternativeHypo = 2
    Next
End Sub
Private Sub CloneWithBhSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
    For i As Integer = 0 To count
        target(i) = CType(source(i).Clone, DesignModel.LookType)
        target(i).Sides = 1
        target(i).TestAlpha = target(i).TestAlpha / divisor
        target(i).AlternativeHypo = 2
        target(i).BE = CType(target(i).BH.Clone, DesignModel.SpendingFnType)
    Next
End Sub
Private Sub CloneWithBfeSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
    For i As Integer = 0 To count
        target(i) = CType(source(i).Clone, DesignModel.LookType)
        target(i).Sides = 1
        ' These copies put TestBeta divided by divisor into TestAlpha, so later code that
        ' reads TestAlpha works on the beta error.
        target(i).TestAlpha = target(i).TestBeta / divisor
        target(i).AlternativeHypo = 2
        target(i).BE = CType(target(i).BFE.Clone, DesignModel.SpendingFnType)
    Next
End Sub
Private Sub CloneWithBfhSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
    For i As Integer = 0 To count
        target(i) = CType(source(i).Clone, DesignModel.LookType)
        target(i).Sides = 1
        target(i).TestAlpha = target(i).TestBeta / divisor
        target(i).AlternativeHypo = 2
        target(i).BE = CType(target(i).BFH.Clone, DesignModel.SpendingFnType)
    Next
End Sub
Private Function ComputeInverseSquareRatio(ByVal sigma As Double, ByVal n As Double) As Double
    Dim h As Double = sigma * sigma / n
    ' If sigma squared over n is not positive, that value is returned unchanged instead of
    ' being inverted. Example: sigma 2 and n 100 give 0.04, returned as 25.
    If h > 0 Then h = 1.0# / h
    Return h
End Function
End Module
