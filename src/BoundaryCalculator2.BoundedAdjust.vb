' Converts a value to a Student t quantile with equal normal-CDF probability, returning -1.7E+308,
' -bound and bound unchanged, and the value itself when mode is 1.
Partial Module BoundaryCalculator2
	Public Function BoundedAdjust(ByVal value As Double, ByVal degreesOfFreedom As Double, ByVal bound As Double, ByVal mode As Integer) As Double
		If value = -1.7E+308 Then
			BoundedAdjust = -1.7E+308
		ElseIf value = -bound Then
			BoundedAdjust = -bound
		ElseIf value = bound Then
			BoundedAdjust = bound
		ElseIf mode = 1 Then
			BoundedAdjust = value
		Else
			Dim probability As Double = DistributionFunctions.NormalCdf2(value)
			BoundedAdjust = DistributionFunctions.InverseStudentTCdfLargeDf(probability, degreesOfFreedom)
		End If
	End Function
End Module
