''' <summary>Report formatting under a second name (a class, so FormatValue stays qualified).</summary>
Friend NotInheritable Class ValueFormatter

    Private Sub New()
    End Sub

    Friend Shared Function FormatValue(ByVal value As Object, ByVal format As Object) As String
        Return NumberFormatter.FormatValue(value, format)
    End Function

    ''' <summary>text without leading blanks, and without trailing ones too when bothEnds is True.</summary>
    Friend Shared Function Left_trim(ByVal text As String, ByVal bothEnds As Boolean) As String
        Return If(bothEnds, Trim(text), LTrim(text))
    End Function

    ''' <summary>Removes marker from text wherever it occurs.</summary>
    Friend Shared Sub EraseString(ByRef text As String, ByVal marker As Object)
        NumberFormatter.RemoveText(text, CStr(marker))
    End Sub

End Class
