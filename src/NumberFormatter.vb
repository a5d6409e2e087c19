''' <summary>
''' Number formatting and text substitutions for reports (a class, so FormatValue and the Replace
''' names stay qualified and do not clash with the modules that have their own).
''' </summary>
Friend NotInheritable Class NumberFormatter

    Private Sub New()
    End Sub

    ''' <summary>The format pattern for a number of decimal places: 0 gives "0", 3 gives "0.000".</summary>
    Friend Shared Function DecimalPattern(ByVal places As Integer) As String
        If places <= 0 Then Return "0"
        Return "0." & New String("0"c, places)
    End Function

    ''' <summary>
    ''' Formats value with format: a format pattern when it is text, else a count of decimal places
    ''' (a negative count gives the general number form). Text values come back unchanged and an
    ''' empty value gives "".
    ''' </summary>
    Friend Shared Function FormatValue(ByVal value As Object, ByVal format As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        If TypeOf value Is String AndAlso Not IsNumeric(value) Then Return CStr(value)
        Dim number As Double = MathHelper.ReadDouble(value)
        If TypeOf format Is String Then Return Strings.Format(number, CStr(format))
        Dim places As Integer = CInt(MathHelper.ReadDouble(format))
        If places < 0 Then Return Strings.Format(number, "General Number")
        Return Strings.Format(number, DecimalPattern(places))
    End Function
    Friend Shared Function FormatOut(ByVal value As Object, ByVal format As Object) As String
        Return FormatValue(value, format)
    End Function
    Friend Shared Function StrSet(ByVal value As Object, ByVal format As Object) As String
        Return FormatValue(value, format)
    End Function

    ''' <summary>The pattern for the panel's decimal setting raised by extra places.</summary>
    Friend Shared Function GetFormat(ByVal decimals As Object, ByVal extra As Double) As String
        Return DecimalPattern(CInt(MathHelper.ReadDouble(decimals) + extra))
    End Function

    ''' <summary>
    ''' value as a percentage of base (100 * value / base), formatted with pctDecimals and the percent
    ''' sign when pctMode is nonzero and base is not 0; otherwise value itself with decimals.
    ''' </summary>
    Friend Shared Sub FormatPercent(ByVal base As Double, ByVal value As Double, ByVal pctMode As Integer, ByVal decimals As Integer,
                                    ByVal pctDecimals As Integer, ByRef percent As Double, ByRef text As Object)
        If pctMode <> 0 AndAlso base <> 0.0# Then
            percent = 100.0# * value / base
            text = FormatValue(percent, pctDecimals) & StringTable.GetResourceString(53004)
        Else
            percent = value
            text = FormatValue(value, decimals)
        End If
    End Sub

    ''' <summary>Adds label, value and the closing text to text: text &amp; label &amp; value &amp; closing.</summary>
    Friend Shared Function AppendText(ByVal text As String, ByVal label As String, ByVal value As Object, ByVal closing As String) As String
        Return text & label & value & closing
    End Function

    ''' <summary>Puts value in place of token in text: mode 0 at its first place only, else everywhere.</summary>
    Friend Shared Function BuildIndexedLabel(ByVal mode As Integer, ByVal text As String, ByVal token As String, ByVal value As Object) As String
        If Len(token) = 0 OrElse Len(text) = 0 Then Return text
        Return Replace(text, token, CStr(If(IsDBNull(value), "", value)), 1, If(mode = 0, 1, -1), CompareMethod.Binary)
    End Function

    Friend Shared Function ReplaceAll(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return SeriesSpecParser.FillStringWithChar(text, find, replacement)
    End Function
    Friend Shared Function ReplaceText(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return SeriesSpecParser.FillStringWithChar(text, find, replacement)
    End Function
    Friend Shared Function ReplaceWithCharacter(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return SeriesSpecParser.FillStringWithChar(text, find, replacement)
    End Function
    ''' <summary>Replaces token everywhere in text (removes it when no replacement is given).</summary>
    Friend Shared Function ReplaceToken(ByRef text As String, ByVal token As String, Optional ByVal replacement As String = "") As String
        text = SeriesSpecParser.FillStringWithChar(text, token, replacement)
        Return text
    End Function
    ''' <summary>Turns each delimiter in text into the list separator, a space.</summary>
    Friend Shared Sub ReplaceDelimiter(ByRef text As String, ByVal delimiter As String)
        text = SeriesSpecParser.FillStringWithChar(text, delimiter, " ")
    End Sub
    Friend Shared Sub SplitString(ByRef text As String, ByVal delimiter As String)
        ReplaceDelimiter(text, delimiter)
    End Sub

    ''' <summary>Removes every occurrence of part from text.</summary>
    Friend Shared Sub RemoveText(ByRef text As String, ByVal part As String)
        text = SeriesSpecParser.FillStringWithChar(text, part, "")
    End Sub
    Friend Shared Sub RemoveChars(ByRef text As String, ByVal part As String)
        RemoveText(text, part)
    End Sub
    Friend Shared Sub StripText(ByRef text As String, ByVal part As String)
        RemoveText(text, part)
    End Sub
    Friend Shared Sub StripLeftChar(ByRef text As String, ByVal part As String)
        RemoveText(text, part)
    End Sub
    ''' <summary>Removes part from text and trims what is left.</summary>
    Friend Shared Sub Normalize(ByRef text As String, ByVal part As String)
        RemoveText(text, part)
        text = Trim(text)
    End Sub
    ''' <summary>Cuts text off where part first occurs.</summary>
    Friend Shared Sub CutString(ByRef text As Object, ByVal part As String)
        Dim pos As Integer = If(Len(part) = 0, 0, InStr(CStr(text), part, CompareMethod.Binary))
        If pos > 0 Then text = Left(CStr(text), pos - 1)
    End Sub

    ''' <summary>
    ''' Splits a heading over two lines at the space nearest its middle: upper gets the last part and
    ''' lower the first. A label without a space stays whole in upper.
    ''' </summary>
    Friend Shared Sub SplitLabel(ByVal label As Object, ByRef upper As Object, ByRef lower As Object)
        Dim text As String = Trim(CStr(If(label, "")))
        Dim pos As Integer = MiddleSpace(text)
        If pos = 0 Then
            upper = text : lower = ""
        Else
            lower = Left(text, pos - 1) : upper = Mid(text, pos + 1)
        End If
    End Sub

    ''' <summary>
    ''' Splits label into two lines after the first separator (kept on the first line); with no
    ''' separator given it splits at the space nearest the middle.
    ''' </summary>
    Friend Shared Sub SplitLabel(ByVal separator As String, ByVal label As String, ByRef first As String, ByRef second As String)
        Dim pos As Integer
        If Len(separator) > 0 Then
            pos = InStr(label, separator, CompareMethod.Binary)
            If pos > 0 Then pos += Len(separator) - 1
        Else
            pos = MiddleSpace(label)
        End If
        If pos = 0 Then
            first = label : second = ""
        Else
            first = RTrim(Left(label, pos)) : second = LTrim(Mid(label, pos + 1))
        End If
    End Sub

    Private Shared Function MiddleSpace(ByVal text As String) As Integer
        Dim best As Integer = 0
        Dim middle As Double = (Len(text) + 1) / 2.0#
        For i As Integer = 1 To Len(text)
            If Mid(text, i, 1) = " " AndAlso (best = 0 OrElse Math.Abs(i - middle) < Math.Abs(best - middle)) Then best = i
        Next
        Return best
    End Function

End Class
