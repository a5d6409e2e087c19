' Sets up per-stage state. It seeds scalar parameters and sentinel bounds from one column of a
' matrix, scales each stage's sample sizes and information by that stage's proportion, and builds
' one-sided copies of look arrays. The copy routines differ only in which level they put in
' TestAlpha and which boundary they put in BE.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module BoundaryReport3
    Private Sub InitializeStageState(ByRef N1 As Integer, ByRef N2 As Integer, ByRef T As Integer, ByRef Hi As Double, ByRef Lo As Double, ByRef Up As Double, ByRef Lp As Double, ByRef Beta As Double, ByRef Alpha As Double, ByRef AlphaTrunc As Double, ByRef L As Double, ByRef U As Double, ByRef C As Double, ByRef GAMMA As Double, ByRef X As Double(,), ByRef MeanXold As Double, ByRef settings As PanelObjects.SettingsSetQ)
        N1 = 0
        N2 = 0
        ' Rows 1 to 6 of column T supply the parameters, so X needs at least six rows.
        Up = X(1, T)
        Lp = X(2, T)
        L = X(3, T)
        U = X(4, T)
        C = MathHelper.AbsValue(X(5, T))
        ' The value is made positive first and then raised to at least 1; for example, X(5,T) =
        ' -0.4 gives C = 1, and GAMMA starts equal to C.
        If C < 1.0 Then
            C = 1.0
        End If
        GAMMA = C
        Beta = Abs(X(6, T))
        MeanXold = 1 - U
        ' Hi and Lo start at the same -1.7E+308 sentinel that SafeReciprocalRatio returns for
        ' invalid input.
        Hi = -1.7E+308
        Lo = -1.7E+308
    End Sub

    Private Sub ComputeInformationLevels(ByRef look As DesignModel.LookType, ByRef T As Integer)
        ' ReDim without Preserve clears earlier values. N1 and N2 must already hold NumStages+1
        ' entries.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)
        For i = 1 To look.NumStages
            look.N1(i) = look.N1(0) * look.InfoPropsAct(i)
            look.N2(i) = look.N2(0) * look.InfoPropsAct(i)
            ' Each stage gets the same maximum, N1(0)/Mean2Design. For example, N1(0)=100 and
            ' Mean2Design=4 give 25, and a stage proportion of 0.5 then gives InfoVal 12.5.
            look.InfoMaxVal(i) = SafeReciprocalRatio(look.Mean2Design, look.N1(0))
            look.InfoVal(i) = look.InfoPropsAct(i) * look.InfoMaxVal(i)
        Next
        ' Slot 0 mirrors the final stage. With NumStages = 0 the loop is skipped and the slot
        ' stays 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    Private Sub CopyLooks(ByVal j As Integer, ByVal Sides As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' Indices 0 through j are replaced, so target needs j+1 elements.
        For i = 0 To j
            target(i) = source(i).Clone
        Next i
    End Sub

    Private Sub CopyLooksWithScaledAlpha(ByVal J As Integer, ByVal SIDES As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For i = 0 To J
            target(i) = source(i).Clone
            target(i).Sides = 1
            ' Dividing by the number of sides gives a one-sided level; for example, 0.05 with
            ' SIDES 2 becomes 0.025.
            target(i).TestAlpha /= SIDES
            target(i).AlternativeHypo = DesignModel.HypoType.GreaterSuccessLower
        Next i
    End Sub

    Private Sub CopyLooksWithAlphaSpending(ByVal J As Integer, ByVal SIDES As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' target needs at least J+1 elements, because index 0 is included.
        For i = 0 To J
            target(i) = source(i).Clone
            target(i).Sides = 1
            target(i).TestAlpha /= SIDES
            target(i).AlternativeHypo = DesignModel.HypoType.GreaterSuccessLower
            ' BE is set after cloning, so the copy tests against the BH boundary.
            target(i).BE = target(i).BH.Clone
        Next i
    End Sub

    Private Sub CopyLooksWithBetaSpending(ByVal J As Integer, ByVal SIDES As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For i = 0 To J
            target(i) = source(i).Clone
            target(i).Sides = 1
            ' The one-sided level here comes from TestBeta, so code that later reads TestAlpha
            ' sees the split beta. BE takes BFE.
            target(i).TestAlpha = target(i).TestBeta / SIDES
            target(i).AlternativeHypo = DesignModel.HypoType.GreaterSuccessLower
            target(i).BE = target(i).BFE.Clone
        Next i
    End Sub

    Private Sub CopyLooksWithFutilitySpending(ByVal J As Integer, ByVal SIDES As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For i = 0 To J
            target(i) = source(i).Clone
            target(i).Sides = 1
            target(i).TestAlpha = target(i).TestBeta / SIDES
            target(i).AlternativeHypo = DesignModel.HypoType.GreaterSuccessLower
            ' This works like the beta variant, except that BE comes from BFH.
            target(i).BE = target(i).BFH.Clone
        Next i
    End Sub

    ''' <summary>
    ''' Returns denominator/numerator when both are positive. Otherwise it returns the -1.7E+308 sentinel, so
    ''' callers must test for it. Example: numerator=4, denominator=100 gives 25.
    ''' </summary>
    Private Function SafeReciprocalRatio(ByVal numerator As Double, ByVal denominator As Double) As Double
        Dim ratio As Double

        ' A non-positive denominator leaves ratio at 0, which sends the result to the sentinel
        ' branch instead of dividing by zero.
        If denominator > 0.0 Then
            ratio = numerator / denominator
        Else
            ratio = 0.0
        End If
        If ratio > 0 Then
            SafeReciprocalRatio = 1 / ratio
        Else
            SafeReciprocalRatio = -1.7E+308
        End If
    End Function

End Module
