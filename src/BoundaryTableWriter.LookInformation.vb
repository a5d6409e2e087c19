' Helpers for building stage boundaries. One routine reads a table column into stage values and
' two group sizes chosen by Settings.UseRType. Another fills each look's per-stage information
' from the design means and the stage-0 sample sizes, using ComputeStageInformationValue. The copy
' routines clone look arrays; the one-sided variants also set Sides to 1, divide an error rate by
' Divisor and replace BE with a clone of another spending function.
Imports RENLEVO
Imports System.Math

Partial Module BoundaryTableWriter

    ''' <summary>
    ''' Rows 1 to 4 of column Col go straight to Value1..Value4, and rows 5 and 6 give GroupN1 and
    ''' GroupN2. With UseRType 2 and SolveFor 4, row 5 = 200 and row 6 = 25 give GroupN1 = 50 and
    ''' GroupN2 = 150. Otherwise, row 5 = 50 and row 6 = 25 give 50 / 0.25 − 50 = 150. Any other
    ''' UseRType leaves the incoming group sizes in place.
    ''' </summary>
    Private Sub ComputeStageBounds(ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef Col As Integer, ByRef Bound1 As Double, ByRef Bound2 As Double, ByRef Value1 As Double, ByRef Value2 As Double, ByRef Unused1 As Double, ByRef Unused2 As Double, ByRef Value3 As Double, ByRef Value4 As Double, ByRef GroupN1 As Double, ByRef GroupN2 As Double, ByRef Table(,) As Double, ByRef Complement As Double, ByRef Settings As PanelObjects.SettingsSetQ)
        Counter1 = 0
        Counter2 = 0
        Value1 = Table(1, Col)
        Value2 = Table(2, Col)
        Value3 = Table(3, Col)
        Value4 = Table(4, Col)

        Select Case Settings.UseRType
            Case 0
                GroupN1 = MathHelper.AbsValue(Table(5, Col))
                If GroupN1 < 1.0 Then GroupN1 = 1.0
                GroupN2 = MathHelper.AbsValue(Table(6, Col))
            Case 1
                GroupN1 = MathHelper.AbsValue(Table(5, Col))
                If GroupN1 < 1.0 Then GroupN1 = 1.0
                GroupN2 = Abs(MathHelper.AbsValue(GroupN1 * Table(6, Col)))
            Case 2
                If Settings.SolveFor = 4 Then
                    GroupN1 = Abs(MathHelper.AbsValue(MathHelper.AbsValue(Table(5, Col)) * Table(6, Col) / 100.0))
                    If GroupN1 < 1.0 Then GroupN1 = 1.0
                    GroupN2 = Abs(Table(5, Col) - GroupN1)
                Else
                    GroupN1 = MathHelper.AbsValue(Table(5, Col))
                    If GroupN1 < 1.0 Then GroupN1 = 1.0
                    GroupN2 = Abs(MathHelper.AbsValue(GroupN1 / (Table(6, Col) / 100.0)) - GroupN1)
                End If
        End Select

        ' The clamp runs after every branch, so GroupN2 is at least 1 even when no case matched.
        If GroupN2 < 1.0 Then GroupN2 = 1.0

        Complement = 1.0 - Value4
        Bound1 = -1.7E+308
        Bound2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' ReDim without Preserve clears both arrays, so InfoVal(0) stays 0. Each stage uses N1(0) and
    ''' N2(0), so every InfoMaxVal(i) is the same full-size value. InfoVal(i) then scales it: a
    ''' proportion of 0.5 with a maximum of 40 gives 20.
    ''' </summary>
    Private Sub ComputeStageInformation(ByRef Look As DesignModel.LookType, ByRef InfoMethod As Integer)
        ReDim Look.InfoVal(Look.NumStages)
        ReDim Look.InfoMaxVal(Look.NumStages)

        For i As Integer = 1 To Look.NumStages
            Look.N1(i) = Look.N1(0) * Look.InfoPropsAct(i)
            Look.N2(i) = Look.N2(0) * Look.InfoPropsAct(i)
            Look.InfoMaxVal(i) = ComputeStageInformationValue(Look.Mean1Design, Look.Mean2Design, Look.N1(0), Look.N2(0), InfoMethod)
            Look.InfoVal(i) = Look.InfoPropsAct(i) * Look.InfoMaxVal(i)
        Next

        ' Index 0 takes the last stage's maximum, which equals every stage's maximum here.
        Look.InfoMaxVal(0) = Look.InfoMaxVal(Look.NumStages)
    End Sub

    ''' <summary>
    ''' Loops 0 to Count inclusive, so both arrays need Count + 1 elements.
    ''' </summary>
    Private Sub CopyLookTypes(ByVal Count As Integer, ByVal Divisor As Double, ByRef Source() As DesignModel.LookType, ByRef Target() As DesignModel.LookType)
        For i As Integer = 0 To Count
            Target(i) = CType(Source(i).Clone(), DesignModel.LookType)
        Next
    End Sub

    Private Sub CopyOneSidedLooks(ByVal Count As Integer, ByVal Divisor As Double, ByRef Source() As DesignModel.LookType, ByRef Target() As DesignModel.LookType)
        For i As Integer = 0 To Count
            Target(i) = CType(Source(i).Clone(), DesignModel.LookType)
            Target(i).Sides = 1.0
            ' An alpha of 0.05 with Divisor 2 becomes 0.025 per side.
            Target(i).TestAlpha = Target(i).TestAlpha / Divisor
            Target(i).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CopyLooksWithBoundary(ByVal Count As Integer, ByVal Divisor As Double, ByRef Source() As DesignModel.LookType, ByRef Target() As DesignModel.LookType)
        For i As Integer = 0 To Count
            Target(i) = CType(Source(i).Clone(), DesignModel.LookType)
            Target(i).Sides = 1.0
            Target(i).TestAlpha = Target(i).TestAlpha / Divisor
            Target(i).AlternativeHypo = 2
            ' BE becomes an independent copy of BH, so later edits to BE leave BH alone.
            Target(i).BE = CType(Target(i).BH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyLooksWithFutilityBound(ByVal Count As Integer, ByVal Divisor As Double, ByRef Source() As DesignModel.LookType, ByRef Target() As DesignModel.LookType)
        For i As Integer = 0 To Count
            Target(i) = CType(Source(i).Clone(), DesignModel.LookType)
            Target(i).Sides = 1.0
            ' The futility copy puts TestBeta into TestAlpha, so the one-sided run spends beta.
            Target(i).TestAlpha = Target(i).TestBeta / Divisor
            Target(i).AlternativeHypo = 2
            Target(i).BE = CType(Target(i).BFE.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyLooksWithHarmBound(ByVal Count As Integer, ByVal Divisor As Double, ByRef Source() As DesignModel.LookType, ByRef Target() As DesignModel.LookType)
        For i As Integer = 0 To Count
            Target(i) = CType(Source(i).Clone(), DesignModel.LookType)
            Target(i).Sides = 1.0
            Target(i).TestAlpha = Target(i).TestBeta / Divisor
            Target(i).AlternativeHypo = 2
            ' Same as the futility copy, but BE comes from BFH.
            Target(i).BE = CType(Target(i).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Returns 1 / variance of the difference in proportions. Method 0 pools: P1 = 0.3, P2 = 0.2
    ''' and N1 = N2 = 100 give a pooled 0.25, a variance of 0.00375 and an information of about
    ''' 266.7. Any other method gives 0.0037 and about 270.3.
    ''' </summary>
    Private Function ComputeStageInformationValue(ByVal P1 As Double, ByVal P2 As Double, ByVal N1 As Double, ByVal N2 As Double, ByVal Method As Integer) As Double
        Dim Pooled As Double, Variance As Double

        ' A zero or negative size in either group yields variance 0.
        If N1 > 0.0 And N2 > 0.0 Then
            If Method = 0 Then
                Pooled = (N1 * P1 + N2 * P2) / (N1 + N2)
                Variance = Pooled * (1.0 - Pooled) * (1.0 / N1 + 1.0 / N2)
            Else
                Variance = P1 * (1.0 - P1) / N1 + P2 * (1.0 - P2) / N2
            End If
        Else
            Variance = 0.0
        End If

        Dim Info As Double
        ' A non-positive variance, such as P1 and P2 both 0, returns -1.7E+308 rather than
        ' dividing by zero.
        If Variance > 0.0 Then
            Info = 1.0 / Variance
        Else
            Info = -1.7E+308
        End If
        Return Info
    End Function

End Module
