' Stand-in for the FarPoint spreadsheet grid control (outside library, not served by any registry here).
' Draws the active sheet with its headers, scrolls, selects, edits cells in place, copies and pastes
' tab-separated text, and runs the actions its key maps name.
Namespace FarPoint.Win.Spread

    Public Class FpSpread
        Inherits Control

        Private ReadOnly vBar As New VScrollBar() With {.Dock = DockStyle.Right, .Visible = False}
        Private ReadOnly hBar As New HScrollBar() With {.Dock = DockStyle.Bottom, .Visible = False}
        Private editBox As TextBox
        Private firstRow, firstCol, anchorRow, anchorCol As Integer
        Private inputMap As New InputMap()
        Private actionMap As New ActionMap()

        ''' <summary>Raised after the user changed cells (typing, cutting, pasting or a mapped action).</summary>
        Public Event CellChanged(ByVal sender As Object, ByVal row As Integer, ByVal column As Integer)

        Public ReadOnly Property ActiveSheet As New SheetView()
        Public Property Skin As New SpreadSkin()
        Public Property BorderStyle As BorderStyle = BorderStyle.FixedSingle
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        Public Property ColumnSplitBoxPolicy As SplitBoxPolicy
        Public Property RowSplitBoxPolicy As SplitBoxPolicy
        Public Property ScrollTipPolicy As ScrollTipPolicy
        Public Property ScrollBarTrackPolicy As ScrollBarTrackPolicy
        Public Property ClipboardOptions As ClipboardOptions
        Public Property RangeDragFillMode As DragFillMode
        Public Property AllowCellOverflow As Boolean
        Public Property AllowDragDrop As Boolean
        Public Property AllowDragFill As Boolean
        Public Property AllowEditOverflow As Boolean
        Public Property AllowUserFormulas As Boolean
        Public Property AllowUserZoom As Boolean
        Public Property ScrollBarShowMax As Boolean
        Public Property ScrollBarMaxAlign As Boolean
        Public Property SuspendAnimations As Boolean
        Public Property DragFillDataOnly As Boolean
        Public Property EnableDragFillMenu As Boolean
        ''' <summary>Typing over a cell replaces its text (else the text is added to).</summary>
        Public Property EditModeReplace As Boolean
        ''' <summary>A paste smaller than the selection is repeated to fill it.</summary>
        Public Property ClipboardPasteToFill As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            ActiveSheet.Owner = Me
            BackColor = SystemColors.Window
            Controls.Add(vBar)
            Controls.Add(hBar)
            AddHandler vBar.Scroll, Sub() SetFirst(vBar.Value, firstCol)
            AddHandler hBar.Scroll, Sub() SetFirst(firstRow, hBar.Value)
        End Sub

        Public Function GetActionMap() As ActionMap
            Return actionMap
        End Function

        Public Sub SetActionMap(ByVal map As ActionMap)
            actionMap = map
        End Sub

        Public Function GetInputMap(ByVal mode As InputMapMode) As InputMap
            Return inputMap
        End Function

        Public Sub SetInputMap(ByVal mode As InputMapMode, ByVal map As InputMap)
            inputMap = map
        End Sub

        ''' <summary>Scrolls so that the active cell is the top-left visible cell.</summary>
        Public Sub ShowActiveCell(ByVal vertical As VerticalPosition, ByVal horizontal As HorizontalPosition)
            SetFirst(ActiveSheet.ActiveRowIndex, ActiveSheet.ActiveColumnIndex)
        End Sub

        Private ReadOnly Property HeaderWidth As Integer
            Get
                Return CInt(ActiveSheet.RowHeader.Columns(0).Width)
            End Get
        End Property

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return CInt(ActiveSheet.Rows.Default.Height)
            End Get
        End Property

        Private Sub SetFirst(ByVal row As Integer, ByVal col As Integer)
            firstRow = Math.Max(0, Math.Min(row, ActiveSheet.RowCount - 1))
            firstCol = Math.Max(0, Math.Min(col, ActiveSheet.ColumnCount - 1))
            UpdateBars()
            Invalidate()
        End Sub

        Private Function VisibleRows() As Integer
            Dim h As Integer = ClientSize.Height - HeaderHeight - If(hBar.Visible, hBar.Height, 0), n As Integer
            Dim r As Integer = firstRow
            While r < ActiveSheet.RowCount AndAlso h >= ActiveSheet.Rows(r).Height
                h -= CInt(ActiveSheet.Rows(r).Height) : n += 1 : r += 1
            End While
            Return Math.Max(n, 1)
        End Function

        Private Function VisibleColumns() As Integer
            Dim w As Integer = ClientSize.Width - HeaderWidth - If(vBar.Visible, vBar.Width, 0), n As Integer
            Dim c As Integer = firstCol
            While c < ActiveSheet.ColumnCount AndAlso w >= ActiveSheet.Columns(c).Width
                w -= CInt(ActiveSheet.Columns(c).Width) : n += 1 : c += 1
            End While
            Return Math.Max(n, 1)
        End Function

        Private Sub UpdateBars()
            Dim s As SheetView = ActiveSheet
            vBar.Visible = s.RowCount > VisibleRows() OrElse firstRow > 0
            hBar.Visible = s.ColumnCount > VisibleColumns() OrElse firstCol > 0
            vBar.LargeChange = VisibleRows() : vBar.Maximum = Math.Max(s.RowCount - 1, 0) + vBar.LargeChange - 1 : vBar.Value = firstRow
            hBar.LargeChange = VisibleColumns() : hBar.Maximum = Math.Max(s.ColumnCount - 1, 0) + hBar.LargeChange - 1 : hBar.Value = firstCol
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            UpdateBars()
        End Sub

        Private Shared Function ColumnLetters(ByVal c As Integer) As String
            Dim s As String = ""
            c += 1
            While c > 0
                s = ChrW(65 + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>Screen rectangle of a cell, or an empty one when it is scrolled out of view.</summary>
        Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
            If row < firstRow OrElse col < firstCol Then Return Rectangle.Empty
            Dim x As Integer = HeaderWidth, y As Integer = HeaderHeight
            For c As Integer = firstCol To col - 1 : x += CInt(ActiveSheet.Columns(c).Width) : Next
            For r As Integer = firstRow To row - 1 : y += CInt(ActiveSheet.Rows(r).Height) : Next
            Return New Rectangle(x, y, CInt(ActiveSheet.Columns(col).Width), CInt(ActiveSheet.Rows(row).Height))
        End Function

        Private Function IsSelected(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return ActiveSheet.Selections.Any(Function(b) b.Contains(col, row))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics, s As SheetView = ActiveSheet
            Dim hw As Integer = HeaderWidth, hh As Integer = HeaderHeight
            Dim right As Integer = ClientSize.Width - If(vBar.Visible, vBar.Width, 0)
            Dim bottom As Integer = ClientSize.Height - If(hBar.Visible, hBar.Height, 0)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            Using pen As New Pen(Skin.GridLineColor), head As New SolidBrush(Skin.HeaderBackColor), sel As New SolidBrush(Skin.SelectionBackColor)
                g.FillRectangle(head, 0, 0, right, hh)
                g.FillRectangle(head, 0, 0, hw, bottom)
                Dim x As Integer = hw
                For c As Integer = firstCol To s.ColumnCount - 1
                    If x >= right Then Exit For
                    Dim w As Integer = CInt(s.Columns(c).Width)
                    TextRenderer.DrawText(g, If(s.Columns(c).Label, ColumnLetters(c)), Font, New Rectangle(x, 0, w, hh), Skin.HeaderForeColor, flags Or TextFormatFlags.HorizontalCenter)
                    g.DrawLine(pen, x + w - 1, 0, x + w - 1, bottom)
                    x += w
                Next
                Dim y As Integer = hh
                For r As Integer = firstRow To s.RowCount - 1
                    If y >= bottom Then Exit For
                    Dim h As Integer = CInt(s.Rows(r).Height)
                    TextRenderer.DrawText(g, CStr(r + 1), Font, New Rectangle(0, y, hw, h), Skin.HeaderForeColor, flags Or TextFormatFlags.HorizontalCenter)
                    x = hw
                    For c As Integer = firstCol To s.ColumnCount - 1
                        If x >= right Then Exit For
                        Dim cell As New Rectangle(x, y, CInt(s.Columns(c).Width), h)
                        If IsSelected(r, c) Then g.FillRectangle(sel, cell)
                        Dim v As Object = s.GetValue(r, c)
                        If v IsNot Nothing Then
                            Dim align As TextFormatFlags = If(TypeOf v Is String, TextFormatFlags.Left, TextFormatFlags.Right)
                            TextRenderer.DrawText(g, s.GetText(r, c), Font, cell, s.DefaultStyle.ForeColor, flags Or align)
                        End If
                        x += cell.Width
                    Next
                    g.DrawLine(pen, 0, y + h - 1, right, y + h - 1)
                    y += h
                Next
                g.DrawLine(pen, hw - 1, 0, hw - 1, bottom)
                g.DrawLine(pen, 0, hh - 1, right, hh - 1)
            End Using
            Dim active As Rectangle = CellBounds(s.ActiveRowIndex, s.ActiveColumnIndex)
            If Not active.IsEmpty AndAlso s.RowCount > 0 AndAlso s.ColumnCount > 0 Then
                active.Width -= 1 : active.Height -= 1
                g.DrawRectangle(Pens.Black, active)
            End If
            If BorderStyle <> BorderStyle.None Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        ''' <summary>Cell under a point; row or column is -1 on a header.</summary>
        Private Sub HitTest(ByVal p As Point, ByRef row As Integer, ByRef col As Integer)
            row = -1 : col = -1
            Dim x As Integer = HeaderWidth, y As Integer = HeaderHeight
            For c As Integer = firstCol To ActiveSheet.ColumnCount - 1
                x += CInt(ActiveSheet.Columns(c).Width)
                If p.X >= HeaderWidth AndAlso p.X < x Then col = c : Exit For
            Next
            For r As Integer = firstRow To ActiveSheet.RowCount - 1
                y += CInt(ActiveSheet.Rows(r).Height)
                If p.Y >= HeaderHeight AndAlso p.Y < y Then row = r : Exit For
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            EndEdit(True)
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            Dim s As SheetView = ActiveSheet
            If r < 0 AndAlso c >= 0 AndAlso e.Y < HeaderHeight Then
                s.SetActiveCell(firstRow, c, True)
                s.Selections(0) = New Rectangle(c, 0, 1, s.RowCount)
            ElseIf c < 0 AndAlso r >= 0 AndAlso e.X < HeaderWidth Then
                s.SetActiveCell(r, firstCol, True)
                s.Selections(0) = New Rectangle(0, r, s.ColumnCount, 1)
            ElseIf r >= 0 AndAlso c >= 0 Then
                If (ModifierKeys And Keys.Shift) = Keys.Shift Then
                    Extend(r, c)
                Else
                    Dim addRange As Boolean = (ModifierKeys And Keys.Control) = Keys.Control AndAlso s.SelectionPolicy = SelectionPolicy.MultiRange
                    s.SetActiveCell(r, c, Not addRange)
                    anchorRow = r : anchorCol = c
                End If
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            BeginEdit(ActiveSheet.GetText(ActiveSheet.ActiveRowIndex, ActiveSheet.ActiveColumnIndex))
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            EndEdit(True)
            SetFirst(firstRow - Math.Sign(e.Delta) * 3, firstCol)
        End Sub

        Private Sub Extend(ByVal row As Integer, ByVal col As Integer)
            Dim s As SheetView = ActiveSheet
            s.ActiveRowIndex = row : s.ActiveColumnIndex = col
            Dim block As Rectangle = Rectangle.FromLTRB(Math.Min(anchorCol, col), Math.Min(anchorRow, row), Math.Max(anchorCol, col) + 1, Math.Max(anchorRow, row) + 1)
            If s.Selections.Count = 0 Then s.Selections.Add(block) Else s.Selections(s.Selections.Count - 1) = block
        End Sub

        ''' <summary>Moves the active cell, extending the selection when asked, and keeps it in view.</summary>
        Private Sub MoveTo(ByVal row As Integer, ByVal col As Integer, ByVal extendSelection As Boolean)
            Dim s As SheetView = ActiveSheet
            row = Math.Max(0, Math.Min(row, s.RowCount - 1)) : col = Math.Max(0, Math.Min(col, s.ColumnCount - 1))
            If extendSelection Then
                Extend(row, col)
            Else
                s.SetActiveCell(row, col, True)
                anchorRow = row : anchorCol = col
            End If
            If row < firstRow Then firstRow = row Else If row >= firstRow + VisibleRows() Then firstRow = row - VisibleRows() + 1
            If col < firstCol Then firstCol = col Else If col >= firstCol + VisibleColumns() Then firstCol = col - VisibleColumns() + 1
            SetFirst(firstRow, firstCol)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return True
        End Function

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim key As Keys = keyData And Keys.KeyCode, shift As Boolean = (keyData And Keys.Shift) = Keys.Shift
            Dim s As SheetView = ActiveSheet, r As Integer = s.ActiveRowIndex, c As Integer = s.ActiveColumnIndex
            If editBox IsNot Nothing Then
                Select Case key
                    Case Keys.Enter : Focus() : MoveTo(r + 1, c, False) : Return True
                    Case Keys.Tab : Focus() : MoveTo(r, c + 1, False) : Return True
                    Case Keys.Escape : EndEdit(False) : Focus() : Return True
                End Select
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
            Dim act As Action = actionMap.Get(inputMap.Get(New Keystroke(key, keyData And Keys.Modifiers)))
            If act IsNot Nothing Then
                act.PerformAction(Me)
                RaiseEvent CellChanged(Me, r, c)
                Return True
            End If
            If s.RowCount = 0 OrElse s.ColumnCount = 0 Then Return MyBase.ProcessCmdKey(msg, keyData)
            Select Case keyData And Not Keys.Shift
                Case Keys.Up : MoveTo(r - 1, c, shift)
                Case Keys.Down, Keys.Enter : MoveTo(r + 1, c, shift AndAlso key <> Keys.Enter)
                Case Keys.Left : MoveTo(r, c - 1, shift)
                Case Keys.Right : MoveTo(r, c + 1, shift)
                Case Keys.Tab : MoveTo(r, c + If(shift, -1, 1), False)
                Case Keys.PageUp : MoveTo(r - VisibleRows(), c, shift)
                Case Keys.PageDown : MoveTo(r + VisibleRows(), c, shift)
                Case Keys.Home : MoveTo(r, 0, shift)
                Case Keys.End : MoveTo(r, s.ColumnCount - 1, shift)
                Case Keys.Control Or Keys.Home : MoveTo(0, 0, shift)
                Case Keys.F2 : BeginEdit(s.GetText(r, c))
                Case Keys.Control Or Keys.C : CopySelection(False)
                Case Keys.Control Or Keys.X : CopySelection(True)
                Case Keys.Control Or Keys.V : Paste()
                Case Else : Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Return True
        End Function

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim s As SheetView = ActiveSheet
            If editBox Is Nothing AndAlso Not Char.IsControl(e.KeyChar) AndAlso s.RowCount > 0 AndAlso s.ColumnCount > 0 AndAlso s.Columns(s.ActiveColumnIndex).Editor.IsValidChar(e.KeyChar) Then
                BeginEdit(If(EditModeReplace, "", s.GetText(s.ActiveRowIndex, s.ActiveColumnIndex)) & e.KeyChar)
                editBox.SelectionStart = editBox.TextLength
                e.Handled = True
            End If
        End Sub

        Private Sub BeginEdit(ByVal text As String)
            Dim s As SheetView = ActiveSheet
            If editBox IsNot Nothing OrElse s.RowCount = 0 OrElse s.ColumnCount = 0 Then Exit Sub
            MoveTo(s.ActiveRowIndex, s.ActiveColumnIndex, False)
            Dim editor As CellType.CellEditor = s.Columns(s.ActiveColumnIndex).Editor
            editBox = New TextBox() With {.BorderStyle = BorderStyle.None, .Font = Font, .Text = text, .Bounds = CellBounds(s.ActiveRowIndex, s.ActiveColumnIndex)}
            AddHandler editBox.KeyPress, Sub(o, e) e.Handled = Not Char.IsControl(e.KeyChar) AndAlso Not editor.IsValidChar(e.KeyChar)
            AddHandler editBox.Leave, Sub() EndEdit(True)
            Controls.Add(editBox)
            editBox.Focus()
            editBox.SelectAll()
        End Sub

        ''' <summary>Closes the in-cell editor; commit stores the text through the column's cell type.</summary>
        Private Sub EndEdit(ByVal commit As Boolean)
            If editBox Is Nothing Then Exit Sub
            Dim box As TextBox = editBox
            editBox = Nothing
            Dim s As SheetView = ActiveSheet, r As Integer = s.ActiveRowIndex, c As Integer = s.ActiveColumnIndex
            If commit Then
                s.SetValue(r, c, s.Columns(c).CellType.Parse(box.Text))
                RaiseEvent CellChanged(Me, r, c)
            End If
            box.Visible = False
            BeginInvoke(New MethodInvoker(Sub()
                                              Controls.Remove(box)
                                              box.Dispose()
                                          End Sub))
        End Sub

        Private Function SelectedBlock() As Rectangle
            Dim s As SheetView = ActiveSheet
            If s.Selections.Count = 0 Then Return New Rectangle(s.ActiveColumnIndex, s.ActiveRowIndex, 1, 1)
            Return Rectangle.Intersect(s.Selections(s.Selections.Count - 1), New Rectangle(0, 0, s.ColumnCount, s.RowCount))
        End Function

        ''' <summary>Puts the selected block on the clipboard as tab-separated lines; cut empties it.</summary>
        Private Sub CopySelection(ByVal cut As Boolean)
            Dim b As Rectangle = SelectedBlock(), s As SheetView = ActiveSheet
            If b.IsEmpty Then Exit Sub
            Dim lines As New List(Of String)
            For r As Integer = b.Top To b.Bottom - 1
                Dim row As Integer = r
                lines.Add(String.Join(vbTab, Enumerable.Range(b.Left, b.Width).Select(Function(c) s.GetText(row, c))))
            Next
            Clipboard.SetText(String.Join(vbCrLf, lines))
            If cut Then
                s.ClearRange(b.Top, b.Left, b.Height, b.Width, True)
                RaiseEvent CellChanged(Me, b.Top, b.Left)
            End If
        End Sub

        ''' <summary>Writes tab-separated clipboard text from the selection's top-left cell.</summary>
        Private Sub Paste()
            If Not Clipboard.ContainsText() Then Exit Sub
            Dim s As SheetView = ActiveSheet, b As Rectangle = SelectedBlock()
            Dim rows As List(Of String()) = Clipboard.GetText().Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10)).Select(Function(l) l.Split(ChrW(9))).ToList()
            Dim width As Integer = rows.Max(Function(a) a.Length)
            Dim rowSpan As Integer = If(ClipboardPasteToFill, Math.Max(b.Height, rows.Count), rows.Count)
            Dim colSpan As Integer = If(ClipboardPasteToFill, Math.Max(b.Width, width), width)
            For i As Integer = 0 To rowSpan - 1
                For j As Integer = 0 To colSpan - 1
                    Dim r As Integer = b.Top + i, c As Integer = b.Left + j, line As String() = rows(i Mod rows.Count)
                    If r < s.RowCount AndAlso c < s.ColumnCount Then s.SetValue(r, c, s.Columns(c).CellType.Parse(If(j Mod width < line.Length, line(j Mod width), "")))
                Next
            Next
            RaiseEvent CellChanged(Me, b.Top, b.Left)
        End Sub
    End Class

End Namespace
