#Region "Imports"

Imports System
Imports System.Math
#End Region

Partial Module BoundaryReport6

    Private Sub LoadStageRow(ByRef MinIter As Integer, ByRef MaxIter As Integer, ByRef ns As Integer, ByRef sd1 As Double, ByRef sd2 As Double, ByRef n1 As Double, ByRef n1a As Double, ByRef n2 As Double, ByRef s As Double, ByRef b1k As Double, ByRef tim As Double, ByRef di2 As Double, ByRef r As Double, ByRef re As Double(,), ByRef sig1k As Double, ByRef bst As PanelObjects.SettingsSetQ)

        MinIter = 0
        MaxIter = 0
        n1 = re(1, ns)
        n1a = re(2, ns)
        n2 = re(3, ns)
        s = n2
        b1k = re(4, ns)
        tim = re(5, ns)
        ' A negative ratio counts by magnitude and anything below 1 is raised to 1; for example
        ' -0.4 becomes 0.4, then 1.
        di2 = MathHelper.AbsValue(re(6, ns))
        If di2 < 1.0# Then di2 = 1.0#
        sig1k = 1.0# - tim
        r = di2
        ' Near the most negative Double, well below any real deviation.
        sd1 = -1.7E+308
        sd2 = -1.7E+308
    End Sub

    Private Sub CopySigmaDefaults(ByRef Look As DesignModel.LookType)
        Dim j As Integer
        Dim n As Integer
        n = Look.NumStages

        'Set std devs for each stage
        For j = 1 To n
            ' Slot 0 holds the defaults; stages 1 to NumStages are overwritten.
            Look.Sig1K(j) = Look.Sig1K(0)
            Look.Sig2K(j) = Look.Sig2K(0)
        Next j

        For j = 1 To n
            Look.Sig1Stg(j) = Look.Sig1K(0)
            Look.Sig2Stg(j) = Look.Sig2K(0)
        Next j
    End Sub

    Private Sub InitializeInformation(ByRef Look As DesignModel.LookType, ByRef NumStages As Integer)
        Dim j As Integer


        ' ReDim without Preserve clears these arrays, so values from any earlier call are lost.
        ReDim Look.InfoVal(Look.NumStages),
				Look.InfoMaxVal(Look.NumStages),
				Look.df(Look.NumStages)

        For j = 1 To Look.NumStages
            Look.N1(j) = Look.N1(0) * Look.InfoPropsAct(j)
            Look.N2(j) = Look.N2(0) * Look.InfoPropsAct(j)
            ' Maximum information uses the full size N1(0), not this stage's N1(j), so InfoVal
            ' grows with InfoPropsAct.
            Look.InfoMaxVal(j) = ComputeInverseRatio(Look.Sig1K(j), Look.N1(0))
            Look.InfoVal(j) = Look.InfoPropsAct(j) * Look.InfoMaxVal(j)
            Look.df(j) = Look.N1(j) - 1
        Next j
        ' Slot 0 takes the last stage's maximum, so it must run after the loop.
        Look.InfoMaxVal(0) = Look.InfoMaxVal(Look.NumStages)

    End Sub

    Private Sub CloneLookTypes(ByVal numLook As Integer, ByVal alpha As Double, ByRef L As DesignModel.LookType(), ByRef Lk As DesignModel.LookType())
        Dim j As Integer

        ' Runs from 0 to numLook inclusive, so Lk needs numLook + 1 slots. Cloning lets Lk change
        ' without touching L.
        For j = 0 To numLook
            Lk(j) = DirectCast(L(j).Clone(), DesignModel.LookType)
        Next
    End Sub

    Private Sub CloneWithAlphaSplit(ByVal numLook As Integer, ByVal alpha As Double, ByRef L As DesignModel.LookType(), ByRef Lk As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To numLook
            Lk(j) = DirectCast(L(j).Clone(), DesignModel.LookType)
            Lk(j).Sides = 1.0#
            Lk(j).TestAlpha = Lk(j).TestAlpha / alpha
            Lk(j).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CloneWithBoundaryH(ByVal numLook As Integer, ByVal alpha As Double, ByRef L As DesignModel.LookType(), ByRef Lk As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To numLook
            Lk(j) = DirectCast(L(j).Clone(), DesignModel.LookType)
            Lk(j).Sides = 1.0#
            Lk(j).TestAlpha = Lk(j).TestAlpha / alpha
            Lk(j).AlternativeHypo = 2
            Lk(j).BE = DirectCast(Lk(j).BH.Clone(), DesignModel.SpendingFnType)

        Next
    End Sub

    Private Sub CloneWithBetaFutilityE(ByVal numLook As Integer, ByVal alpha As Double, ByRef L As DesignModel.LookType(), ByRef Lk As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To numLook
            Lk(j) = DirectCast(L(j).Clone(), DesignModel.LookType)
            Lk(j).Sides = 1.0#
            ' Futility copies scale the beta error, not alpha, by alpha.
            Lk(j).TestAlpha = Lk(j).TestBeta / alpha
            Lk(j).AlternativeHypo = 2
            Lk(j).BE = DirectCast(Lk(j).BFE.Clone(), DesignModel.SpendingFnType)

        Next
    End Sub

    Private Sub CloneWithBetaFutilityH(ByVal numLook As Integer, ByVal alpha As Double, ByRef L As DesignModel.LookType(), ByRef Lk As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To numLook
            Lk(j) = DirectCast(L(j).Clone(), DesignModel.LookType)
            Lk(j).Sides = 1.0#
            Lk(j).TestAlpha = Lk(j).TestBeta / alpha
            Lk(j).AlternativeHypo = 2
            Lk(j).BE = DirectCast(Lk(j).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Returns n / sig², the information from n observations of spread sig; for example sig = 2, n
    ''' = 16 gives 4 / 16 = 0.25, then 4. A zero or negative ratio is returned unchanged instead of
    ''' inverted.
    ''' </summary>
    Private Function ComputeInverseRatio(ByVal sig As Double, ByVal n As Double) As Double
        Dim S As Double
        S = sig * sig / n
        If S > 0 Then S = 1 / S
        ComputeInverseRatio = S
    End Function

End Module
