' Stand-in for the FarPoint spreadsheet grid (outside library, not served by any registry here): the sheet
' model. Cells hold values by 0-based row and column; rows and columns carry sizes, labels and cell types.
Namespace FarPoint.Win.Spread

    Public Enum SelectionPolicy
        MultiRange
    End Enum

    Public Enum CellVerticalAlignment
        Center
    End Enum

    Public Class StyleInfo
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property ForeColor As Color = SystemColors.WindowText
        Public Property CellType As CellType.BaseCellType = New CellType.BaseCellType()
        Public Property Editor As CellType.CellEditor = New CellType.CellEditor()
    End Class

    Public Class Column
        Friend Owner As ColumnCollection
        Private _width As Single = -1
        Private _cellType As CellType.BaseCellType
        Private _editor As CellType.CellEditor
        Public Property Label As String
        Public Property Resizable As Boolean = True

        Public Property Width As Single
            Get
                Return If(_width < 0 AndAlso Owner IsNot Nothing, Owner.Default.Width, Math.Max(_width, 0))
            End Get
            Set(ByVal value As Single)
                _width = value
            End Set
        End Property

        Public Property CellType As CellType.BaseCellType
            Get
                If _cellType Is Nothing AndAlso Owner IsNot Nothing AndAlso Owner.Sheet IsNot Nothing Then Return Owner.Sheet.DefaultStyle.CellType
                Return _cellType
            End Get
            Set(ByVal value As CellType.BaseCellType)
                _cellType = value
            End Set
        End Property

        Public Property Editor As CellType.CellEditor
            Get
                If _editor Is Nothing AndAlso Owner IsNot Nothing AndAlso Owner.Sheet IsNot Nothing Then Return Owner.Sheet.DefaultStyle.Editor
                Return _editor
            End Get
            Set(ByVal value As CellType.CellEditor)
                _editor = value
            End Set
        End Property

        ''' <summary>Width in pixels that shows the label and every cell text of the column.</summary>
        Public Function GetPreferredWidth() As Single
            Dim sheet As SheetView = Owner.Sheet
            Dim c As Integer = Owner.IndexOf(Me)
            Dim f As Font = If(sheet.Owner IsNot Nothing, sheet.Owner.Font, Control.DefaultFont)
            Dim w As Integer = TextRenderer.MeasureText(If(Label, ""), f).Width
            For r As Integer = 0 To sheet.RowCount - 1
                w = Math.Max(w, TextRenderer.MeasureText(sheet.GetText(r, c), f).Width)
            Next
            Return w
        End Function
    End Class

    Public Class Row
        Friend Owner As RowCollection
        Private _height As Single = -1
        Public Property Resizable As Boolean = True

        Public Property Height As Single
            Get
                Return If(_height < 0 AndAlso Owner IsNot Nothing, Owner.Default.Height, Math.Max(_height, 0))
            End Get
            Set(ByVal value As Single)
                _height = value
            End Set
        End Property
    End Class

    ''' <summary>Columns by 0-based index; entries are made on first use.</summary>
    Public Class ColumnCollection
        Friend ReadOnly Sheet As SheetView
        Private ReadOnly items As New List(Of Column)
        Public ReadOnly Property [Default] As New Column() With {.Width = 64}

        Friend Sub New(ByVal owner As SheetView)
            Sheet = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                While items.Count <= index
                    items.Add(New Column() With {.Owner = Me})
                End While
                Return items(index)
            End Get
        End Property

        Friend Function IndexOf(ByVal c As Column) As Integer
            Return items.IndexOf(c)
        End Function

        Friend Sub Insert(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                If index <= items.Count Then items.Insert(index, New Column() With {.Owner = Me})
            Next
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly items As New List(Of Row)
        Public ReadOnly Property [Default] As New Row() With {.Height = 20}

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                While items.Count <= index
                    items.Add(New Row() With {.Owner = Me})
                End While
                Return items(index)
            End Get
        End Property

        Friend Sub Insert(ByVal index As Integer, ByVal count As Integer)
            For i As Integer = 1 To count
                If index <= items.Count Then items.Insert(index, New Row() With {.Owner = Me})
            Next
        End Sub
    End Class

    ''' <summary>A header area (row header, sheet corner): its own columns and rows.</summary>
    Public Class SheetArea
        Public ReadOnly Property Columns As New ColumnCollection(Nothing)
        Public ReadOnly Property Rows As New RowCollection()
    End Class

    Public Class SheetView
        Private ReadOnly cells As New Dictionary(Of Long, Object)
        Private _rowCount, _columnCount As Integer
        Friend Owner As FpSpread
        ''' <summary>Selected blocks as (column, row, column count, row count).</summary>
        Friend ReadOnly Selections As New List(Of Rectangle)
        Public ReadOnly Property Columns As ColumnCollection
        Public ReadOnly Property Rows As New RowCollection()
        Public ReadOnly Property DefaultStyle As New StyleInfo()
        Public ReadOnly Property SheetCorner As New SheetArea()
        Public ReadOnly Property RowHeader As New SheetArea()
        Public Property SelectionPolicy As SelectionPolicy
        Public Property AutoCalculation As Boolean = True
        Public Property AutoUpdateNotes As Boolean = True
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer

        Public Sub New()
            Columns = New ColumnCollection(Me)
            RowHeader.Columns(0).Width = 40
        End Sub

        Private Shared Function Key(ByVal row As Integer, ByVal column As Integer) As Long
            Return (CLng(row) << 32) Or CLng(column)
        End Function

        Public Property RowCount As Integer
            Get
                Return _rowCount
            End Get
            Set(ByVal value As Integer)
                _rowCount = Math.Max(value, 0)
                Trim()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return _columnCount
            End Get
            Set(ByVal value As Integer)
                _columnCount = Math.Max(value, 0)
                Trim()
            End Set
        End Property

        Private Sub Trim()
            For Each k As Long In cells.Keys.ToList()
                If (k >> 32) >= _rowCount OrElse (k And &HFFFFFFFFL) >= _columnCount Then cells.Remove(k)
            Next
            Changed()
        End Sub

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Public Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim v As Object = Nothing
            cells.TryGetValue(Key(row, column), v)
            Return v
        End Function

        ''' <summary>Stores a value; a cell outside the sheet is refused as the grid refuses it.</summary>
        Public Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            If row < 0 OrElse column < 0 OrElse row >= _rowCount OrElse column >= _columnCount Then Throw New ArgumentOutOfRangeException()
            If value Is Nothing Then cells.Remove(Key(row, column)) Else cells(Key(row, column)) = value
            Changed()
        End Sub

        ''' <summary>Cell text as its cell type shows it.</summary>
        Public Function GetText(ByVal row As Integer, ByVal column As Integer) As String
            Return Columns(column).CellType.Format(GetValue(row, column))
        End Function

        ''' <summary>Empties a block of cells. Cells keep no own style here, so dataOnly changes nothing more.</summary>
        Public Sub ClearRange(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal dataOnly As Boolean)
            Dim block As New Rectangle(column, row, columnCount, rowCount)
            For Each k As Long In cells.Keys.ToList()
                If block.Contains(CInt(k And &HFFFFFFFFL), CInt(k >> 32)) Then cells.Remove(k)
            Next
            Changed()
        End Sub

        ''' <summary>One past the last row that holds a value.</summary>
        Public ReadOnly Property NonEmptyRowCount As Integer
            Get
                Return If(cells.Count = 0, 0, CInt(cells.Keys.Max(Function(k) k >> 32)) + 1)
            End Get
        End Property

        Public ReadOnly Property NonEmptyColumnCount As Integer
            Get
                Return If(cells.Count = 0, 0, CInt(cells.Keys.Max(Function(k) k And &HFFFFFFFFL)) + 1)
            End Get
        End Property

        ''' <summary>Inserts empty rows before row index, moving the later rows down.</summary>
        Public Sub AddRows(ByVal index As Integer, ByVal count As Integer)
            Shift(index, count, True)
            Rows.Insert(index, count)
            _rowCount += count
            Changed()
        End Sub

        Public Sub AddColumns(ByVal index As Integer, ByVal count As Integer)
            Shift(index, count, False)
            Columns.Insert(index, count)
            _columnCount += count
            Changed()
        End Sub

        Private Sub Shift(ByVal index As Integer, ByVal count As Integer, ByVal byRow As Boolean)
            Dim moved As New Dictionary(Of Long, Object)
            For Each kv As KeyValuePair(Of Long, Object) In cells
                Dim r As Integer = CInt(kv.Key >> 32), c As Integer = CInt(kv.Key And &HFFFFFFFFL)
                If byRow AndAlso r >= index Then r += count
                If Not byRow AndAlso c >= index Then c += count
                moved(Key(r, c)) = kv.Value
            Next
            cells.Clear()
            For Each kv As KeyValuePair(Of Long, Object) In moved
                cells(kv.Key) = kv.Value
            Next
        End Sub

        ''' <summary>Selected blocks, each as X = column, Y = row, Width = column count, Height = row count.</summary>
        Public Function GetSelections() As Rectangle()
            Return Selections.Select(Function(b) Rectangle.Intersect(b, New Rectangle(0, 0, _columnCount, _rowCount))).ToArray()
        End Function

        ''' <summary>Makes (row, column) the active cell; clearSelection leaves it as the only selection.</summary>
        Public Sub SetActiveCell(ByVal row As Integer, ByVal column As Integer, ByVal clearSelection As Boolean)
            ActiveRowIndex = Math.Max(0, Math.Min(row, _rowCount - 1))
            ActiveColumnIndex = Math.Max(0, Math.Min(column, _columnCount - 1))
            If clearSelection Then Selections.Clear()
            Selections.Add(New Rectangle(ActiveColumnIndex, ActiveRowIndex, 1, 1))
            Changed()
        End Sub
    End Class

End Namespace
