' Stand-in for the TX Text Control word-processing control (outside library, not served by any registry here).
' The document lives in a RichTextBox: text, character and paragraph formats, tabs, page settings and
' named targets. Sizes and indents are in twips (1/1440 inch), page sizes and margins in 1/100 inch,
' and a form feed character marks a page break.
Namespace TXTextControl

    Public Enum HorizontalAlignment
        Left
        Center
    End Enum

    Public Enum FontUnderlineStyle
        None
        [Single]
    End Enum

    ''' <summary>Tab stop kinds as the ruler codes number them.</summary>
    Public Enum TabType
        LeftTab = 1
        RightTab
        CenterTab
        DecimalTab
    End Enum

    Public Class Image
    End Class

    Public Class PageSize
        Public Property Width As Single
        Public Property Height As Single

        Public Sub New(ByVal width As Single, ByVal height As Single)
            Me.Width = width
            Me.Height = height
        End Sub
    End Class

    Public Class PageMargins
        Public Property Left As Single
        Public Property Top As Single
        Public Property Right As Single
        Public Property Bottom As Single

        Public Sub New(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
            Me.Left = left : Me.Top = top : Me.Right = right : Me.Bottom = bottom
        End Sub
    End Class

    ''' <summary>A caret position; Page is filled in when read from the control.</summary>
    Public Class InputPosition
        Public ReadOnly Property TextPosition As Integer
        Public Property Page As Integer = 1

        Public Sub New(ByVal textPosition As Integer)
            Me.TextPosition = textPosition
        End Sub
    End Class

    ''' <summary>A named place in the document; Start is where it was added.</summary>
    Public Class DocumentTarget
        Public ReadOnly Property TargetName As String
        Public Property Name As String
        Public Property Start As Integer

        Public Sub New(ByVal targetName As String)
            Me.TargetName = targetName
            Name = targetName
        End Sub
    End Class

    Public Class DocumentTargetCollection
        Inherits List(Of DocumentTarget)
        Private ReadOnly owner As TextControl

        Friend Sub New(ByVal tc As TextControl)
            owner = tc
        End Sub

        ''' <summary>Places the target at the input position.</summary>
        Public Shadows Function Add(ByVal target As DocumentTarget) As Boolean
            target.Start = owner.SelectionStart
            MyBase.Add(target)
            Return True
        End Function
    End Class

    ''' <summary>A text line (paragraph) of the document.</summary>
    Public Class Line
        Public ReadOnly Property Start As Integer
        Public ReadOnly Property Length As Integer
        ''' <summary>Extent of the line's text in twips.</summary>
        Public ReadOnly Property TextBounds As Rectangle

        Friend Sub New(ByVal start As Integer, ByVal length As Integer, ByVal bounds As Rectangle)
            Me.Start = start : Me.Length = length : TextBounds = bounds
        End Sub
    End Class

    ''' <summary>Lines numbered from 1.</summary>
    Public Class LineCollection
        Private ReadOnly tc As TextControl

        Friend Sub New(ByVal owner As TextControl)
            tc = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return tc.Text.Count(Function(ch) ch = ControlChars.Lf) + 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal number As Integer) As Line
            Get
                Dim text As String = tc.Text, start As Integer = 0
                For i As Integer = 2 To number
                    start = text.IndexOf(vbLf, start) + 1
                Next
                Dim stop_ As Integer = text.IndexOf(vbLf, start)
                If stop_ < 0 Then stop_ = text.Length
                Dim selStart As Integer = tc.SelectionStart, selLength As Integer = tc.SelectionLength
                tc.Select(start, stop_ - start)
                Dim f As Font = tc.CurrentFont
                tc.Select(selStart, selLength)
                Dim size As Size = TextRenderer.MeasureText(text.Substring(start, stop_ - start), f, Size.Empty, TextFormatFlags.NoPadding)
                Using g As Graphics = tc.CreateGraphics()
                    Return New Line(start, stop_ - start, New Rectangle(0, 0, CInt(size.Width * 1440 / g.DpiX), CInt(size.Height * 1440 / g.DpiY)))
                End Using
            End Get
        End Property
    End Class

    ''' <summary>Paragraph format of the selection, applied as it is set.</summary>
    Public Class ParagraphFormat
        Private ReadOnly tc As TextControl
        Private _left, _hanging, _right As Integer
        Private _tabPositions As Integer() = {}

        Friend Sub New(ByVal owner As TextControl)
            tc = owner
        End Sub

        Public Property Alignment As HorizontalAlignment
            Get
                Return If(tc.SelectionAlignment = System.Windows.Forms.HorizontalAlignment.Center, HorizontalAlignment.Center, HorizontalAlignment.Left)
            End Get
            Set(ByVal value As HorizontalAlignment)
                tc.SelectionAlignment = If(value = HorizontalAlignment.Center, System.Windows.Forms.HorizontalAlignment.Center, System.Windows.Forms.HorizontalAlignment.Left)
            End Set
        End Property

        ''' <summary>Indent of every line from the left margin.</summary>
        Public Property LeftIndent As Integer
            Get
                Return _left
            End Get
            Set(ByVal value As Integer)
                _left = value : ApplyIndents()
            End Set
        End Property

        ''' <summary>Offset of a paragraph's first line from the left indent (negative: further left).</summary>
        Public Property HangingIndent As Integer
            Get
                Return _hanging
            End Get
            Set(ByVal value As Integer)
                _hanging = value : ApplyIndents()
            End Set
        End Property

        Public Property RightIndent As Integer
            Get
                Return _right
            End Get
            Set(ByVal value As Integer)
                _right = value : tc.SelectionRightIndent = tc.TwipsToPixels(value)
            End Set
        End Property

        Public Property TabPositions As Integer()
            Get
                Return _tabPositions
            End Get
            Set(ByVal value As Integer())
                _tabPositions = If(value, {})
                tc.SelectionTabs = _tabPositions.Where(Function(t) t > 0).Select(Function(t) tc.TwipsToPixels(t)).Distinct().OrderBy(Function(t) t).ToArray()
            End Set
        End Property

        ''' <summary>Kinds of the tab stops; the RichTextBox underneath sets every stop as a left tab.</summary>
        Public Property TabTypes As TabType()

        Private Sub ApplyIndents()
            tc.SelectionIndent = tc.TwipsToPixels(_left + _hanging)
            tc.SelectionHangingIndent = tc.TwipsToPixels(-_hanging)
        End Sub
    End Class

    ''' <summary>The selection; with length 0 its formats apply to the text typed or set next.</summary>
    Public Class Selection
        Private ReadOnly tc As TextControl
        ' Formats set with nothing selected, kept for the text set next at that caret position: the
        ' RichTextBox underneath keeps them only in an empty document.
        Private pendingAt As Integer = -1
        Private pendingColor As Color
        Private pendingFont As Font

        Friend Sub New(ByVal owner As TextControl)
            tc = owner
        End Sub

        Private ReadOnly Property Pending As Boolean
            Get
                Return pendingAt = tc.SelectionStart AndAlso tc.SelectionLength = 0
            End Get
        End Property

        Private Sub Keep()
            If Not Pending Then
                pendingColor = tc.CurrentColor
                pendingFont = tc.CurrentFont
                pendingAt = tc.SelectionStart
            End If
        End Sub

        Friend Sub Forget()
            pendingAt = -1
        End Sub

        Public Property Start As Integer
            Get
                Return tc.SelectionStart
            End Get
            Set(ByVal value As Integer)
                tc.SelectionStart = value
            End Set
        End Property

        Public Property Length As Integer
            Get
                Return tc.SelectionLength
            End Get
            Set(ByVal value As Integer)
                tc.SelectionLength = value
            End Set
        End Property

        ''' <summary>Replaces the selection with the text, in the selection's formats.</summary>
        Public Property Text As String
            Get
                Return tc.SelectedText
            End Get
            Set(ByVal value As String)
                Dim start As Integer = tc.SelectionStart, apply As Boolean = Pending
                Dim stop_ As Integer = tc.TextLength - tc.SelectionLength
                tc.SelectedText = If(value, "")
                ' Mono's caret can lag behind text set after a font change; the length tells the end.
                stop_ = start + tc.TextLength - stop_
                tc.Select(stop_, 0)
                If apply AndAlso stop_ > start Then
                    tc.Select(start, stop_ - start)
                    tc.SelectionColor = pendingColor
                    tc.SelectionFont = pendingFont
                    tc.Select(stop_, 0)
                    pendingAt = stop_
                End If
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return If(Pending, pendingColor, tc.CurrentColor)
            End Get
            Set(ByVal value As Color)
                tc.SelectionColor = value
                If tc.SelectionLength = 0 Then Keep() : pendingColor = value
            End Set
        End Property

        Private ReadOnly Property Current As Font
            Get
                Return If(Pending, pendingFont, tc.CurrentFont)
            End Get
        End Property

        Private Sub SetFont(ByVal name As String, ByVal points As Single, ByVal style As FontStyle)
            If String.IsNullOrEmpty(name) Then name = Current.FontFamily.Name
            If points <= 0 Then points = Current.SizeInPoints
            Dim f As New Font(name, points, style)
            tc.SelectionFont = f
            If tc.SelectionLength = 0 Then Keep() : pendingFont = f
        End Sub

        Private Sub SetStyle(ByVal flag As FontStyle, ByVal isOn As Boolean)
            SetFont(Nothing, 0, If(isOn, Current.Style Or flag, Current.Style And Not flag))
        End Sub

        Public Property Bold As Boolean
            Get
                Return Current.Bold
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Bold, value)
            End Set
        End Property

        Public Property Italic As Boolean
            Get
                Return Current.Italic
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Italic, value)
            End Set
        End Property

        Public Property Underline As FontUnderlineStyle
            Get
                Return If(Current.Underline, FontUnderlineStyle.Single, FontUnderlineStyle.None)
            End Get
            Set(ByVal value As FontUnderlineStyle)
                SetStyle(FontStyle.Underline, value <> FontUnderlineStyle.None)
            End Set
        End Property

        Public Property FontName As String
            Get
                Return Current.FontFamily.Name
            End Get
            Set(ByVal value As String)
                SetFont(value, 0, Current.Style)
            End Set
        End Property

        ''' <summary>Font size in twips (20 per point).</summary>
        Public Property FontSize As Integer
            Get
                Return CInt(Current.SizeInPoints * 20)
            End Get
            Set(ByVal value As Integer)
                SetFont(Nothing, value / 20.0F, Current.Style)
            End Set
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return tc.ParagraphFormat
            End Get
        End Property
    End Class

    Public Class TextControl
        Inherits RichTextBox

        Public ReadOnly Property Selection As Selection
        Public ReadOnly Property ParagraphFormat As ParagraphFormat
        Public ReadOnly Property DocumentTargets As DocumentTargetCollection
        Public Shadows ReadOnly Property Lines As LineCollection
        Public Property PageSize As New PageSize(850, 1100)
        Public Property PageMargins As New PageMargins(100, 100, 100, 100)
        Public Property Landscape As Boolean
        Private _allowUndo As Boolean = True

        Public Sub New()
            Selection = New Selection(Me)
            ParagraphFormat = New ParagraphFormat(Me)
            DocumentTargets = New DocumentTargetCollection(Me)
            Lines = New LineCollection(Me)
            HideSelection = False
            AcceptsTab = True
            DetectUrls = False
        End Sub

        ''' <summary>Font of the selection, the control's font where the selection has none (mixed fonts, or none found at the text end).</summary>
        Friend ReadOnly Property CurrentFont As Font
            Get
                Try
                    Return If(SelectionFont, Font)
                Catch ex As NullReferenceException
                    Return Font
                End Try
            End Get
        End Property

        ''' <summary>Colour of the selection, the control's colour where Mono finds none (text replaced under a selection).</summary>
        Friend ReadOnly Property CurrentColor As Color
            Get
                Try
                    Return SelectionColor
                Catch ex As NullReferenceException
                    Return ForeColor
                End Try
            End Get
        End Property

        Friend Function TwipsToPixels(ByVal twips As Integer) As Integer
            Using g As Graphics = CreateGraphics()
                Return CInt(twips * g.DpiX / 1440)
            End Using
        End Function

        ''' <summary>Setting it clears the undo history, so what was written while it was False cannot be undone.</summary>
        Public Property AllowUndo As Boolean
            Get
                Return _allowUndo
            End Get
            Set(ByVal value As Boolean)
                _allowUndo = value
                ClearUndo()
            End Set
        End Property

        Private Function PageAt(ByVal position As Integer) As Integer
            Dim text As String = Me.Text
            Return text.Substring(0, Math.Min(position, text.Length)).Count(Function(ch) ch = ControlChars.FormFeed) + 1
        End Function

        Public Property InputPosition As InputPosition
            Get
                Return New InputPosition(SelectionStart) With {.Page = PageAt(SelectionStart)}
            End Get
            Set(ByVal value As InputPosition)
                [Select](Math.Max(0, Math.Min(value.TextPosition, TextLength)), 0)
            End Set
        End Property

        Public ReadOnly Property Pages As Integer
            Get
                Return PageAt(TextLength)
            End Get
        End Property

        ''' <summary>Empties the document: text, targets, formats and undo history.</summary>
        Public Sub ResetContents()
            Clear()
            Selection.Forget()
            DocumentTargets.Clear()
            SelectionFont = Font
            SelectionColor = ForeColor
            ParagraphFormat.LeftIndent = 0
            ParagraphFormat.HangingIndent = 0
            ParagraphFormat.RightIndent = 0
            ParagraphFormat.TabPositions = Nothing
            ParagraphFormat.Alignment = HorizontalAlignment.Left
            ClearUndo()
        End Sub
    End Class

End Namespace
