' Prepares per-stage look data for a design report. ReadStageParameters unpacks one row of a
' detail matrix into separate ByRef outputs. FillStageSignificanceLevels copies the stage-0
' significance values into every stage, and ComputeInformationValues then reads those per-stage
' values, so it must run after the fill. The CloneWith routines copy an array of looks and turn
' each copy into a one-sided test, optionally swapping in a different spending function.
Partial Module ReportWriter

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub ReadStageParameters(ByRef Subj As Integer,   _
                                    ByRef Look As Integer,   _
                                    ByRef Row As Integer,   _
                                    ByRef MinValue1 As Double, _
                                    ByRef MinValue2 As Double, _
                                    ByRef Addrate As Double, _
                                    ByRef ARate As Double, _
                                    ByRef Events1 As Double, _
                                    ByRef Maxvalue As Double, _
                                    ByRef SRate As Double, _
                                    ByRef Allocation1 As Double, _
                                    ByRef Allocation2 As Double, _
                                    ByRef Time1 As Double, _
                                    ByRef Time2 As Double, _
                                    ByRef Det As Double(,), _
                                    ByRef FLen As Double, _
                                    ByRef LookObj As PanelObjects.SettingsSetQ)

        ' Subj and Look are reset, and rows 1 to 7 of column Row in Det feed the rates, maximum,
        ' allocations, time and events; LookObj is not read.
        Subj = 0
        Look = 0
        Addrate = Det(1, Row)
        ARate = Det(2, Row)
        Maxvalue = Det(3, Row)
        SRate = Maxvalue
        Allocation1 = Det(4, Row)
        Allocation2 = Det(5, Row)
        ' Time is clamped to at least 1, so Det(6, Row) = 0.4 gives Time1 = 1, and Time2 starts
        ' equal to it.
        Time1 = MathHelper.AbsValue(Det(6, Row))
        If Time1 < 1 Then Time1 = 1
        Time2 = Time1
        Events1 = System.Math.Abs(Det(7, Row))
        ' FLen is the fraction left after Allocation2, e.g. 0.25 gives 0.75.
        FLen = 1 - Allocation2
        ' -1.7E+308 is close to the most negative Double, so both minimums start far below any
        ' ordinary value.
        MinValue1 = -1.7E+308
        MinValue2 = -1.7E+308

    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub FillStageSignificanceLevels(ByRef LookObj As DesignModel.LookType)
      Dim I As Integer, J As Integer, LookN As Integer

        LookN = LookObj.NumStages

        ' The Sig arrays need at least NumStages + 1 slots; when NumStages is 0 neither loop runs.
        For I = 1 To LookN
            LookObj.Sig1K(I) = LookObj.Sig1K(0)
            LookObj.Sig2K(I) = LookObj.Sig2K(0)
        Next I

        For J = 1 To LookN
            ' The per-stage Sig1Stg and Sig2Stg take the stage-0 K values directly, which equal
            ' the values just copied into Sig1K and Sig2K.
            LookObj.Sig1Stg(J) = LookObj.Sig1K(0)
            LookObj.Sig2Stg(J) = LookObj.Sig2K(0)
        Next J
    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub ComputeInformationValues(ByRef LookObj As DesignModel.LookType)

      Dim I As Integer
        ' ReDim without Preserve clears any earlier values and sizes both arrays to indices 0
        ' through NumStages; N1 and N2 are not resized, so they must already be large enough.
        ReDim LookObj.InfoVal(LookObj.NumStages)
        ReDim LookObj.InfoMaxVal(LookObj.NumStages)
        For I = 1 To LookObj.NumStages
            ' Stage sizes scale the stage-0 totals by each stage's proportion, e.g. N1(0) = 200
            ' with InfoPropsAct(2) = 0.5 gives N1(2) = 100.
            LookObj.N1(I) = LookObj.N1(0) * LookObj.InfoPropsAct(I)
            LookObj.N2(I) = LookObj.N2(0) * LookObj.InfoPropsAct(I)
            ' The maximum uses the total N1(0), not the stage size: Sig1K = 2 and N1(0) = 200 give
            ' 1 / (4 / 200) = 50, so a proportion of 0.5 gives InfoVal = 25.
            LookObj.InfoMaxVal(I) = InvertSquaredRatio(LookObj.Sig1K(I), LookObj.N1(0))
            LookObj.InfoVal(I) = LookObj.InfoPropsAct(I) * LookObj.InfoMaxVal(I)
        Next I
        ' Slot 0 takes the final stage's maximum; with no stages it keeps the 0 left by ReDim.
        LookObj.InfoMaxVal(0) = LookObj.InfoMaxVal(LookObj.NumStages)
    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub CloneLookTypes(ByVal Looks As Integer, _
                        ByVal Sides As Double, _
                        ByRef DeltaMu() As DesignModel.LookType, _
                        ByRef LookDelta() As DesignModel.LookType)
      Dim I As Integer
        ' Each slot from 0 to Looks gets its own clone, so LookDelta needs Looks + 1 slots, and
        ' changes to it leave DeltaMu alone; Sides is not used here.
        For I = 0 To Looks
            LookDelta(I) = CType(DeltaMu(I).Clone(), DesignModel.LookType)
        Next I
    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub CloneWithOneSidedTests(ByVal Looks As Integer, _
                        ByVal Sides As Double, _
                        ByRef DeltaMu() As DesignModel.LookType, _
                        ByRef LookDelta() As DesignModel.LookType)
      Dim I As Integer
        For I = 0 To Looks
            LookDelta(I) = CType(DeltaMu(I).Clone(), DesignModel.LookType)
            LookDelta(I).Sides = 1
            ' A two-sided alpha of 0.05 with Sides = 2 becomes 0.025 for the one-sided copy.
            LookDelta(I).TestAlpha = (LookDelta(I).TestAlpha / Sides)
            LookDelta(I).AlternativeHypo = 2
        Next I
    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub CloneWithUpperSpending(ByVal Looks As Integer, _
                        ByVal Sides As Double, _
                        ByRef DeltaMu() As DesignModel.LookType, _
                        ByRef LookDelta() As DesignModel.LookType)
      Dim I As Integer
        For I = 0 To Looks
            LookDelta(I) = CType(DeltaMu(I).Clone(), DesignModel.LookType)
            LookDelta(I).Sides = 1
            LookDelta(I).TestAlpha = (LookDelta(I).TestAlpha / Sides)
            LookDelta(I).AlternativeHypo = 2
            ' BE becomes an independent copy of BH, so the copy uses that spending function.
            LookDelta(I).BE = CType(LookDelta(I).BH.Clone(), DesignModel.SpendingFnType)
        Next I
    End Sub

'    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub CloneWithFutilitySpending(ByVal Looks As Integer, _
                        ByVal Sides As Double, _
                        ByRef DeltaMu() As DesignModel.LookType, _
                        ByRef LookDelta() As DesignModel.LookType)
      Dim I As Integer
        For I = 0 To Looks
            LookDelta(I) = CType(DeltaMu(I).Clone(), DesignModel.LookType)
            LookDelta(I).Sides = 1
            ' In the futility copy, TestAlpha comes from TestBeta divided by Sides, and BE is
            ' taken from BFE.
            LookDelta(I).TestAlpha = (LookDelta(I).TestBeta / Sides)
            LookDelta(I).AlternativeHypo = 2
            LookDelta(I).BE = CType(LookDelta(I).BFE.Clone(), DesignModel.SpendingFnType)
        Next I
    End Sub
    '    -----------------------------------------------------------------------------------------------------------------------------
    Private Sub CloneWithLowerSpending(ByVal Looks As Integer, _
                        ByVal Sides As Double, _
                        ByRef DeltaMu() As DesignModel.LookType, _
                        ByRef LookDelta() As DesignModel.LookType)
      Dim I As Integer
        For I = 0 To Looks
            LookDelta(I) = CType(DeltaMu(I).Clone(), DesignModel.LookType)
            LookDelta(I).Sides = 1
            LookDelta(I).TestAlpha = (LookDelta(I).TestBeta / Sides)
            LookDelta(I).AlternativeHypo = 2
            ' This copy matches the futility one except that BE is taken from BFH.
            LookDelta(I).BE = CType(LookDelta(I).BFH.Clone(), DesignModel.SpendingFnType)
        Next I
    End Sub

    '    -----------------------------------------------------------------------------------------------------------------------------
    Private Function InvertSquaredRatio(ByVal Sig1 As Double, ByVal N1 As Double) As Double
      Dim Result As Double

        ' The result is N1 / Sig1²; when the ratio is not positive, such as Sig1 = 0 with N1 > 0,
        ' the unreciprocated value is returned.
        Result = Sig1 * Sig1 / N1
        If Result > 0 Then Result = 1 / Result
        Return Result
    End Function
End Module
