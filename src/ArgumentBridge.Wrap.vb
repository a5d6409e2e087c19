Partial Module ArgumentBridge

    ''' <summary>
    ''' Splits text into its CrLf lines and wraps each at the report column width (maxWidth pixels
    ''' when given, less indent; a negative maxWidth is the offset of the text's tab stop, which
    ''' shortens the column width), measured in the report font with the given style and broken at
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

    ''' <summary>WrapText for a cell with width pixels of room up to the next tab stop.</summary>
    Public Sub WrapTextToWidth(ByVal text As String, ByVal width As Single, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String)
        WrapText(text, count, lines, indent, style, delimiter, CInt(width))
    End Sub

    ''' <summary>WrapText for a cell that starts tabOffset (zero or negative) into the line.</summary>
    Public Sub WrapTextWithIndent(ByVal text As String, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String, ByVal tabOffset As Integer)
        WrapText(text, count, lines, indent, style, delimiter, tabOffset)
    End Sub

    ''' <summary>Lays a paragraph out into report lines; the same as WrapText.</summary>
    Public Sub LayoutPara(ByVal text As String, ByRef count As Integer, ByRef lines() As String, ByVal indent As Integer, ByVal style As FontStyle, ByVal delimiter As String, ByVal maxWidth As Integer)
        WrapText(text, count, lines, indent, style, delimiter, maxWidth)
    End Sub

End Module
