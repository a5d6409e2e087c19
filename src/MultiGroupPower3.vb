' Computes statistical power for comparing a reference group (group 1) with each other group,
' using a Bonferroni-style adjusted alpha and a noncentral t distribution on the log of a ratio,
' plus a normal-approximation power for two proportions. InitializeDetail loads one column of
' BaseData into the detail record. ComputeGroupPower, ComputeGroupPowerAlternate and
' ComputeGroupPowerForCount expand per-set values into per-group arrays, set the adjusted alpha,
' and pass each pair to ComputeTrialPower. CntlData.T(0).PowerTrial is the shared slot that
' ComputeTrialPower writes before each result is copied into PowerCalc. The value -1.7E+308 marks
' "no result" throughout.
Partial Friend Module MultiGroupPower3
    Private Sub InitializeDetail(ByRef PhaseOption As Integer, _
                                 ByRef IterationMultiplier As Integer, _
                                 ByRef Base As Integer, _
                                 ByRef OutcomymaxPowerDiff As Double, _
                                 ByRef OutcomymaxN As Double, _
                                 ByRef CntlDataDetail As WinRatioTypes.MCcntlPropDetailType, _
                                 ByRef BaseData As Double(,))

        ' All outputs are overwritten, so values passed in through these ByRef arguments are
        ' discarded.
        PhaseOption = 0
        IterationMultiplier = 0
        ' -1.7E+308 is close to the most negative Double, so any real value compared against it is
        ' larger.
        OutcomymaxPowerDiff = -1.7E+308
        OutcomymaxN = -1.7E+308
        With CntlDataDetail
            ' Base selects the column of BaseData; rows 1 to 4 hold the scalar settings for that
            ' column.
            .Power = BaseData(1, Base)
            .Alpha = BaseData(2, Base)
            .N = BaseData(3, Base)
            .NBase = BaseData(4, Base)
            ' MaxSets must already be set on the record, because it sizes PSet here. Indexes 0 to
            ' 4 stay unused, so each set's index matches its BaseData row.
            ReDim .PSet(.MaxSets)
            For J = 5 To .MaxSets
                .PSet(J) = BaseData(J, Base)
            Next J
            ' Rows 16 and 17 follow the set rows, and row 17 feeds both NIM and R0.
            .SD = BaseData(16, Base)
            .NIM = BaseData(17, Base)
            .R0 = BaseData(17, Base)

        End With
    End Sub
    ''' <summary>
    ''' Builds the per-group arrays from the set definitions, then stores one power value per
    ''' comparison of group J with group 1 in PowerCalc(J), for J from 2 to NumGroups. PowerCalc(1)
    ''' is never written.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef CntlData As WinRatioTypes.MCcntlPropType, ByRef CntlDataDetail As WinRatioTypes.MCcntlPropDetailType)
        Dim templab As String()
        Dim SetN As Integer
        Dim SetNo As Integer
        Dim t1 As Integer
        Dim DF As Double
        Dim CMPN As Double
        Dim CMPD As Double
        Dim RD As Double
        Dim RN As Double
        Dim CN As Double
        Dim RIM As Double
        Dim SSHC As Double
        With CntlDataDetail
            ' This call comes before the loop below, which reads NumGroups and Ni.
            LayoutBuilder5.ComputeGroupSizes(5, CntlDataDetail)
            ' N becomes the total of all group sizes, replacing the value that InitializeDetail
            ' read from BaseData.
            .N = 0.0
            For J = 1 To .NumGroups
                .N += .Ni(J)
            Next J
            ' Entry t1 + 1 = SetN - 4 labels set SetN, so with only 12 entries MaxSets cannot
            ' exceed 15.
            templab = {"",
                "Treatment group 1",
                "Treatment group 2",
                "Treatment group 3",
                "Treatment group 4",
                "Treatment group 5",
                "Experimental",
                "High",
                "Treatment 1",
                "Case",
                "Treatment",
                "Treatment group 6"
            }
            SetNo = 0
            ' These ReDims clear any earlier contents. The total of NGroups over sets 5 to MaxSets
            ' must not exceed NumGroups, or SetNo runs past the arrays.
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            t1 = -1
            ' Each set adds NGroups(SetN) consecutive groups that share its proportion. For
            ' example, NGroups(5)=1 and NGroups(6)=2 give group 1 "Treatment group 1", group 2
            ' "Treatment group 21" and group 3 "Treatment group 22".
            For SetN = 5 To .MaxSets
                t1 += 1
                If .NGroups(SetN) > 1 Then
                    ' The count is added to whatever value the record already holds.
                    .MultipleTreatmentSets += 1
                End If
                For k = 1 To .NGroups(SetN)
                    SetNo += 1
                    .P(SetNo) = .PSet(SetN)
                    .SetLab(SetNo) = templab(t1 + 1)
                    If .NGroups(SetN) > 1 Then
                        .SetLab(SetNo) += k.ToString
                    End If
                    .Gcnt(SetNo) = .NGroups(SetN)
                Next k
            Next SetN
            ReDim .PowerCalc(.NumGroups)
            ' Option 1 divides by the number of comparisons against group 1; for example, alpha
            ' 0.05 with 4 groups gives 0.05/3 ≈ 0.0167. Option 2 divides by a supplied value. Any
            ' other option leaves CntlData.AdjAlpha as it was.
            Select Case CntlData.BonferroniOption
                Case 0
                    CntlData.AdjAlpha = .Alpha
                Case 1
                    CntlData.AdjAlpha = .Alpha / (.NumGroups - 1)
                Case 2
                    CntlData.AdjAlpha = .Alpha / CntlData.BonferroniValue
            End Select
            .AdjAlpha = CntlData.AdjAlpha
            For J = 2 To .NumGroups
                CN = .P(1)
                RIM = .P(J)
                CMPN = .Ni(1)
                CMPD = .Ni(J)
                DF = CMPN + CMPD - 2.0
                SSHC = .R0
                ' Both ratios are taken relative to group 1's value, so P(1) must be nonzero for
                ' them to be finite.
                RD = RIM / CN
                RN = .SD / CN
                ' The result comes back through CntlData.T(0).PowerTrial and is copied out at
                ' once, because the next pass overwrites it.
                ComputeTrialPower(CntlData.AltHypo, .AdjAlpha, SSHC, RD, RN, CMPD, CMPN, CntlData.T(0).PowerTrial)
                CntlData.T(0).ActAlpha = -1.7E+308
                .PowerCalc(J) = CntlData.T(0).PowerTrial
            Next J

        End With
    End Sub
    ''' <summary>
    ''' Follows the same steps as ComputeGroupPower and leaves the same fields set.
    ''' </summary>
    Private Sub ComputeGroupPowerAlternate(ByRef CntlData As WinRatioTypes.MCcntlPropType, ByRef CntlDataDetail As WinRatioTypes.MCcntlPropDetailType)
        Dim templab As String()
        Dim SetN As Integer
        Dim SetNo As Integer
        Dim t1 As Integer
        Dim DF As Double
        Dim CMPN As Double
        Dim CMPD As Double
        Dim RD As Double
        Dim RN As Double
        Dim CN As Double
        Dim RIM As Double
        Dim SSHC As Double
        With CntlDataDetail
            LayoutBuilder5.ComputeGroupSizes(5, CntlDataDetail)
            .N = 0.0
            For J = 1 To .NumGroups
                .N += .Ni(J)
            Next J
            templab = {"",
                "Treatment group 1",
                "Treatment group 2",
                "Treatment group 3",
                "Treatment group 4",
                "Treatment group 5",
                "Experimental",
                "High",
                "Treatment 1",
                "Case",
                "Treatment",
                "Treatment group 6"
            }
            SetNo = 0
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            t1 = -1
            For SetN = 5 To .MaxSets
                t1 += 1
                If .NGroups(SetN) > 1 Then
                    .MultipleTreatmentSets += 1
                End If
                For k = 1 To .NGroups(SetN)
                    SetNo += 1
                    .P(SetNo) = .PSet(SetN)
                    .SetLab(SetNo) = templab(t1 + 1)
                    If .NGroups(SetN) > 1 Then
                        .SetLab(SetNo) += k.ToString
                    End If
                    .Gcnt(SetNo) = .NGroups(SetN)
                Next k
            Next SetN
            ReDim .PowerCalc(.NumGroups)
            Select Case CntlData.BonferroniOption
                Case 0
                    CntlData.AdjAlpha = .Alpha
                Case 1
                    CntlData.AdjAlpha = .Alpha / (.NumGroups - 1)
                Case 2
                    CntlData.AdjAlpha = .Alpha / CntlData.BonferroniValue
            End Select
            .AdjAlpha = CntlData.AdjAlpha
            For J = 2 To .NumGroups
                CN = .P(1)
                RIM = .P(J)
                CMPN = .Ni(1)
                CMPD = .Ni(J)
                DF = CMPN + CMPD - 2.0
                SSHC = .R0
                RD = RIM / CN
                RN = .SD / CN
                ComputeTrialPower(CntlData.AltHypo, .AdjAlpha, SSHC, RD, RN, CMPD, CMPN, CntlData.T(0).PowerTrial)
                CntlData.T(0).ActAlpha = -1.7E+308
                .PowerCalc(J) = CntlData.T(0).PowerTrial
            Next J

        End With
    End Sub
    ''' <summary>
    ''' Power of a t test on the log scale. The difference of the log margin (SSHC) and the log
    ''' ratio (RD) is divided by its standard error to give the noncentrality. The critical value,
    ''' placed against the noncentral t distribution, then gives the power.
    ''' </summary>
    Private Sub ComputeTrialPower(ByRef AltHypo As Integer, _
                                  ByRef AdjAlpha As Double, _
                                  ByRef SSHC As Double, _
                                  ByRef RD As Double, _
                                  ByRef RN As Double, _
                                  ByRef CMPD As Double, _
                                  ByRef CMPN As Double, _
                                  ByRef PowerTrial As Double)


        '***************************************************************************
        'Simultaneous Contrasts
        '***************************************************************************

        Dim Alpha As Double
        Dim Test1 As Double
        ' These checks keep DF = CMPN + CMPD - 2 positive and the 1/n terms finite; otherwise the
        ' sentinel is returned.
        If CMPN > 0 And CMPD > 0 And CMPN + CMPD > 2 Then
            Select Case AltHypo
                Case 1
                    ' Cases 1 and 2 use opposite tails of one-sided tests; any other value splits
                    ' AdjAlpha over two sides.
                    Alpha = 1 - AdjAlpha          'one sided
                Case 2
                    Alpha = AdjAlpha              'one sided
                Case Else
                    Alpha = AdjAlpha / 2          'two sided
            End Select
            Dim CHF As Double
            Dim CHCLF As Double
            Dim tempCN As Double
            Dim DF As Double
            Dim CHasE As Double
            Dim CHCLE As Double
            Dim DumT As Double
            Dim TestU As Double
            Dim TestL As Double
            Dim Vtemp As Double
            Dim UP As Double
            Dim LP As Double
            ' This turns the coefficient of variation RN into a log-scale SD. For example, RN=0.5
            ' gives sqrt(ln 1.25) ≈ 0.472.
            CHasE = System.Math.Sqrt(System.Math.Log(RN * RN + 1.0))
            ' With 50 per group, sqrt(1/50 + 1/50) = 0.2, so CHCLE ≈ 0.0945.
            CHCLE = CHasE * System.Math.Sqrt(1.0 / CMPN + 1.0 / CMPD)

            ' A nonpositive margin or ratio has no logarithm, so -9.0 stands in on the log scale.
            If SSHC > 0.0 Then
                CHF = System.Math.Log(SSHC)
            Else
                CHF = -9.0
            End If

            If RD > 0.0 Then
                CHCLF = System.Math.Log(RD)
            Else
                CHCLF = -9.0
            End If
            ' Equal logs would give zero noncentrality, so CHCLF is moved by a tiny multiple of
            ' the SD.
            If CHF - CHCLF = 0.0 Then
                CHCLF = CHF + 1.0E-10 * (CHasE + CHasE)
            End If

            DF = CMPN + CMPD - 2.0


            DumT = DistributionFunctions.InverseStudentTCdf(Alpha, DF)

            ' tempCN is the noncentrality: the log distance divided by its standard error.
            tempCN = (CHF - CHCLF) / CHCLE
            Select Case AltHypo
                Case 1
                    ' Algebraically this reduces to DumT, because the -(CHF - CHCLF)/CHCLE term
                    ' cancels tempCN.
                    Test1 = ((DumT * CHCLE) - (CHF - CHCLF)) / CHCLE + tempCN 'one sided
                    PowerTrial = 1.0 - DistributionFunctions.NoncentralTCdf2(Test1, DF, tempCN)
                Case 2
                    Test1 = ((DumT * CHCLE) - (CHF - CHCLF)) / CHCLE + tempCN 'one sided
                    PowerTrial = DistributionFunctions.NoncentralTCdf2(Test1, DF, tempCN)
                Case Else
                    ' The critical bounds are ±DumT·CHCLE, ordered so that TestL ≤ TestU whatever
                    ' sign DumT has.
                    TestU = DumT * CHCLE
                    TestL = (DumT * CHCLE * -1.0)
                    If TestL > TestU Then    'Swap
                        Vtemp = TestL
                        TestL = TestU
                        TestU = Vtemp
                    End If
                    Dim UDT As Double
                    Dim LDT As Double
                    ' Each bound reduces to TestU/CHCLE or TestL/CHCLE, because the shift cancels
                    ' tempCN.
                    UDT = ((TestU - (CHF - CHCLF)) / CHCLE) + tempCN
                    LDT = (TestL - (CHF - CHCLF)) / CHCLE + tempCN
                    If UDT < LDT Then    'Swap
                        Vtemp = UDT
                        UDT = LDT
                        LDT = Vtemp
                    End If
                    ' Power is 1 minus the noncentral probability between the lower and upper
                    ' bounds, that is, the chance of landing outside the acceptance region.
                    UP = DistributionFunctions.NoncentralTCdf2(LDT, DF, tempCN)
                    LP = DistributionFunctions.NoncentralTCdf2(UDT, DF, tempCN)
                    PowerTrial = 1.0 - (LP - UP)
            End Select

        Else

            PowerTrial = -1.7E+308

        End If

    End Sub
    Private Sub ComputeGroupPowerForCount(ByRef J As Integer, ByRef CntlData As WinRatioTypes.MCcntlPropType, ByRef CntlDataDetail As WinRatioTypes.MCcntlPropDetailType)
        With CntlDataDetail
            ' N here counts only the two groups being compared.
            .N = .Ni(1) + .Ni(J)
            Dim templab As String()
            Dim SetN As Integer
            Dim SetNo As Integer
            Dim t1 As Integer
            Dim DF As Double
            Dim CMPN As Double
            Dim CMPD As Double
            Dim RD As Double
            Dim RN As Double
            Dim CN As Double
            Dim RIM As Double
            Dim SSHC As Double
            Dim SSAdj As Double
            Dim E As Double
            Dim Alpha As Double

            templab = {"",
                "Treatment group 1",
                "Treatment group 2",
                "Treatment group 3",
                "Treatment group 4",
                "Treatment group 5",
                "Experimental",
                "High",
                "Treatment 1",
                "Case",
                "Treatment",
                "Treatment group 6"
            }
            SetNo = 0
            ReDim .P(.NumGroups)
            ReDim .Gcnt(.NumGroups)
            ReDim .SetLab(.NumGroups)
            t1 = -1
            For SetN = 5 To .MaxSets
                t1 += 1
                If .NGroups(SetN) > 1 Then
                    .MultipleTreatmentSets += 1
                End If
                For k = 1 To .NGroups(SetN)
                    SetNo += 1
                    .P(SetNo) = .PSet(SetN)
                    .SetLab(SetNo) = templab(t1 + 1)
                    If .NGroups(SetN) > 1 Then
                        .SetLab(SetNo) += J.ToString
                    End If
                    .Gcnt(SetNo) = .NGroups(SetN)
                Next k
            Next SetN
            Select Case CntlData.BonferroniOption
                Case 0
                    CntlData.AdjAlpha = .Alpha
                Case 1
                    CntlData.AdjAlpha = .Alpha / (.NumGroups - 1)
                Case 2
                    CntlData.AdjAlpha = .Alpha / CntlData.BonferroniValue
            End Select
            .AdjAlpha = CntlData.AdjAlpha

            ' Sides must be nonzero.
            SSAdj = .AdjAlpha / .Sides
            E = DistributionFunctions.InverseNormalNewtonRefined(SSAdj)
            Select Case CntlData.AltHypo
                Case 1
                    Alpha = .AdjAlpha
                Case 2
                    Alpha = 1.0 - .AdjAlpha
                Case 3
                    Alpha = .AdjAlpha / .Sides
            End Select
            ' Only comparison J is computed. PowerCalc is not resized here, so it must already
            ' reach index J.
            CN = .P(1)
            RIM = .P(J)
            CMPN = .Ni(1)
            CMPD = .Ni(J)
            DF = CMPN + CMPD - 2.0
            SSHC = .R0
            RD = RIM / CN
            RN = .SD / CN
            ComputeTrialPower(CntlData.AltHypo, .AdjAlpha, SSHC, RD, RN, CMPD, CMPN, CntlData.T(0).PowerTrial)
            CntlData.T(0).ActAlpha = -1.7E+308
            .PowerCalc(J) = CntlData.T(0).PowerTrial

        End With
    End Sub
    ''' <summary>
    ''' Normal-approximation power for two proportions. The z distance between RR and PC is shifted
    ''' by a critical value whose alpha is split over MCRatio·(NumGroups-1), and the normal CDF of
    ''' the result is returned in MCUPower.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal RR As Double,
                                       ByVal PC As Double,
                                       ByVal EsalphaTN As Double,
                                       ByVal NtrajectoryF As Double,
                                       ByVal NtrajectoryC As Double,
                                       ByVal MCRatio As Double,
                                       ByVal NumGroups As Integer,
                                       ByRef MCUPower As Double)

        Dim TCON As Double
        Dim SECON As Double
        Dim TCRIT As Double

        ' For example, EsalphaTN=0.05, MCRatio=1 and NumGroups=3 give a quantile at 0.025.
        TCRIT = DistributionFunctions.InverseNormalNewtonRefined(EsalphaTN / (MCRatio * (NumGroups - 1)))

        ' The sentinel stays in place whenever a sample size is below 1 or a proportion lies
        ' outside the open interval (0, 1).
        MCUPower = -1.7E+308
        If NtrajectoryF >= 1 And NtrajectoryC >= 1 Then
            If 0.0 < RR AndAlso RR < 1.0 AndAlso 0.0 < PC AndAlso PC < 1.0 Then
                ' For RR=0.3, PC=0.5 and 100 per group, 0.21/100 + 0.25/100 = 0.0046, so SECON ≈
                ' 0.0678 and the z distance is ≈ 2.95.
                SECON = RR * (1.0 - RR) / NtrajectoryF + PC * (1.0 - PC) / NtrajectoryC
                SECON = Math.Sqrt(Math.Abs(SECON))
                If SECON > 0.0 Then
                    ' TCRIT is added, so power rises with the z distance and falls as the split
                    ' alpha shrinks.
                    TCON = Math.Abs(RR - PC) / SECON + TCRIT
                    MCUPower = DistributionFunctions.NormalCdf2(TCON)
                End If
            End If
        End If
    End Sub
End Module
