Partial Module ArgumentBridge

    ''' <summary>
    ''' Splits text into its CrLf lines and wraps each at the report column width (maxWidth pixels
    ''' when positive; a negative maxWidth is the tab position the text starts at, taken off the
    ''' page width), less indent, measured in the report font with the given style and broken at
    ''' the delimiter. lines is filled from 1 and count is the number of lines.
    ''' </summary>
    Public Sub WrapText(ByVal text As String, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String, ByVal maxWidth As Integer)
        Dim limit As Double = If(maxWidth > 0, maxWidth, GetColumnWidth() * 96.0 + maxWidth) - indent
        count = 0
        ReDim lines(0)
        Dim fontName As String = Globals.FontSettings.Font.FontName
        Using font As New Font(If(String.IsNullOrEmpty(fontName), SystemFonts.DefaultFont.Name, fontName), CSng(Math.Max(1, Globals.FontSettings.Font.Size)), style)
            For Each paragraph As String In Split(If(text, ""), vbCrLf)
                Dim line As String = ""
                For Each word As String In If(String.IsNullOrEmpty(delimiter), {paragraph}, Split(paragraph, delimiter))
                    Dim candidate As String = If(line = "", word, line & delimiter & word)
                    If line <> "" AndAlso limit > 0 AndAlso TextRenderer.MeasureText(candidate, font).Width > limit Then
                        count += 1
                        ReDim Preserve lines(count)
                        lines(count) = line
                        line = word
                    Else
                        line = candidate
                    End If
                Next
                count += 1
                ReDim Preserve lines(count)
                lines(count) = line
            Next
        End Using
    End Sub

    ''' <summary>Lays a paragraph out into report lines; the same as WrapText.</summary>
    Public Sub LayoutPara(ByVal text As String, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String, ByVal maxWidth As Integer)
        WrapText(text, count, lines, indent, style, delimiter, maxWidth)
    End Sub

    ''' <summary>WrapText at width pixels.</summary>
    Public Sub WrapTextToWidth(ByVal text As String, ByVal width As Single, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String)
        WrapText(text, count, lines, indent, style, delimiter, CInt(width))
    End Sub

    ''' <summary>WrapText on the page width less the tab position -offset the text starts at.</summary>
    Public Sub WrapTextWithIndent(ByVal text As String, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String, ByVal offset As Integer)
        WrapText(text, count, lines, indent, style, delimiter, offset)
    End Sub

End Module
