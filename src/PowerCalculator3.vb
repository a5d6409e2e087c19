Partial Module PowerCalculator3
	Private Sub LoadDetailFromMatrix(ByRef lastColumn As Integer, ByRef firstColumn As Integer, ByRef column As Integer, ByRef e As Double, ByRef f As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix As Double(,))
		Dim j As Integer
		' -1.7E+308 marks a result that has not been computed.
		lastColumn = 0 : firstColumn = 0 : e = -1.7E+308 : f = -1.7E+308
		' That column of matrix holds one detail record in fixed row order: power, alpha, N, NBase, the
		' set proportions from row 5, then SD in row 16 and NIM in row 17.
		detail.Power = matrix(1, column)
		detail.Alpha = matrix(2, column)
		detail.N = matrix(3, column)
		detail.NBase = matrix(4, column)

		' The upper bound MaxSets gives MaxSets+1 slots. Slots 0 to 4 stay zero, so PSet(j) lines
		' up with matrix row j.
		detail.PSet = New Double(detail.MaxSets) {}
        For j = 5 To detail.MaxSets
            detail.PSet(j) = matrix(j, column)
        Next
		detail.SD = matrix(16, column)
		detail.NIM = matrix(17, column)

	End Sub
	Private Sub CalcPairwisePower(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
		Dim ErrorAlpha As Double
		Dim i As Integer
		Dim Delta0Alpha As Double, Delta0Power As Double, DeltaT As Double, PictDelta0 As Double
		Dim sd As Double
		Dim Delta0 As Double

        ' Group sizes must be filled before N is summed and before Ni is read in the loop below.
        Call LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        For i = 1 To b.NumGroups
            b.N = b.N + b.Ni(i)
        Next
        'Possible preset tratment labels.
        Dim S() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim k As Integer
        Dim IIndex As Integer
        Dim ValueIndex As Integer
        Dim j As Integer
        k = 0
        ' The arrays run from 0 to NumGroups and k starts at 1. The NGroups counts for sets 5 to
        ' MaxSets must sum to no more than NumGroups, or b.P(k) goes out of range.
        b.P = New Double(b.NumGroups) {}
        b.Gcnt = New Integer(b.NumGroups) {}
        b.SetLab = New String(b.NumGroups) {}
        j = -1
        ' j starts at -1, so set 5 takes S(1) and S(0) is never used. S has entries 0 to 11, so
        ' MaxSets above 15 would index past its end.
        For IIndex = 5 To b.MaxSets
            j = j + 1
            ' MultipleTreatmentSets is only ever incremented here, never reset, so calling this
            ' again adds to the earlier count.
            If b.NGroups(IIndex) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For ValueIndex = 1 To b.NGroups(IIndex)

                k = k + 1
                b.P(k) = b.PSet(IIndex)
                b.SetLab(k) = S(j + 1)
                ' A set holding 3 groups gives the labels "name1", "name2", "name3". A
                ' single-group set keeps the bare name.
                If b.NGroups(IIndex) > 1 Then b.SetLab(k) = b.SetLab(k) + ValueIndex.ToString
                b.Gcnt(k) = b.NGroups(IIndex)
            Next
        Next

        'Determine if Bonferroni adjustment is to be made.
        'If so, the alpha's vary from comparison to comparison.
        'This is based on the NUMBER OF GROUPS (but is independent of group size).
        ReDim b.PowerCalc(b.NumGroups)
        Select Case a.BonferroniOption
            Case 0 'No multiple comparison adjustment.
                a.AdjAlpha = b.Alpha
            Case 1 'Adjusted alpha equals alpha divided by the number of treatments minus 1.
                ' For example, alpha 0.05 with 5 groups gives 0.05 / 4 = 0.0125. With one group
                ' the Double division yields infinity rather than an error.
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2 'Adjusted alpha equals alpha divided by user-specified Bonferroni Value.
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        ' Delta0 is the tail probability passed to the inverse t. Any other AltHypo value leaves
        ' it at 0.
        Select Case a.AltHypo
            Case 1 'Greater than.
                Delta0 = b.AdjAlpha
            Case 2 'Less than.
                Delta0 = 1 - b.AdjAlpha
            Case 3 'Two-sided.
                Delta0 = b.AdjAlpha / b.Sides
        End Select
        For j = 2 To b.NumGroups
            Dim theta1 As Double, theta2 As Double, n As Double, nG1 As Double, nG2 As Double
            Dim NIM As Double
            theta1 = b.P(1)
            theta2 = b.P(j)
            nG1 = b.Ni(1)
            nG2 = b.Ni(j)
            ' Pooled degrees of freedom, e.g. groups of 10 and 12 give 20.
            n = nG1 + nG2 - 2
            NIM = b.NIM
            Delta0Alpha = DistributionFunctions.InverseStudentTCdf(Delta0, n)
            ' Standard error of the difference, e.g. SD 2 with 10 per group gives 2 * sqrt(0.2) ≈
            ' 0.894.
            sd = b.SD * System.Math.Sqrt(1 / nG2 + 1 / nG1)
            ' Noncentrality: how far the treatment sits above control plus the margin, in
            ' standard-error units.
            PictDelta0 = (theta2 - (theta1 + NIM)) / sd
            ' Only this branch computes power. Otherwise the sentinel is stored, so callers must
            ' check for it.
            If CBool(a.ForceApprox Or a.CalcApproxPower) Then
                ' T(0) is overwritten on every comparison, so only PowerCalc(j) keeps each group's
                ' result.
                a.ApproxUsedForExact = 1
                Select Case a.AltHypo
                    Case 2  'Less than
                        ErrorAlpha = Delta0Alpha * sd
                        ' The terms cancel, so Delta0Power equals Delta0Alpha up to rounding:
                        ' (crit*sd - diff)/sd + diff/sd = crit.
                        Delta0Power = ((ErrorAlpha - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
                        a.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
                        a.T(0).PowerTrial = 1 - a.T(0).BetaTrial
                    Case 1  'Greater than
                        DeltaT = Delta0Alpha * sd
                        Delta0Power = ((DeltaT - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
                        a.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
                        a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                End Select
                a.T(0).ActAlpha = -1.7E+308
                b.PowerCalc(j) = a.T(0).PowerTrial
            Else
                a.T(0).PowerTrial = -1.7E+308
                a.T(0).BetaTrial = -1.7E+308
                a.T(0).ActAlpha = -1.7E+308
                b.PowerCalc(j) = a.T(0).PowerTrial
            End If
        Next
	End Sub
	''' <summary>
	''' This body matches CalcPairwisePower step for step, so both give the same results for the
	''' same inputs.
	''' </summary>
	Private Sub CalcPairwisePowerCopy(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
		Dim ErrorAlpha As Double
		Dim i As Integer
		Dim Delta0Alpha As Double, Delta0Power As Double, DeltaT As Double, PictDelta0 As Double
		Dim sd As Double
		Dim Delta0 As Double

        Call LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        For i = 1 To b.NumGroups
            b.N = b.N + b.Ni(i)
        Next
        'Possible preset tratment labels.
        Dim S() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim k As Integer
        Dim IIndex As Integer
        Dim ValueIndex As Integer
        Dim j As Integer
        k = 0
        b.P = New Double(b.NumGroups) {}
        b.Gcnt = New Integer(b.NumGroups) {}
        b.SetLab = New String(b.NumGroups) {}
        j = -1
        For IIndex = 5 To b.MaxSets
            j = j + 1
            If b.NGroups(IIndex) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For ValueIndex = 1 To b.NGroups(IIndex)

                k = k + 1
                b.P(k) = b.PSet(IIndex)
                b.SetLab(k) = S(j + 1)
                If b.NGroups(IIndex) > 1 Then b.SetLab(k) = b.SetLab(k) + ValueIndex.ToString
                b.Gcnt(k) = b.NGroups(IIndex)
            Next
        Next

        'Determine if Bonferroni adjustment is to be made.
        'If so, the alpha's vary from comparison to comparison.
        'This is based on the NUMBER OF GROUPS (but is independent of group size).
        ReDim b.PowerCalc(b.NumGroups)
        Select Case a.BonferroniOption
            Case 0 'No multiple comparison adjustment.
                a.AdjAlpha = b.Alpha
            Case 1 'Adjusted alpha equals alpha divided by the number of treatments minus 1.
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2 'Adjusted alpha equals alpha divided by user-specified Bonferroni Value.
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        Select Case a.AltHypo
            Case 1 'Greater than.
                Delta0 = b.AdjAlpha
            Case 2 'Less than.
                Delta0 = 1 - b.AdjAlpha
            Case 3 'Two-sided.
                Delta0 = b.AdjAlpha / b.Sides
        End Select
        For j = 2 To b.NumGroups
            Dim theta1 As Double, theta2 As Double, n As Double, nG1 As Double, nG2 As Double
            Dim NIM As Double
            theta1 = b.P(1)
            theta2 = b.P(j)
            nG1 = b.Ni(1)
            nG2 = b.Ni(j)
            n = nG1 + nG2 - 2
            NIM = b.NIM
            Delta0Alpha = DistributionFunctions.InverseStudentTCdf(Delta0, n)
            sd = b.SD * System.Math.Sqrt(1 / nG2 + 1 / nG1)
            PictDelta0 = (theta2 - (theta1 + NIM)) / sd
            If CBool(a.ForceApprox Or a.CalcApproxPower) Then
                a.ApproxUsedForExact = 1
                Select Case a.AltHypo
                    Case 2  'Less than
                        ErrorAlpha = Delta0Alpha * sd
                        Delta0Power = ((ErrorAlpha - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
                        a.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
                        a.T(0).PowerTrial = 1 - a.T(0).BetaTrial
                    Case 1  'Greater than
                        DeltaT = Delta0Alpha * sd
                        Delta0Power = ((DeltaT - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
                        a.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
                        a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
                End Select
                a.T(0).ActAlpha = -1.7E+308
                b.PowerCalc(j) = a.T(0).PowerTrial
            Else
                a.T(0).PowerTrial = -1.7E+308
                a.T(0).BetaTrial = -1.7E+308
                a.T(0).ActAlpha = -1.7E+308
                b.PowerCalc(j) = a.T(0).PowerTrial
            End If
        Next
	End Sub
	''' <summary>
	''' Power for the single comparison of group a against group 1. Ni must already be filled and
	''' PowerCalc already sized to at least a+1 elements, because neither is set up here.
	''' </summary>
	Private Sub CalcPowerForSample(ByRef a As Integer, ByRef b As WinRatioTypes.MCcntlPropType, ByRef d As WinRatioTypes.MCcntlPropDetailType)

		Dim Delta0 As Double


		Dim Delta0Alpha As Double, Delta0Power As Double, sd As Double, ActPower As Double, PictDelta0 As Double, n As Double
		Dim ActAlpha As Double, ErrorAlpha As Double, DeltaT As Double, denom As Double

		' Here N counts only the two groups being compared.
		d.N = d.Ni(1) + d.Ni(a)

		'Possible preset tratment labels.
		Dim S() As String = New String(11) {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		Dim k As Integer
		Dim IIndex As Integer
		Dim ValueIndex As Integer
		Dim j As Integer
		k = 0
		d.P = New Double(d.NumGroups) {}
		d.Gcnt = New Integer(d.NumGroups) {}
		d.SetLab = New String(d.NumGroups) {}
		j = -1
		For IIndex = 5 To d.MaxSets
			j = j + 1
			If d.NGroups(IIndex) > 1 Then d.MultipleTreatmentSets = d.MultipleTreatmentSets + 1
			For ValueIndex = 1 To d.NGroups(IIndex)
				k = k + 1
				d.P(k) = d.PSet(IIndex)
				d.SetLab(k) = S(j + 1)
				If d.NGroups(IIndex) > 1 Then d.SetLab(k) = d.SetLab(k) + ValueIndex.ToString
				d.Gcnt(k) = d.NGroups(IIndex)
			Next
		Next

		'Determine if Bonferroni adjustment is to be made.
		'If so, the alpha's vary from comparison to comparison.
		'This is based on the NUMBER OF GROUPS (but is independent of group size).
		Select Case b.BonferroniOption
			Case 0 'No multiple comparison adjustment.
				b.AdjAlpha = d.Alpha
			Case 1 'Adjusted alpha equals alpha divided by the number of treatments minus 1.
				b.AdjAlpha = d.Alpha / (d.NumGroups - 1)
			Case 2 'Adjusted alpha equals alpha divided by user-specified Bonferroni Value.
				b.AdjAlpha = d.Alpha / b.BonferroniValue
		End Select
		d.AdjAlpha = b.AdjAlpha

		' Divides the adjusted alpha by the number of sides.
		denom = b.AdjAlpha / d.Sides
		Delta0Power = DistributionFunctions.InverseNormalNewtonRefined(denom)
		Select Case b.AltHypo
			Case 1 'Greater than.
				Delta0 = d.AdjAlpha
			Case 2 'Less than.
				Delta0 = 1 - d.AdjAlpha
			Case 3 'Two-sided.
				Delta0 = d.AdjAlpha / d.Sides
		End Select
		Dim theta1 As Double, theta2 As Double, nG1 As Double, nG2 As Double, NIM As Double
		theta1 = d.P(1)
		theta2 = d.P(a)
		nG1 = d.Ni(1)
		nG2 = d.Ni(a)
		n = nG1 + nG2 - 2
		NIM = d.NIM
		Delta0Alpha = DistributionFunctions.InverseStudentTCdf(Delta0, n)
		sd = d.SD * System.Math.Sqrt(1 / nG2 + 1 / nG1)
		PictDelta0 = (theta2 - (theta1 + NIM)) / sd
		ActAlpha = -1.7E+308
		ActPower = -1.7E+308
		If CBool(b.ForceApprox Or b.CalcApproxPower) Then
			b.ApproxUsedForExact = 1
			Select Case b.AltHypo
				Case 2  'Less than
					ErrorAlpha = Delta0Alpha * sd
					Delta0Power = ((ErrorAlpha - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
					b.T(0).BetaTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
					b.T(0).PowerTrial = 1 - b.T(0).BetaTrial
				Case 1  'Greater than
					DeltaT = Delta0Alpha * sd
					Delta0Power = ((DeltaT - (theta2 - (theta1 + NIM))) / sd) + PictDelta0
					b.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(Delta0Power, n, PictDelta0)
					b.T(0).BetaTrial = 1 - b.T(0).PowerTrial
			End Select
			b.T(0).ActAlpha = -1.7E+308
			d.PowerCalc(a) = b.T(0).PowerTrial
		Else
			b.T(0).PowerTrial = -1.7E+308
			b.T(0).BetaTrial = -1.7E+308
			b.T(0).ActAlpha = -1.7E+308
			d.PowerCalc(a) = b.T(0).PowerTrial
		End If
	End Sub
	''' <summary>
	''' power gets the power for p1 and p2 with sample sizes n1 and n2. It keeps the sentinel
	''' unless both sizes are at least 1 and the standard error is positive.
	''' </summary>
	Private Sub ComputeProportionTestPower(ByVal p1 As Double, ByVal p2 As Double, ByVal alpha As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal g As Double, ByVal h As Integer, ByRef power As Double)
		Dim q1 As Double, td As Double
		' For example, alpha 0.05, g 2, h 3 gives 0.05 / 4 = 0.0125. With h equal to 1 the divisor is
		' zero.
		q1 = alpha / (g * (h - 1))
		td = DistributionFunctions.InverseNormalNewtonRefined(q1)
		power = -1.7E+308
		If n1 >= 1 And n2 >= 1 Then
			If 0 < p1 AndAlso p1 < 1.0 AndAlso 0 < p2 AndAlso p2 < 1.0 Then
				Dim z As Double, varab As Double
				' Binomial variance of the difference, e.g. p1 0.5, p2 0.3, 50 each: 0.25/50 +
				' 0.21/50 = 0.0092, so the standard error is about 0.0959.
				varab = (p1 * (1 - p1)) / n1 + (p2 * (1 - p2)) / n2
				varab = System.Math.Sqrt(System.Math.Abs(varab))
				If varab > 0 Then
					' Continuing that example, 0.2 / 0.0959 ≈ 2.085. With td ≈ -2.24 for 0.0125, z
					' ≈ -0.16 and the power is about 0.44.
					z = System.Math.Abs((p1 - p2)) / varab + td
					power = DistributionFunctions.NormalCdf2(z)
				End If
			End If
		End If
	End Sub
End Module
