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

    Public Function ClampStep(ByVal a As Double, ByVal b As Double, ByVal d As Double, ByVal e As Integer) As Double

        Dim c As Double

        ' The sentinel and the ±d limits are returned unchanged.
        If (a = -1.7E+308) Then

            c = -1.7E+308

        ElseIf (a = -d) Then

            c = -d

        ElseIf (a = d) Then

            c = d

        ElseIf (e = 1) Then

            c = a

        Else

            ' Converts a to the t quantile with b degrees of freedom at the same normal cumulative
            ' probability.
            Dim u As Double = DistributionFunctions.NormalCdf2(a)

            c = DistributionFunctions.InverseStudentTCdfLargeDf(u, b)

        End If

        Return c

    End Function


End Module
