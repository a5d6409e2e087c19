' Builds text titles for proportion tests and computes a trial power value from one column of a
' numeric parameter table. SetDirectedShortTitles fills fields of a title record from resource
' strings, chosen by test type, unit choice and hypothesis direction. InitFromTable copies one
' table column into a P2Type record. It derives value, difference and ratio forms for each
' proportion, writes them back to the table, then derives sample-size factors and critical values.
' ComputeTrialPower reads M1, M2, Alpha, P2 and the H1 and bound records that InitFromTable fills.
' It writes power and beta into both the record and the active test slot of the pass record.
Imports Pass2023
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Module PowerCalculator24

    ''' <summary>
    ''' Every title is built by joining resource strings. In each branch T7 is set before T8,
    ''' because T8 embeds T7 one or more times. Only titles is changed, even though every parameter
    ''' is passed ByRef.
    ''' </summary>
    Public Sub SetDirectedShortTitles(ByRef symbol As String, ByRef testType As Integer, ByRef direction As Enums._AltHypoDirection2, ByRef unitChoice As Integer, ByRef titles As WinRatioTypes.PASSP2TitleType, Optional ByVal isRatio As Boolean = False)
        ' Only T9 is always cleared. The other fields are set only when testType is -1..3; for any
        ' other value they keep what they held before.
        titles.T9 = ""
        Select Case testType
            Case -1, 0, 1
                titles.T1 = StringTable.GetResourceString(1046369)
                titles.T2 = StringTable.GetResourceString(2641798)
                titles.T3 = symbol & StringTable.GetResourceString(2675)
                titles.T4 = symbol & StringTable.GetResourceString(21503)
                ' Here a unitChoice of 0 gives T7 the same resource suffix already appended to
                ' symbol for T3. Any nonzero unitChoice picks resource 250573, and so does every
                ' other branch.
                If unitChoice = 0 Then
                    titles.T7 = StringTable.GetResourceString(2675)
                Else
                    titles.T7 = StringTable.GetResourceString(250573)
                End If
                ' If direction matches none of the five cases, T8 and T7U are left holding
                ' whatever they held before the call.
                Select Case direction
                    Case Enums._AltHypoDirection2.Down
                        titles.T8 = StringTable.GetResourceString(2641813) & titles.T7 & StringTable.GetResourceString(2641844) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Up
                        titles.T8 = StringTable.GetResourceString(2641889) & titles.T7 & StringTable.GetResourceString(2641920) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.UpAndDown
                        ' UpAndDown repeats the two Up segments, then adds two more segments
                        ' around T7, so T7 appears four times.
                        titles.T8 = StringTable.GetResourceString(2641889) & titles.T7 & StringTable.GetResourceString(2641920) & titles.T7 & StringTable.GetResourceString(2642303) & titles.T7 & StringTable.GetResourceString(2640585) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Equivalence
                        ' Equivalence replaces the T7 chosen from unitChoice above, so unitChoice
                        ' has no effect on the result here. This branch is the only one that sets
                        ' T7U, and T8 uses both T7 and T7U.
                        titles.T7 = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642432)
                        titles.T7U = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642439)
                        titles.T8 = StringTable.GetResourceString(2641889) & titles.T7 & StringTable.GetResourceString(2640883) & titles.T7U & StringTable.GetResourceString(2641965) & titles.T7 & StringTable.GetResourceString(2640912) & titles.T7U & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.TwoSided
                        titles.T8 = StringTable.GetResourceString(2641990) & titles.T7 & StringTable.GetResourceString(2642021) & titles.T7 & StringTable.GetResourceString(39297)
                End Select
            ' The layout is the same as the branch above, with different resource strings, and
            ' unitChoice 0 maps to resource 21503.
            Case 2
                ' isRatio affects only T1, and only when testType is 2.
                If isRatio = True Then
                    titles.T1 = StringTable.GetResourceString(2642066)
                Else
                    titles.T1 = StringTable.GetResourceString(126275)
                End If
                titles.T2 = StringTable.GetResourceString(2641096)
                titles.T3 = StringTable.GetResourceString(1073082)
                titles.T4 = StringTable.GetResourceString(922085)
                If unitChoice = 0 Then
                    titles.T7 = StringTable.GetResourceString(21503)
                Else
                    titles.T7 = StringTable.GetResourceString(250573)
                End If
                Select Case direction
                    Case Enums._AltHypoDirection2.Down
                        titles.T8 = StringTable.GetResourceString(2642075) & titles.T7 & StringTable.GetResourceString(2642106) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Up
                        titles.T8 = StringTable.GetResourceString(2642151) & titles.T7 & StringTable.GetResourceString(2642182) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.UpAndDown
                        titles.T8 = StringTable.GetResourceString(2642151) & titles.T7 & StringTable.GetResourceString(2642182) & titles.T7 & StringTable.GetResourceString(2642387) & titles.T7 & StringTable.GetResourceString(2642106) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Equivalence
                        titles.T7 = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642432)
                        titles.T7U = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642439)
                        titles.T8 = StringTable.GetResourceString(2642151) & titles.T7 & StringTable.GetResourceString(2641429) & titles.T7U & StringTable.GetResourceString(2641965) & titles.T7 & StringTable.GetResourceString(2641458) & titles.T7U & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.TwoSided
                        titles.T8 = StringTable.GetResourceString(2642227) & titles.T7 & StringTable.GetResourceString(2642258) & titles.T7 & StringTable.GetResourceString(39297)
                End Select
            ' The layout is again the same, with its own resource strings for each direction.
            Case 3
                titles.T1 = StringTable.GetResourceString(165012)
                titles.T2 = StringTable.GetResourceString(2641642)
                titles.T3 = StringTable.GetResourceString(1221074)
                titles.T4 = StringTable.GetResourceString(1083071)
                If unitChoice = 0 Then
                    titles.T7 = StringTable.GetResourceString(21503)
                Else
                    titles.T7 = StringTable.GetResourceString(250573)
                End If
                Select Case direction
                    Case Enums._AltHypoDirection2.Down
                        titles.T8 = StringTable.GetResourceString(2640184) & titles.T7 & StringTable.GetResourceString(2640205) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Up
                        titles.T8 = StringTable.GetResourceString(2640240) & titles.T7 & StringTable.GetResourceString(2640261) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.UpAndDown
                        titles.T8 = StringTable.GetResourceString(2640240) & titles.T7 & StringTable.GetResourceString(2640261) & titles.T7 & StringTable.GetResourceString(2639561) & titles.T7 & StringTable.GetResourceString(2640205) & titles.T7 & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.Equivalence
                        titles.T7 = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642432)
                        titles.T7U = StringTable.GetResourceString(327906) & symbol & StringTable.GetResourceString(2642439)
                        titles.T8 = StringTable.GetResourceString(2640240) & titles.T7 & StringTable.GetResourceString(2639596) & titles.T7U & StringTable.GetResourceString(2641965) & titles.T7 & StringTable.GetResourceString(2639615) & titles.T7U & StringTable.GetResourceString(39297)
                    Case Enums._AltHypoDirection2.TwoSided
                        titles.T8 = StringTable.GetResourceString(2640453) & titles.T7 & StringTable.GetResourceString(2640474) & titles.T7 & StringTable.GetResourceString(39297)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Power is the normal probability that the test statistic falls between a shifted upper bound
    ''' and a shifted lower bound. Null standard errors come from the bound proportions, and the
    ''' alternative standard errors come from P1H1 and P2.
    ''' </summary>
    Public Sub ComputeTrialPower(ByRef p2 As WinRatioTypes.P2Type, ByRef p1 As WinRatioTypes.PassP2Type, ByRef pn As PanelFrm)
        Dim critPos As Double
        Dim UU As Double
        Dim critNeg As Double
        Dim lowerZ As Double
        Dim upperZ As Double
        Dim UUdf As Double
        Dim L As Double
        Dim U As Double, LL1 As Double
        Dim rU As Double, rL As Double
        With p2
                Dim n1 As Double
                Dim n2 As Double
                Dim lim1 As Double
                Dim lim2 As Double
                n1 = .M1
                n2 = .M2
                ' Both critical values come from the one-sided Alpha. critPos is forced positive and
                ' critNeg negative, so Alpha 0.05 gives +1.645 and -1.645.
                critPos = DistributionFunctions.InverseNormalNewtonRefined(1 - .Alpha)
                critNeg = DistributionFunctions.InverseNormalNewtonRefined(.Alpha)
                critPos = Abs(critPos)
                critNeg = Abs(critNeg) * -1
                ' WhichTest 0 uses a pooled proportion for the null SE. WhichTest 1 uses the
                ' unpooled alternative SE for both null and alternative. Any other value solves
                ' for bound proportions through SolveOddsRatioBounds.
                Select Case p1.WhichTest
                    Case 0 ' equal
                        Dim pooledP As Double
                        ' The pooled proportion is weighted by the group sizes. For example, n1 =
                        ' n2 = 100, P1H1 = 0.6 and P2 = 0.5 give (50 + 60) / 200 = 0.55.
                        pooledP = (n2 * .P2 + n1 * .P1H1.Value) / (n1 + n2)
                        U = ComputeStandardError2(pooledP, pooledP, n1, n2, -1)
                        LL1 = U
                        rU = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, -1)
                        rL = rU
                        ' UU and UUdf are the alternative difference measured from the upper and
                        ' lower difference margins.
                        UU = .P1H1.Value - .P2 - .P1H0U.Difference
                        UUdf = .P1H1.Value - .P2 - .P1H0L.Difference
                    Case 1 ' meta
                        U = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, -1)
                        LL1 = U
                        rU = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, -1)
                        rL = rU
                        UU = .P1H1.Value - .P2 - .P1H0U.Difference
                        UUdf = .P1H1.Value - .P2 - .P1H0L.Difference
                    Case Else ' multiple
                        Dim MM As Double
                        Dim N As Double
                        Select Case p1.ParmType
                            Case 0, 1
                                ' Mode 0 solves, for each difference margin, a proportion pair
                                ' (lim1, MM) or (lim2, N). That pair then gives the null SE at
                                ' that bound. If ParmType is not 0, 1 or 2, none of U, LL1, rU,
                                ' rL, UU or UUdf is assigned here, and they stay 0.
                                SolveOddsRatioBounds(0, n1, n2, .P1H1.Value, .P2, .P1H0U.Difference, lim1, MM)
                                SolveOddsRatioBounds(0, n1, n2, .P1H1.Value, .P2, .P1H0L.Difference, lim2, N)
                                U = ComputeStandardError2(lim1, MM, n1, n2, -1)
                                LL1 = ComputeStandardError2(lim2, N, n1, n2, -1)
                                rU = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, -1)
                                rL = rU
                                UU = .P1H1.Value - .P2 - .P1H0U.Difference
                                UUdf = .P1H1.Value - .P2 - .P1H0L.Difference
                            Case 2
                                ' In ratio mode the shift is taken on the P2-scaled scale. For
                                ' example, P1H1 = 0.6, P2 = 0.5 and a ratio of 1.1 give UU = 0.6 -
                                ' 0.55 = 0.05.
                                SolveOddsRatioBounds(1, n1, n2, .P1H1.Value, .P2, .P1H0U.Ratio, lim1, MM)
                                SolveOddsRatioBounds(1, n1, n2, .P1H1.Value, .P2, .P1H0L.Ratio, lim2, N)
                                U = ComputeStandardError2(lim1, MM, n1, n2, .P1H0U.Ratio)
                                LL1 = ComputeStandardError2(lim2, N, n1, n2, .P1H0L.Ratio)
                                rU = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, .P1H0U.Ratio)
                                rL = ComputeStandardError2(.P1H1.Value, .P2, n1, n2, .P1H0L.Ratio)
                                UU = .P1H1.Value - .P2 * .P1H0U.Ratio
                                UUdf = .P1H1.Value - .P2 * .P1H0L.Ratio
                        End Select
                End Select
                ' lowerZ pairs the upper-margin shift UU with the positive critical value and the
                ' upper-bound null SE U. upperZ pairs the lower-margin shift UUdf with the negative
                ' critical value and LL1. Both are scaled by the SE under the alternative (rU,
                ' rL).
                lowerZ = (UU + critPos * U) / rU
                upperZ = (UUdf + critNeg * LL1) / rL
                ' Power is the normal mass between lowerZ and upperZ. When lowerZ exceeds upperZ the
                ' difference turns negative, and the clamps below keep L within 0..1.
                L = DistributionFunctions.NormalCdf2(upperZ) - DistributionFunctions.NormalCdf2(lowerZ)
                If L < 0 Then
                    L = 0
                End If
                If L > 1 Then
                    L = 1
                End If
                ' Results go into the slot selected by WhichTest and are then copied to p2, so
                ' both records agree. ActAlpha is set to −1.7E+308 here, whereas InitFromTable
                ' sets it to 0.
                p1.T(p1.WhichTest).BetaTrial = 1 - L
                p1.T(p1.WhichTest).PowerTrial = L
                p1.T(p1.WhichTest).ActAlpha = -1.7E+308
                p2.PowerTrial = p1.T(p1.WhichTest).PowerTrial
                p2.BetaTrial = p1.T(p1.WhichTest).BetaTrial
        End With
    End Sub

    ''' <summary>
    ''' The fixed table rows are inputs: 2 for P2, 1 for P1H1, 7 and 23 for the upper and lower null
    ''' proportions, 3 for Alpha, 4 for Beta and 16 for ICC. Rows 5, 6, 17, 18, 21 and 22 carry the
    ''' sample-size inputs. Derived forms are written back into other rows of the same column.
    ''' </summary>
    Public Sub InitFromTable(ByRef errorFlag As Integer, ByRef warningFlag As Integer, ByRef column As Integer, ByRef resultValue1 As Double, ByRef resultValue2 As Double, ByRef params As WinRatioTypes.P2Type, ByRef table(,) As Double, ByRef passParams As WinRatioTypes.PassP2Type)
        ' Both flags are reset to 0 and nothing later in this routine changes them.
        errorFlag = 0
        warningFlag = 0
        params.AltHypo = passParams.AltHypo
        params.P2 = table(2, column)
        Dim adjustFlag As Integer
        Select Case passParams.SolveFor
            ' When SolveFor is 2, P1H1 is not read from the table but seeded and stored in row 1.
            ' With Search 0 it is half of P2, otherwise halfway between P2 and 1. For example, P2
            ' = 0.4 gives 0.2 or 0.7.
            Case 2
                ' A row-7 entry equal to −1.7E+308 is replaced by P2 in the table itself, so the
                ' write persists for later reads of that column. Row 23 gets no such replacement.
                If table(7, column) = -1.7E+308 Then
                    table(7, column) = params.P2
                End If
                If (passParams.Search = 0) Then
                    params.P1H1.Value = params.P2 / 2
                Else
                    params.P1H1.Value = (1 + params.P2) / 2
                End If
                table(1, column) = params.P1H1.Value
                ' Calls with first argument 0 and ParmType set a Value field from a table entry.
                ' They must come before the mode-2 calls below, which pass that Value alongside
                ' Difference and Ratio.
                ProportionMath.TransformProportionPair(0, passParams.ParmType, table(7, column), params.P2, params.P1H0U.Value, adjustFlag)
                ProportionMath.TransformProportionPair(0, passParams.ParmType, table(23, column), params.P2, params.P1H0L.Value, adjustFlag)
            Case Else
                If table(7, column) = -1.7E+308 Then
                    table(7, column) = params.P2
                End If
                ProportionMath.TransformProportionPair(0, passParams.ParmType, table(1, column), params.P2, params.P1H1.Value, adjustFlag)
                ProportionMath.TransformProportionPair(0, passParams.ParmType, table(7, column), params.P2, params.P1H0U.Value, adjustFlag)
                ProportionMath.TransformProportionPair(0, passParams.ParmType, table(23, column), params.P2, params.P1H0L.Value, adjustFlag)
        End Select
        ' Each proportion then gets its Difference form (second argument 1) and its Ratio form
        ' (second argument 2) relative to P2.
        ProportionMath.TransformProportionPair(2, 1, params.P1H1.Difference, params.P2, params.P1H1.Value, adjustFlag)
        ProportionMath.TransformProportionPair(2, 2, params.P1H1.Ratio, params.P2, params.P1H1.Value, adjustFlag)
        ' Rows 8 to 10 hold P1H1 as value, difference and ratio, and rows 12 to 14 hold the upper
        ' bound. The lower bound uses rows 11, 19 and 15, which are not contiguous.
        table(8, column) = params.P1H1.Value
        table(9, column) = params.P1H1.Difference
        table(10, column) = params.P1H1.Ratio
        ProportionMath.TransformProportionPair(2, 1, params.P1H0U.Difference, params.P2, params.P1H0U.Value, adjustFlag)
        ProportionMath.TransformProportionPair(2, 2, params.P1H0U.Ratio, params.P2, params.P1H0U.Value, adjustFlag)
        table(12, column) = params.P1H0U.Value
        table(13, column) = params.P1H0U.Difference
        table(14, column) = params.P1H0U.Ratio
        ProportionMath.TransformProportionPair(2, 1, params.P1H0L.Difference, params.P2, params.P1H0L.Value, adjustFlag)
        ProportionMath.TransformProportionPair(2, 2, params.P1H0L.Ratio, params.P2, params.P1H0L.Value, adjustFlag)
        table(11, column) = params.P1H0L.Value
        table(19, column) = params.P1H0L.Difference
        table(15, column) = params.P1H0L.Ratio
        params.Alpha = table(3, column)
        params.Beta = table(4, column)
        ' ICC is made nonnegative and capped just below 1, then written back to row 16. For
        ' example, −0.3 becomes 0.3 and 1.2 becomes 0.9999999.
        params.ICC = Abs(table(16, column))
        If params.ICC >= 1 Then
            params.ICC = 0.9999999
        End If
        table(16, column) = params.ICC
        ' The first group passes −1 where the second passes rows 21 and 22. The group outputs M1
        ' and M2 are what ComputeTrialPower reads as n1 and n2.
        ComputeSampleSizeFactors(table(5, column), -1, table(6, column), -1, params.ICC, params.K1, params.MM1, params.N1, params.M1)
        ComputeSampleSizeFactors(table(17, column), (table(21, column)), table(18, column), (table(22, column)), params.ICC, params.K2, params.MM2, params.N2, params.M2)

        params.Power = 1 - params.Beta
        ' This marks the current test slot active and zeroes its ActAlpha and PowerTrial, ahead of
        ' any ComputeTrialPower call.
        passParams.T(passParams.WhichTest).Active = 1
        passParams.T(passParams.WhichTest).ActAlpha = 0
        passParams.T(passParams.WhichTest).PowerTrial = 0
        ' This runs last so it sees the Alpha, Beta and Power already loaded into params.
        PowerCalculator6.ComputeZCritical(params)
        ' Both result values are set to −1.7E+308 on every call.
        resultValue1 = -1.7E+308
        resultValue2 = -1.7E+308
    End Sub

End Module
