''' <summary>Sample-size and difference helpers under another name (a class, so its names stay qualified).</summary>
Friend NotInheritable Class ValueConverter

    Private Sub New()
    End Sub

    Friend Shared Function ToInteger(ByVal n As Double) As Integer
        Return MathHelper.RoundSampleSize(n)
    End Function

    Friend Shared Function SafeDifference(ByVal a As Double, ByVal b As Double) As Double
        Return MathHelper.SafeDifference(a, b)
    End Function

    Friend Shared Function GetStageValue(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return MathHelper.LookRange(first, last)
    End Function

End Class
