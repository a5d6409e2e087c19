Imports System.IO

''' <summary>
''' Splitting of delimited text and parsing of value lists. Split results are 1-based: parts(1) to
''' parts(count), with the count returned. A value list may hold single numbers and series written
''' as "start word end" or "start word end word step", e.g. "10 to 100 by 10" gives 10, 20, ..., 100.
''' </summary>
Module SeriesSpecParser

    ''' <summary>The most values one series may produce.</summary>
    Private Const MaxSeriesValues As Integer = 10000
    Private ReadOnly ListSeparators As Char() = {" "c, ","c, ";"c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}

    ''' <summary>Splits text at each delimiter into parts(1..count). Empty text gives 0.</summary>
    Public Function SplitInto(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        If Len(text) = 0 Then
            ReDim parts(0)
            Return 0
        End If
        Dim pieces() As String = If(Len(delimiter) = 0, New String() {text}, Split(text, delimiter))
        ReDim parts(pieces.Length)
        For i As Integer = 1 To pieces.Length
            parts(i) = pieces(i - 1)
        Next
        Return pieces.Length
    End Function

    ''' <summary>Splits at any of the given characters, dropping empty items and trimming the rest.</summary>
    Private Function SplitWords(ByVal text As String, ByVal separators As Char(), ByRef parts() As String) As Integer
        Dim pieces() As String = If(text, "").Split(separators, StringSplitOptions.RemoveEmptyEntries)
        Dim items As New List(Of String)
        For Each piece As String In pieces
            If Trim(piece) <> "" Then items.Add(Trim(piece))
        Next
        ReDim parts(items.Count)
        For i As Integer = 1 To items.Count
            parts(i) = items(i - 1)
        Next
        Return items.Count
    End Function

    ''' <summary>Splits a list whose items are separated by blanks, commas, semicolons, tabs or line breaks.</summary>
    Public Function SplitItems(ByVal text As String, ByRef items() As String) As Integer
        Return SplitWords(text, ListSeparators, items)
    End Function
    Public Function SplitItems(ByVal text As String, ByVal delimiter As String, ByRef items() As String) As Integer
        Return SplitInto(text, delimiter, items)
    End Function
    Public Function SplitList(ByVal text As String, ByRef items() As String) As Integer
        Return SplitItems(text, items)
    End Function
    Public Function SplitList(ByVal text As String, ByVal delimiter As String, ByRef items() As String) As Integer
        Return SplitInto(text, delimiter, items)
    End Function
    ''' <summary>As SplitItems, with the count also returned in count.</summary>
    Public Function SplitList(ByRef count As Integer, ByVal text As String, ByRef items() As String) As Integer
        count = SplitItems(text, items)
        Return count
    End Function
    Public Function ParseTextList(ByRef count As Integer, ByVal text As String, ByRef items() As String) As Integer
        Return SplitList(count, text, items)
    End Function
    Public Function ParseList(ByVal text As String, ByRef items() As String) As Integer
        Return SplitItems(text, items)
    End Function
    Public Function ParseList(ByVal text As String, ByVal delimiter As String, ByRef items() As String) As Integer
        Return SplitInto(text, delimiter, items)
    End Function
    Public Function ParseString(ByVal text As String, ByRef items() As String) As Integer
        Return SplitItems(text, items)
    End Function
    Public Function FindValueBreaks(ByVal text As String, ByRef items() As String) As Integer
        Return SplitItems(text, items)
    End Function
    Public Function SplitParameters(ByVal text As String, ByRef items() As String) As Integer
        Return SplitItems(text, items)
    End Function
    ''' <summary>Splits a list written with slashes ("0.25/0.5") or the usual list separators.</summary>
    Public Function ParseSlashString(ByVal text As String, ByRef items() As String) As Integer
        Dim separators As New List(Of Char)(ListSeparators)
        separators.Add("/"c)
        Return SplitWords(text, separators.ToArray(), items)
    End Function
    ''' <summary>The non-blank lines of text, trimmed.</summary>
    ''' <summary>
    ''' The values of a typed list or of a generated one (one per line): line breaks and the usual
    ''' list separators split it.
    ''' </summary>
    Public Function GetCrLfElements(ByVal text As String, ByRef items() As String) As Integer
        Return SplitWords(text, ListSeparators, items)
    End Function
    ''' <summary>The comma-separated parts of text, trimmed.</summary>
    Public Function GetCommaElements(ByVal text As String, ByRef items() As String) As Integer
        Dim count As Integer = SplitInto(text, ",", items)
        For i As Integer = 1 To count
            items(i) = Trim(items(i))
        Next
        Return count
    End Function

    Public Function SplitText(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function SplitString(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function SplitParts(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function SplitBySeparator(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function ParseDelimited(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function Parse(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function RetrieveParts(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function GetColFromText(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function CountDelim(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function DelTokenComma(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function FindParseBreaks_V10(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    Public Function SplitFields(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Return SplitInto(text, delimiter, parts)
    End Function
    ''' <summary>As SplitInto, with parts at least minUpper long and the fields starting at firstIndex.</summary>
    Public Function SplitFields(ByVal text As String, ByVal delimiter As String, ByRef parts() As String, ByVal minUpper As Integer, ByVal firstIndex As Integer) As Integer
        Dim count As Integer = SplitInto(text, delimiter, parts)
        Dim shift As Integer = firstIndex - 1
        ReDim Preserve parts(Math.Max(count + shift, minUpper))
        If shift > 0 Then
            For i As Integer = count To 1 Step -1
                parts(i + shift) = parts(i)
            Next
            For i As Integer = 1 To shift
                parts(i) = Nothing
            Next
        ElseIf shift < 0 Then
            For i As Integer = 1 To count
                parts(i + shift) = parts(i)
            Next
            parts(count) = Nothing
        End If
        Return count
    End Function
    ''' <summary>As SplitInto, keeping whatever the caller put in parts(0).</summary>
    Public Function NParseString(ByVal text As String, ByVal delimiter As String, ByRef parts() As String) As Integer
        Dim first As String = If(parts IsNot Nothing AndAlso parts.Length > 0, parts(0), Nothing)
        Dim count As Integer = SplitInto(text, delimiter, parts)
        parts(0) = first
        Return count
    End Function

    ''' <summary>Replaces every occurrence of find in text.</summary>
    Public Function FillStringWithChar(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        If Len(text) = 0 Then Return ""
        If Len(find) = 0 Then Return text
        Return text.Replace(find, If(replacement, ""))
    End Function

    ''' <summary>
    ''' Collapses runs of separator, drops separators right after opening and right before closing
    ''' and at both ends.
    ''' </summary>
    Public Function CleanSeparators(ByVal text As String, ByVal separator As String, ByVal opening As String, ByVal closing As String) As String
        Dim result As String = Trim(If(text, ""))
        If Len(separator) = 0 Then Return result
        Do While InStr(result, separator & separator, CompareMethod.Binary) > 0
            result = result.Replace(separator & separator, separator)
        Loop
        If Len(opening) > 0 Then result = result.Replace(opening & separator, opening)
        If Len(closing) > 0 Then result = result.Replace(separator & closing, closing)
        Do While result.StartsWith(separator, StringComparison.Ordinal)
            result = result.Substring(separator.Length)
        Loop
        Do While result.EndsWith(separator, StringComparison.Ordinal) AndAlso result.Length > 0
            result = result.Substring(0, result.Length - separator.Length)
        Loop
        Return Trim(result)
    End Function

    ''' <summary>text up to the first null character, trimmed (names from dialogs and data files).</summary>
    Public Function CleanName(ByVal text As String) As String
        Dim result As String = If(text, "")
        Dim pos As Integer = result.IndexOf(ControlChars.NullChar)
        If pos >= 0 Then result = result.Substring(0, pos)
        Return Trim(result)
    End Function
    ''' <summary>Cell text without null characters and surrounding blanks.</summary>
    Public Function StripString(ByVal text As String) As String
        Return Trim(If(text, "").Replace(ControlChars.NullChar, ""))
    End Function

    ''' <summary>
    ''' Finds name among names(1..index), ignoring case. index comes back as the match's position
    ''' less one, or -1 when there is none.
    ''' </summary>
    Public Sub FindName(ByVal names() As String, ByRef index As Integer, ByVal name As String)
        Dim last As Integer = If(names Is Nothing, 0, Math.Min(index, names.Length - 1))
        For i As Integer = 1 To last
            If String.Equals(names(i), name, StringComparison.OrdinalIgnoreCase) Then
                index = i - 1
                Exit Sub
            End If
        Next
        index = -1
    End Sub

    ''' <summary>The number that follows keyword in text (all of text when keyword is absent).</summary>
    Public Sub ParseSpec(ByVal keyword As String, ByVal text As String, ByRef value As Double)
        Dim rest As String = If(text, "")
        Dim pos As Integer = If(Len(keyword) = 0, 0, InStr(1, rest, keyword, CompareMethod.Text))
        If pos > 0 Then rest = Mid(rest, pos + Len(keyword))
        rest = Trim(rest).TrimStart("="c, ":"c, " "c)
        value = MathHelper.ReadDouble(rest)
    End Sub
    Public Sub Evaluate(ByVal keyword As String, ByVal text As String, ByRef value As Double)
        ParseSpec(keyword, text, value)
    End Sub

    ''' <summary>
    ''' Reads a list of numbers and series into values(1..count). A series is "start word end",
    ''' optionally followed by "word step"; its word must be rangeWord when one is given (any word
    ''' otherwise). On an unreadable item errorItem is its position and the count is 0.
    ''' </summary>
    Private Function ParseSeries(ByVal text As String, ByVal rangeWord As String, ByRef values() As Double, ByRef errorItem As Integer) As Integer
        Dim items() As String = Nothing
        Dim n As Integer = SplitItems(text, items)
        Dim result As New List(Of Double)
        Dim i As Integer = 1
        errorItem = 0
        Do While i <= n
            If Not IsNumeric(items(i)) Then errorItem = i : Exit Do
            Dim start As Double = MathHelper.ReadDouble(items(i))
            If i + 2 <= n AndAlso Not IsNumeric(items(i + 1)) AndAlso IsNumeric(items(i + 2)) AndAlso
               (Len(rangeWord) = 0 OrElse String.Equals(items(i + 1), rangeWord, StringComparison.OrdinalIgnoreCase)) Then
                Dim last As Double = MathHelper.ReadDouble(items(i + 2))
                Dim stepSize As Double = 1.0#
                i += 3
                If i + 1 <= n AndAlso Not IsNumeric(items(i)) AndAlso IsNumeric(items(i + 1)) Then
                    stepSize = Math.Abs(MathHelper.ReadDouble(items(i + 1)))
                    i += 2
                End If
                If stepSize = 0.0# Then errorItem = i - 1 : Exit Do
                Dim count As Double = Math.Floor(Math.Abs(last - start) / stepSize + 0.000000001) + 1
                If count > MaxSeriesValues Then errorItem = i - 1 : Exit Do
                Dim direction As Double = If(last < start, -1.0#, 1.0#)
                For k As Integer = 0 To CInt(count) - 1
                    result.Add(Math.Round(start + direction * stepSize * k, 10))
                Next
            Else
                result.Add(start)
                i += 1
            End If
        Loop
        If errorItem <> 0 Then result.Clear()
        ReDim values(result.Count)
        For k As Integer = 1 To result.Count
            values(k) = result(k - 1)
        Next
        Return result.Count
    End Function

    ''' <summary>Reads a value list (see ParseSeries) into values(1..count); errorItem is the first bad item or 0.</summary>
    Public Function ParseValues(ByRef errorItem As Integer, ByVal text As String, ByRef values() As Double) As Integer
        Return ParseSeries(text, "", values, errorItem)
    End Function

    ''' <summary>
    ''' Reads a value list whose series use rangeWord into values(1..count). message names the first
    ''' item that is not a number or the first value outside minimum to maximum, and count is 0 then.
    ''' </summary>
    Public Sub ParseValueList(ByVal text As String, ByVal rangeWord As String, ByVal minimum As Double, ByVal maximum As Double,
                              ByRef count As Integer, ByRef values() As Double, ByRef message As String)
        Dim errorItem As Integer
        Dim items() As String = Nothing
        message = ""
        count = ParseSeries(text, rangeWord, values, errorItem)
        If errorItem > 0 Then
            SplitItems(text, items)
            message = "Not a number or a valid series in the value list: " & items(errorItem)
            Exit Sub
        End If
        For k As Integer = 1 To count
            If values(k) < minimum OrElse values(k) > maximum Then
                message = "Value in value list: " & values(k) & " is out of range."
                count = 0
                Exit Sub
            End If
        Next
    End Sub
    Public Sub ResearchLb(ByVal text As String, ByVal rangeWord As String, ByVal minimum As Double, ByVal maximum As Double,
                          ByRef count As Integer, ByRef values() As Double, ByRef message As String)
        ParseValueList(text, rangeWord, minimum, maximum, count, values, message)
    End Sub

    ''' <summary>
    ''' Reads a means specification that starts with one of three keywords followed by two numbers.
    ''' kind is 3 for first and last means, 1 for an evenly spaced start and end, 2 for start and
    ''' step, or -1 with message set when the keyword or the two numbers are missing.
    ''' </summary>
    Public Sub ParseRangeSpec(ByVal text As String, ByRef kind As Double, ByRef first As Double, ByRef second As Double, ByRef message As String)
        Dim keys() As Integer = {323819, 324109, 324120}
        Dim kinds() As Integer = {3, 1, 2}
        Dim spec As String = Trim(If(text, ""))
        Dim items() As String = Nothing
        kind = -1
        For k As Integer = 0 To keys.Length - 1
            Dim keyword As String = StringTable.GetResourceString(keys(k))
            If Len(keyword) > 0 AndAlso spec.StartsWith(keyword, StringComparison.OrdinalIgnoreCase) Then
                If SplitItems(Mid(spec, Len(keyword) + 1), items) = 2 AndAlso IsNumeric(items(1)) AndAlso IsNumeric(items(2)) Then
                    first = MathHelper.ReadDouble(items(1))
                    second = MathHelper.ReadDouble(items(2))
                    kind = kinds(k)
                End If
                Exit For
            End If
        Next
        If kind = -1 Then message = StringTable.GetResourceString(323838)
    End Sub

    ''' <summary>Creates the folder and any missing parent folders.</summary>
    Public Sub MakeDirectories(ByVal path As String)
        If Len(path) > 0 Then Directory.CreateDirectory(path)
    End Sub

    ''' <summary>Shows the pending run-time error in a message box.</summary>
    Public Sub ShowLoadError()
        MsgBox(Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation)
    End Sub

End Module
