Imports System
Imports System.Math
Imports Extreme
Imports Extreme.Statistics
Imports Extreme.Statistics.Tests
Imports RENLEVO
Imports RENLEVO.DatabaseUtilities
Imports VB = Microsoft.VisualBasic
Imports RENLEVO.Statistics

Partial Module GroupSequentialReport2

    Public Function ZToTBound(ByVal z As Double, ByVal df As Double, ByVal limit As Double, ByVal mode As Integer) As Double

        Dim bound As Double

        ' The sentinel and the ±limit values are returned unchanged.
        If (z = -1.7E+308) Then

            bound = -1.7E+308

        ElseIf (z = -limit) Then

            bound = -limit

        ElseIf (z = limit) Then

            bound = limit

        ElseIf (mode = 1) Then

            bound = z

        Else

            ' Converts z to the t quantile with df degrees of freedom at the same normal cumulative
            ' probability.
            Dim u As Double = DistributionFunctions.NormalCdf2(z)

            bound = DistributionFunctions.InverseStudentTCdfLargeDf(u, df)

        End If

        Return bound

    End Function


End Module
