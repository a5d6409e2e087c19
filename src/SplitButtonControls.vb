Imports System.ComponentModel
Imports Pass2023

Namespace Global.SplitButtonControls

    Public Class ButtonNC
        Inherits Button
    End Class

    Public Class CheckBoxNC
        Inherits CheckBox
    End Class

    Public Class ComboBoxNC
        Inherits ComboBox
    End Class

    Public Class LabelNC
        Inherits Label
    End Class

    Public Class PanelNC
        Inherits Panel
    End Class

    Public Class PictureBoxNC
        Inherits PictureBox
    End Class

    Public Class SpinBoxNC
        Inherits NumericUpDown
    End Class

    Public Class TabControlNC
        Inherits TabControl
    End Class

    Public Class TextBoxNC
        Inherits TextBox
    End Class

    ''' <summary>Panel drawn with a one-pixel blue frame.</summary>
    Public Class PanelBlueBorder
        Inherits Panel
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(Color.FromArgb(127, 157, 185))
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub
    End Class

    ''' <summary>Panel that fills a form with the window background.</summary>
    Public Class PanelFormBack
        Inherits Panel
        Public Sub New()
            BackColor = SystemColors.Window
        End Sub
    End Class

    ''' <summary>A caption followed by a line to the right edge.</summary>
    Public Class HeadingLine
        Inherits Control
        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            ForeColor = Color.DarkBlue
        End Sub
        Public Property LabelText As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim sz As Size = TextRenderer.MeasureText(e.Graphics, LabelText, Font)
            TextRenderer.DrawText(e.Graphics, LabelText, Font, New Point(0, 0), ForeColor)
            Dim y As Integer = sz.Height \ 2
            Using p As New Pen(Color.FromArgb(190, 205, 230))
                e.Graphics.DrawLine(p, sz.Width + 2, y, Width - 1, y)
            End Using
        End Sub
    End Class

    ''' <summary>Panel with a heading caption at its top, underlined across the width.</summary>
    Public Class PanelHeadingUnderlineTop
        Inherits Panel
        Private _labelText As String = ""
        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub
        Public Property LabelText As String
            Get
                Return _labelText
            End Get
            Set(ByVal value As String)
                _labelText = value
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using f As New Font(Font, FontStyle.Bold)
                Dim h As Integer = TextRenderer.MeasureText(_labelText, f).Height
                TextRenderer.DrawText(e.Graphics, _labelText, f, New Point(Padding.Left, 0), Color.DarkBlue)
                Using p As New Pen(Color.FromArgb(190, 205, 230))
                    e.Graphics.DrawLine(p, Padding.Left, h + 1, Width - Padding.Right - 1, h + 1)
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>One cell of a drop-down gallery.</summary>
    Public Structure GalleryItem
        Dim Image As Image
        Dim Text As String
    End Structure

    ''' <summary>
    ''' Settings and cells of the gallery a SplitButton or DropDownButton drops down. Cells are
    ''' numbered from 1; setting ButtonCount resizes B, keeping the cells already filled, with one
    ''' spare slot after the last (the icon loops run from 0 to the count and write slot i + 1).
    ''' </summary>
    Public Class DropDownWidget
        Public B() As GalleryItem
        Private _buttonCount As Integer
        Public ColumnCount As Integer = 1
        Public ButtonWidth As Integer = 24
        Public ButtonHeight As Integer = 24
        Public ButtonWidthInc As Integer
        Public ButtonHeightInc As Integer
        Public BorderWidth As Integer = 1
        Public ButtonLayoutString As String = ""
        Public LabelLayoutString As String = ""
        Public LabelTextString As String = ""
        Public CustomButtonShow As Boolean = True
        Public CustomButtonText As String = ""
        Public CustomButtonHeight As Integer = 26
        Public CustomButtonImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Public CustomButtonPadding As Padding
        Public SeparatorColor As Color = SystemColors.ControlLight
        Public SeparatorHeight As Integer = 1
        Public LabelBackgroundColor As Color = SystemColors.Control
        Public LabelForeColor As Color = SystemColors.ControlText
        Public LabelFont As Font = SystemFonts.MenuFont
        Public ButtonTextColor As Color = SystemColors.ControlText
        Public ButtonTextFont As Font = SystemFonts.MenuFont
        Public AnimationSpeed As Integer

        Public Sub New()
            ReDim B(0)
        End Sub

        Public Property ButtonCount As Integer
            Get
                Return _buttonCount
            End Get
            Set(ByVal value As Integer)
                _buttonCount = Math.Max(0, value)
                ReDim Preserve B(_buttonCount + 1)
            End Set
        End Property

        ''' <summary>
        ''' Rows that start a labelled group: a lowercase letter at position r of LabelLayoutString
        ''' puts the next "|"-separated part of LabelTextString above row r.
        ''' </summary>
        Friend Function RowLabel(ByVal row As Integer, ByRef labelIndex As Integer) As String
            Dim layout As String = If(LabelLayoutString, "")
            If row < 1 OrElse row > layout.Length Then Return Nothing
            Dim c As Char = layout(row - 1)
            If Not Char.IsLower(c) Then Return Nothing
            Dim parts() As String = If(LabelTextString, "").Split("|"c)
            labelIndex += 1
            Return parts(Math.Min(labelIndex, parts.Length) - 1)
        End Function
    End Class

    ''' <summary>
    ''' The drop-down surface: draws the gallery cells of a DropDownWidget, the group labels and the
    ''' optional custom button, and reports the cell or button clicked.
    ''' </summary>
    Friend Class GalleryPanel
        Inherits Control
        Private ReadOnly _w As DropDownWidget
        Private _cells As New List(Of KeyValuePair(Of Integer, Rectangle))
        Private _labels As New List(Of KeyValuePair(Of String, Rectangle))
        Private _custom As Rectangle
        Private _hot As Integer = -1
        Friend Event CellClicked(ByVal index As Integer)
        Friend Event CustomClicked()

        Friend Sub New(ByVal w As DropDownWidget)
            _w = w
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.Window
            Layout()
        End Sub

        Private Shadows Sub Layout()
            Const gap As Integer = 2
            Dim cols As Integer = Math.Max(1, _w.ColumnCount)
            Dim rows As Integer = (_w.ButtonCount + cols - 1) \ cols
            Dim y As Integer = gap, labelIndex As Integer
            _cells.Clear() : _labels.Clear()
            For r As Integer = 1 To rows
                Dim caption As String = _w.RowLabel(r, labelIndex)
                If caption IsNot Nothing Then
                    Dim h As Integer = TextRenderer.MeasureText(caption, _w.LabelFont).Height + 2
                    _labels.Add(New KeyValuePair(Of String, Rectangle)(caption, New Rectangle(0, y, cols * (_w.ButtonWidth + gap) + gap, h)))
                    y += h + _w.SeparatorHeight + gap
                End If
                For c As Integer = 1 To cols
                    Dim i As Integer = (r - 1) * cols + c
                    If i > _w.ButtonCount Then Exit For
                    _cells.Add(New KeyValuePair(Of Integer, Rectangle)(i, New Rectangle(gap + (c - 1) * (_w.ButtonWidth + gap), y, _w.ButtonWidth, _w.ButtonHeight)))
                Next
                y += _w.ButtonHeight + gap
            Next
            Dim width As Integer = cols * (_w.ButtonWidth + gap) + gap
            If _w.CustomButtonShow Then
                y += _w.SeparatorHeight
                _custom = New Rectangle(gap, y, width - 2 * gap, _w.CustomButtonHeight)
                y += _w.CustomButtonHeight + gap
            Else
                _custom = Rectangle.Empty
            End If
            Size = New Size(width + 2 * _w.BorderWidth, y + 2 * _w.BorderWidth)
        End Sub

        Private Function HitCell(ByVal p As Point) As Integer
            For Each kv In _cells
                If kv.Value.Contains(p) Then Return kv.Key
            Next
            If _custom.Contains(p) Then Return 0
            Return -1
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim h As Integer = HitCell(e.Location)
            If h <> _hot Then _hot = h : Invalidate()
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            _hot = -1 : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim h As Integer = HitCell(e.Location)
            If h > 0 Then
                RaiseEvent CellClicked(h)
            ElseIf h = 0 Then
                RaiseEvent CustomClicked()
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            For Each kv In _labels
                Using br As New SolidBrush(_w.LabelBackgroundColor)
                    g.FillRectangle(br, kv.Value)
                End Using
                TextRenderer.DrawText(g, kv.Key, _w.LabelFont, kv.Value, _w.LabelForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
                If _w.SeparatorHeight > 0 Then
                    Using br As New SolidBrush(_w.SeparatorColor)
                        g.FillRectangle(br, kv.Value.Left, kv.Value.Bottom, kv.Value.Width, _w.SeparatorHeight)
                    End Using
                End If
            Next
            For Each kv In _cells
                Dim r As Rectangle = kv.Value
                If kv.Key = _hot Then r.Inflate(_w.ButtonWidthInc \ 7, _w.ButtonHeightInc \ 7)
                Dim img As Image = _w.B(kv.Key).Image
                If img IsNot Nothing Then
                    g.DrawImage(img, r.Left + (r.Width - img.Width) \ 2, r.Top + (r.Height - img.Height) \ 2, img.Width, img.Height)
                ElseIf Not String.IsNullOrEmpty(_w.B(kv.Key).Text) Then
                    TextRenderer.DrawText(g, _w.B(kv.Key).Text, _w.ButtonTextFont, r, _w.ButtonTextColor)
                End If
                g.DrawRectangle(If(kv.Key = _hot, Pens.DarkOrange, Pens.Gainsboro), r)
            Next
            If Not _custom.IsEmpty Then
                If _w.SeparatorHeight > 0 Then
                    Using br As New SolidBrush(_w.SeparatorColor)
                        g.FillRectangle(br, _custom.Left, _custom.Top - _w.SeparatorHeight, _custom.Width, _w.SeparatorHeight)
                    End Using
                End If
                Dim r As Rectangle = Rectangle.Inflate(_custom, -_w.CustomButtonPadding.All, 0)
                TextRenderer.DrawText(g, _w.CustomButtonText, _w.ButtonTextFont, r, _w.ButtonTextColor, AlignFlags(_w.CustomButtonImageAlign) Or TextFormatFlags.HidePrefix)
                g.DrawRectangle(If(_hot = 0, Pens.DarkOrange, Pens.Gainsboro), _custom)
            End If
            If _w.BorderWidth > 0 Then
                Using p As New Pen(Color.Gray, _w.BorderWidth)
                    g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
                End Using
            End If
        End Sub

        Private Shared Function AlignFlags(ByVal a As ContentAlignment) As TextFormatFlags
            Select Case a
                Case ContentAlignment.MiddleLeft, ContentAlignment.TopLeft, ContentAlignment.BottomLeft
                    Return TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.MiddleRight, ContentAlignment.TopRight, ContentAlignment.BottomRight
                    Return TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                Case Else
                    Return TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Hosts a control as a popup under an owner control. With AutoHidePopup set (the default)
    ''' the popup closes when it loses focus; callers clear it while a dialog of theirs is open.
    ''' </summary>
    Public Class PopupHelper
        Inherits ToolStripDropDown
        Private ReadOnly _host As ToolStripControlHost
        Public Event PopupShown As PopupShownEventHandler
        Public Event PopupClosed As PopupClosedEventHandler
        Public Event PopupCancel As PopupCancelEventHandler

        Public Sub New(ByVal content As Control)
            content.Margin = Padding.Empty
            _host = New ToolStripControlHost(content)
            _host.Margin = Padding.Empty : _host.Padding = Padding.Empty : _host.AutoSize = False
            _host.Size = content.Size
            Padding = Padding.Empty
            Items.Add(_host)
            AutoHidePopup = True
            TakeKeys(content)
        End Sub

        ''' <summary>
        ''' Mono offers a key typed in the content to the menus' shortcuts first, and their check casts
        ''' the typing control's top-level control, this drop-down, to a Form, which ends the program;
        ''' so the content's controls take every key as their own input.
        ''' </summary>
        Private Shared Sub TakeKeys(ByVal c As Control)
            AddHandler c.PreviewKeyDown, Sub(s, e) e.IsInputKey = True
            For Each child As Control In c.Controls
                TakeKeys(child)
            Next
        End Sub

        Public Property AutoHidePopup As Boolean
            Get
                Return AutoClose
            End Get
            Set(ByVal value As Boolean)
                AutoClose = value
            End Set
        End Property

        Public Sub ShowPopup(ByVal owner As Control)
            Show(owner, New Point(0, owner.Height))
            RaiseEvent PopupShown(Me, New PopupShownEventArgs())
        End Sub

        Protected Overrides Sub OnClosing(ByVal e As ToolStripDropDownClosingEventArgs)
            If e.CloseReason <> ToolStripDropDownCloseReason.CloseCalled Then
                Dim c As New PopupCancelEventArgs()
                RaiseEvent PopupCancel(Me, c)
                e.Cancel = c.Cancel
            End If
            MyBase.OnClosing(e)
        End Sub

        Protected Overrides Sub OnClosed(ByVal e As ToolStripDropDownClosedEventArgs)
            MyBase.OnClosed(e)
            RaiseEvent PopupClosed(Me, New PopupClosedEventArgs())
        End Sub
    End Class

    ''' <summary>
    ''' A button with a gallery drop-down. GetWindowReady is raised just before the gallery opens
    ''' so the owner can fill DDWT; a click on a cell sets SelectedIndex (zero based) and raises
    ''' ButtonClicked; the custom button raises CustomButtonClicked.
    ''' </summary>
    Public Class DropDownButton
        Inherits Button
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly DDWT As New DropDownWidget()
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property popupHelper As PopupHelper
        Public Property SelectedIndex As Integer = -1
        Public Event ButtonClicked As EventHandler
        Public Event CustomButtonClicked As EventHandler
        Public Event GetWindowReady As EventHandler
        Public Event DropDownClosed As EventHandler

        Public Property ButtonCount As Integer
            Get
                Return DDWT.ButtonCount
            End Get
            Set(ByVal value As Integer)
                DDWT.ButtonCount = value
            End Set
        End Property
        Public Property ColumnCount As Integer
            Get
                Return DDWT.ColumnCount
            End Get
            Set(ByVal value As Integer)
                DDWT.ColumnCount = value
            End Set
        End Property
        Public Property ButtonWidth As Integer
            Get
                Return DDWT.ButtonWidth
            End Get
            Set(ByVal value As Integer)
                DDWT.ButtonWidth = value
            End Set
        End Property
        Public Property ButtonHeight As Integer
            Get
                Return DDWT.ButtonHeight
            End Get
            Set(ByVal value As Integer)
                DDWT.ButtonHeight = value
            End Set
        End Property
        Public Property ButtonLayoutString As String
            Get
                Return DDWT.ButtonLayoutString
            End Get
            Set(ByVal value As String)
                DDWT.ButtonLayoutString = value
            End Set
        End Property
        Public Property SeparatorHeight As Integer
            Get
                Return DDWT.SeparatorHeight
            End Get
            Set(ByVal value As Integer)
                DDWT.SeparatorHeight = value
            End Set
        End Property
        Public Property BorderWidth As Integer
            Get
                Return DDWT.BorderWidth
            End Get
            Set(ByVal value As Integer)
                DDWT.BorderWidth = value
            End Set
        End Property
        Public Property CustomButtonShow As Boolean
            Get
                Return DDWT.CustomButtonShow
            End Get
            Set(ByVal value As Boolean)
                DDWT.CustomButtonShow = value
            End Set
        End Property
        Public Property CustomButtonText As String
            Get
                Return DDWT.CustomButtonText
            End Get
            Set(ByVal value As String)
                DDWT.CustomButtonText = value
            End Set
        End Property
        Public Property ButtonTextColor As Color
            Get
                Return DDWT.ButtonTextColor
            End Get
            Set(ByVal value As Color)
                DDWT.ButtonTextColor = value
            End Set
        End Property
        Public Property AnimationSpeed As Integer
            Get
                Return DDWT.AnimationSpeed
            End Get
            Set(ByVal value As Integer)
                DDWT.AnimationSpeed = value
            End Set
        End Property

        ''' <summary>Opens the gallery under the button.</summary>
        Public Sub ShowDropDown()
            RaiseEvent GetWindowReady(Me, EventArgs.Empty)
            Dim gallery As New GalleryPanel(DDWT)
            Dim popup As New PopupHelper(gallery)
            popupHelper = popup
            AddHandler gallery.CellClicked, Sub(i As Integer)
                                                SelectedIndex = i - 1
                                                RaiseEvent ButtonClicked(Me, EventArgs.Empty)
                                                popup.Close()
                                            End Sub
            AddHandler gallery.CustomClicked, Sub()
                                                  popup.AutoHidePopup = False
                                                  RaiseEvent CustomButtonClicked(Me, EventArgs.Empty)
                                                  popup.Close()
                                              End Sub
            AddHandler popup.Closed, Sub(s As Object, e As ToolStripDropDownClosedEventArgs)
                                         popupHelper = Nothing
                                         RaiseEvent DropDownClosed(Me, EventArgs.Empty)
                                     End Sub
            popup.ShowPopup(Me)
        End Sub

        Protected Overridable Function InDropDownPart(ByVal p As Point) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left AndAlso ClientRectangle.Contains(e.Location) Then
                If InDropDownPart(e.Location) Then
                    ShowDropDown()
                Else
                    RaiseEvent ButtonClicked(Me, EventArgs.Empty)
                End If
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Integer = Width - 12, y As Integer = Height \ 2 - 1
            e.Graphics.FillPolygon(If(Enabled, Brushes.Black, Brushes.Gray), New Point() {New Point(x, y), New Point(x + 7, y), New Point(x + 3, y + 4)})
        End Sub
    End Class

    ''' <summary>
    ''' A DropDownButton whose face is split: the part left of the arrow raises ButtonClicked with
    ''' the last selection, the arrow part opens the gallery.
    ''' </summary>
    Public Class SplitButton
        Inherits DropDownButton
        Private Const ArrowWidth As Integer = 16

        Protected Overrides Function InDropDownPart(ByVal p As Point) As Boolean
            Return p.X >= Width - ArrowWidth
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Integer = Width - ArrowWidth
            e.Graphics.DrawLine(SystemPens.ControlDark, x, 4, x, Height - 5)
        End Sub
    End Class

End Namespace
