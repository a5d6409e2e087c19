' Builds per-look working values for a boundary report. InitializeBoundaryState loads one column
' of a settings grid into the caller's variables, and ComputeInformationValues fills each stage's
' N1, N2 and information arrays from stage 0. The copy routines clone entries 0 to lastIndex of a
' look array into a second array. Most of them also set Sides to 1, AlternativeHypo to 2, and
' derive TestAlpha from TestAlpha or TestBeta divided by sides.
Partial Module BoundaryReport4

  ''' <summary>
  ''' Reads rows 1 to 5 of column col. Both previous bounds start at -1.7E+308, so any real bound
  ''' compares above them.
  ''' </summary>
  Private Sub InitializeBoundaryState(ByRef count1 As Integer, ByRef count2 As Integer, ByRef col As Integer, ByRef prevLower As Double, ByRef prevUpper As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef reserved1 As Double, ByRef reserved2 As Double, ByRef value3 As Double, ByRef value4 As Double, ByRef value5 As Double, ByRef value6 As Double, ByRef settings(,) As Double, ByRef complement As Double, ByRef options As PanelObjects.SettingsSetQ)
    count1 = 0
    count2 = 0
    value1 = settings(1, col)
    value2 = settings(2, col)
    value3 = settings(3, col)
    value4 = settings(4, col)
    ' The absolute value is floored at 1: -0.4 becomes 1 and -3 becomes 3. value6 starts equal to
    ' value5.
    value5 = MathHelper.AbsValue(settings(5, col))
    If value5 < 1 Then
      value5 = 1
    End If
    value6 = value5
    complement = 1 - value4
    prevLower = -1.7E+308
    prevUpper = -1.7E+308
  End Sub

  Private Sub ComputeInformationValues(ByRef look As DesignModel.LookType, ByRef stageIndex As Integer)
    Dim stage As Integer

    ' Arrays run from index 0 to NumStages. Stage 0 holds the totals that each stage is scaled
    ' from.
    look.InfoVal = New Double(look.NumStages) {}
    look.InfoMaxVal = New Double(look.NumStages) {}
    For stage = 1 To look.NumStages
      look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
      look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
      ' Every stage gets the same value, which is N1(0) / Mean2Design when both are positive. For
      ' example, 8 and 2 give 4.
      look.InfoMaxVal(stage) = SafeReciprocalRatio(look.Mean2Design, look.N1(0))
      look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
    Next stage
    ' If NumStages is below 1, the loop is skipped and this copies the default 0.
    look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
  End Sub

  Private Sub CopyLookTable(ByVal lastIndex As Integer, ByVal sides As Double, ByRef looks() As DesignModel.LookType, ByRef looksCopy() As DesignModel.LookType)
    Dim idx As Integer

    ' The bound is inclusive, so looksCopy needs at least lastIndex + 1 slots.
    For idx = 0 To lastIndex
      looksCopy(idx) = CType(looks(idx).Clone(), DesignModel.LookType)
    Next idx
  End Sub

  Private Sub CopyOneSidedLookTable(ByVal lastIndex As Integer, ByVal sides As Double, ByRef looks() As DesignModel.LookType, ByRef looksCopy() As DesignModel.LookType)
    Dim idx As Integer

    For idx = 0 To lastIndex
      looksCopy(idx) = CType(looks(idx).Clone(), DesignModel.LookType)
      looksCopy(idx).Sides = 1
      ' With sides = 2, a TestAlpha of 0.05 becomes 0.025.
      looksCopy(idx).TestAlpha = looksCopy(idx).TestAlpha / sides
      looksCopy(idx).AlternativeHypo = 2
    Next idx
  End Sub

  Private Sub CopyLookTableWithAlphaSpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef looks() As DesignModel.LookType, ByRef looksCopy() As DesignModel.LookType)
    Dim idx As Integer

    For idx = 0 To lastIndex
      looksCopy(idx) = CType(looks(idx).Clone(), DesignModel.LookType)
      looksCopy(idx).Sides = 1
      looksCopy(idx).TestAlpha = looksCopy(idx).TestAlpha / sides
      looksCopy(idx).AlternativeHypo = 2
      looksCopy(idx).BE = CType(looksCopy(idx).BH.Clone(), DesignModel.SpendingFnType)
    Next idx
  End Sub

  Private Sub CopyLookTableWithBetaSpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef looks() As DesignModel.LookType, ByRef looksCopy() As DesignModel.LookType)
    Dim idx As Integer

    For idx = 0 To lastIndex
      looksCopy(idx) = CType(looks(idx).Clone(), DesignModel.LookType)
      looksCopy(idx).Sides = 1
      ' TestBeta, not TestAlpha, is the source here, and BE is replaced by a clone of BFE.
      looksCopy(idx).TestAlpha = looksCopy(idx).TestBeta / sides
      looksCopy(idx).AlternativeHypo = 2
      looksCopy(idx).BE = CType(looksCopy(idx).BFE.Clone(), DesignModel.SpendingFnType)
    Next idx
  End Sub

  Private Sub CopyLookTableWithFutilitySpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef looks() As DesignModel.LookType, ByRef looksCopy() As DesignModel.LookType)
    Dim idx As Integer

    For idx = 0 To lastIndex
      looksCopy(idx) = CType(looks(idx).Clone(), DesignModel.LookType)
      looksCopy(idx).Sides = 1
      looksCopy(idx).TestAlpha = looksCopy(idx).TestBeta / sides
      looksCopy(idx).AlternativeHypo = 2
      looksCopy(idx).BE = CType(looksCopy(idx).BFH.Clone(), DesignModel.SpendingFnType)
    Next idx
  End Sub

  ''' <summary>
  ''' When both inputs are positive, the result is denominator / numerator. Otherwise it is the
  ''' -1.7E+308 sentinel; a zero denominator, for example, gives ratio 0 and then that sentinel.
  ''' </summary>
  Private Function SafeReciprocalRatio(ByVal numerator As Double, ByVal denominator As Double) As Double
    Dim ratio As Double
    Dim result As Double

    If denominator > 0 Then
      ratio = numerator / denominator
    Else
      ratio = 0
    End If
    If ratio > 0 Then
      result = 1 / ratio
    Else
      result = -1.7E+308
    End If
    Return result
  End Function

End Module
