Imports GroupSequential
Imports FarPoint.Win.Spread

Namespace Global.Pass2023

''' <summary>
''' A data sheet: the grid (Spread, showing the sheet SS) and its column bookkeeping (cPrg). The
''' default instance is the output sheet; each procedure panel makes its own input sheet.
''' </summary>
Public Class SpreadsheetFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Spread As New FpSpread() With {.Dock = DockStyle.Fill}
    Friend SS As SheetView
    Friend cPrg As GroupSequential.SheetData
    ''' <summary>Other names under which callers read cPrg; ShowSheetData sets them with it.</summary>
    Friend WorkbookData, DataInfo, Sheet, SheetData, VarList, VarInfo, Grid, VariableData, Variables, Data, VariableInfo, ColumnHeaders, TtModel, Vars, VectorArray, DName, Header As GroupSequential.SheetData
    Friend SheetType As SpreadsheetDataType
    Friend SheetIndex As Integer
    Friend Initialized As Boolean
    ''' <summary>Sheet contents (names, cells, widths) that SetSpreadsheet puts into the grid.</summary>
    Friend ExpVariableNamesValue As GroupSequential.SheetData
    Private ExtScale As Boolean
    Private SheetEventsOn As Boolean = True

    Public Sub New()
        Build(SpreadsheetDataType.Output, 0)
        ' ConfigureSpread copies the skin from this default instance, so only the key maps are set here.
        FormatSettings.ConfigureKeyMaps(Spread)
    End Sub

    Public Sub New(ByVal dataType As SpreadsheetDataType, ByVal index As Integer)
        Build(dataType, index)
        FormatSettings.ConfigureSpread(Spread, True)
    End Sub

    Private Sub Build(ByVal dataType As SpreadsheetDataType, ByVal index As Integer)
        SheetType = dataType
        SheetIndex = index
        Controls.Add(Spread)
        Controls.Add(MakeMenu())
        SS = Spread.ActiveSheet
        FormatSettings.ConfigureSheetView(SS)
        ShowSheetData(New GroupSequential.SheetData(FormatSettings.DefaultRowCount, FormatSettings.DefaultColumnCount))
    End Sub

    Private Sub ShowSheetData(ByVal d As GroupSequential.SheetData)
        cPrg = d
        WorkbookData = d : DataInfo = d : Sheet = d : SheetData = d : VarList = d : VarInfo = d : Grid = d : VariableData = d : Variables = d
        Data = d : VariableInfo = d : ColumnHeaders = d : TtModel = d : Vars = d : VectorArray = d : DName = d : Header = d
        SS.ClearRange(0, 0, SS.RowCount, SS.ColumnCount, True)
        SS.RowCount = d.RowCount
        SS.ColumnCount = d.LastColumn
        For c As Integer = 1 To d.LastColumn
            SS.Columns(c - 1).Label = d.ColumnNames(c)
        Next
    End Sub

    ''' <summary>
    ''' The sheet's commands: open and save a workbook (SpreadsheetOpener, SheetImporter), and the
    ''' commands on the active column.
    ''' </summary>
    Private Function MakeMenu() As MenuStrip
        Dim menu As New MenuStrip() With {.Dock = DockStyle.Top}
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Open workbook...", Nothing, Sub() Call New SpreadsheetOpener(Me).Open())
        file.DropDownItems.Add("Save workbook...", Nothing, Sub() Call New SheetImporter(Me).Save())
        Dim column As New ToolStripMenuItem("Column")
        column.DropDownItems.Add("Delete", Nothing, Sub() DeleteColumn(SS.ActiveColumnIndex + 1))
        column.DropDownItems.Add("Fit width", Nothing, Sub() FormatSettings.AutoFitColumn(SS.ActiveColumnIndex + 1, Me))
        column.DropDownItems.Add("Numeric", Nothing, Sub() FormatSettings.SetColumnCellType(SS.ActiveColumnIndex + 1, PlotDrawing.VariableDataType.Numeric, Me))
        column.DropDownItems.Add("Text", Nothing, Sub() FormatSettings.SetColumnCellType(SS.ActiveColumnIndex + 1, PlotDrawing.VariableDataType.Alphanumeric, Me))
        menu.Items.AddRange({file, column})
        Return menu
    End Function

    ''' <summary>
    ''' Deletes the variable of column c once ConfirmOverwrite has not been answered No: its cells are
    ''' emptied and it takes back the placeholder name a new sheet gives it.
    ''' </summary>
    Private Sub DeleteColumn(ByVal c As Integer)
        If c < 1 OrElse c > cPrg.LastColumn Then Exit Sub
        If FormatSettings.ConfirmOverwrite(c, SheetIndex, cPrg.ColumnNames(c), Me) = MsgBoxResult.No Then Exit Sub
        SS.ClearRange(0, c - 1, SS.RowCount, 1, True)
        FormatSettings.SetColumnLabel(c, Me, StringTable.GetResourceString(3465) & CStr(c), False)
        PanelBuilder.ValidateInputFields(SheetType, SheetIndex)
    End Sub

    Friend Property SheetDataType As SpreadsheetDataType
        Get
            Return SheetType
        End Get
        Set(ByVal value As SpreadsheetDataType)
            SheetType = value
        End Set
    End Property

    Friend Function GetSpreadControl() As FpSpread
        Return Spread
    End Function

    ''' <summary>While off, edits in the grid do not revalidate the panel fields that read this sheet.</summary>
    Friend Sub EnableSheetEvents(ByVal enable As Boolean)
        SheetEventsOn = enable
    End Sub

    Private Sub Spread_CellChanged(ByVal sender As Object, ByVal row As Integer, ByVal column As Integer) Handles Spread.CellChanged
        If SheetEventsOn Then PanelBuilder.ValidateInputFields(SheetType, SheetIndex)
    End Sub

    ''' <summary>With ExtScale on, SetSpreadsheet sizes columns by their stored widths times their scales.</summary>
    Friend Sub SetExtScale(ByVal value As Boolean)
        ExtScale = value
    End Sub

    ''' <summary>Puts ExpVariableNamesValue into the grid: column names, cells and column widths.</summary>
    Friend Sub SetSpreadsheet()
        Dim d As GroupSequential.SheetData = ExpVariableNamesValue
        If d Is Nothing Then Exit Sub
        EnableSheetEvents(False)
        ShowSheetData(d)
        For r As Integer = 1 To d.Capacity
            For c As Integer = 1 To d.FirstRow
                FormatSettings.WriteValue(d.Cells(r, c), r, c, Me, False)
            Next
        Next
        For k As Integer = 1 To d.CurrentRow
            Dim w As Single = d.ColumnWidths(k) * If(ExtScale AndAlso d.ColumnScales(k) > 0, d.ColumnScales(k), 1)
            If w > 0 Then SS.Columns(k - 1).Width = w
        Next
        EnableSheetEvents(True)
    End Sub

    ' The form keeps its data when the user closes it; it is only hidden.
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class

End Namespace
