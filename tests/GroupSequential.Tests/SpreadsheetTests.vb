Imports GroupSequential
Imports FarPoint.Win.Spread

''' <summary>
''' The data sheets: a procedure's input sheet opened from its input-table field, the sheet's
''' commands, and procedure 70 (add a parameter) on the data sheet. A sheet takes its size from the
''' Options window's column and row counts when it is made; their defaults are hidden strings.
''' </summary>
<Collection("Program")>
Public Class SpreadsheetTests
    Private ReadOnly Program As ProgramFixture
    Private Const Rows As Integer = 20, Columns As Integer = 3

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Opens procedure procNum, sets the sheet size in its Options window, then opens its input sheet with the input-table field's button.</summary>
    Private Function OpenSheet(ByVal procNum As Integer, ByVal field As Integer) As Pass2023.SpreadsheetFrm
        Dim frm = Program.Open(procNum)
        SetSheetSize(frm)
        frm.Button1(field).PerformClick()
        Application.DoEvents()
        Return frm.SpreadsheetForm
    End Function

    Private Sub SetSheetSize(ByVal frm As Pass2023.PanelFrm)
        Program.OpenOptions(frm, Sub(options)
                                     options.SpinBox5.Value = Columns
                                     options.SpinBox42.Value = Rows
                                     options.Btn_OK.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>Types text into a cell (1-based) as the grid stores an edit: through the column's cell type.</summary>
    Private Shared Sub Type(ByVal sheet As Pass2023.SpreadsheetFrm, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        Dim s As SheetView = sheet.SS
        s.SetActiveCell(row - 1, col - 1, True)
        s.SetValue(row - 1, col - 1, s.Columns(col - 1).CellType.Parse(text))
    End Sub

    Private Shared Sub Command(ByVal sheet As Pass2023.SpreadsheetFrm, ByVal menu As String, ByVal item As String)
        Dim strip = sheet.Controls.OfType(Of MenuStrip)().Single()
        CType(strip.Items.Cast(Of ToolStripMenuItem)().Single(Function(m) m.Text = menu).DropDownItems.Cast(Of ToolStripItem)().Single(Function(m) m.Text = item), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Procedure 40's table field shows its own sheet; a typed column reads back as the procedures read one.</summary>
    <Fact>
    Public Sub InputTableFieldOpensTheSheetWhoseTypedColumnReadsBack()
        Dim sheet = OpenSheet(40, 128)
        Assert.True(sheet.Visible)
        Assert.Equal({40, Rows, Columns}, {sheet.SheetIndex, sheet.SS.RowCount, sheet.SS.ColumnCount})
        For Each entry In {({1, "2.5"}), ({2, "4"}), ({3, "7"})}
            Type(sheet, CInt(entry(0)), 1, CStr(entry(1)))
        Next
        Dim v As New ConfigValues.ValueType With {.VarNo = 1}
        Dim n = FormatSettings.FindLastNonEmptyRow(sheet, v.VarNo)
        Dim values = Enumerable.Range(1, n).Select(Function(r)
                                                       v.Row = r
                                                       Return CDbl(FormatSettings.ReadVariableValue(v, sheet))
                                                   End Function).ToArray()
        Assert.Equal({2.5, 4.0, 7.0}, values)
    End Sub

    <Fact>
    Public Sub DeletingAFilledColumnAsksFirstAndEmptiesIt()
        Dim sheet = OpenSheet(5, 337)
        For r = 1 To 3
            Type(sheet, r, 2, CStr(r))
        Next
        Dim name = sheet.cPrg.ColumnNames(2)
        Program.Messages.Clear()
        Command(sheet, "Column", "Delete")
        Assert.Contains(Program.Messages, Function(m) m.Contains("Do you really want to delete " & name & "?"))
        Assert.Equal(0, FormatSettings.FindLastNonEmptyRow(sheet, 2))
    End Sub

    <Fact>
    Public Sub TextColumnKeepsTypedTextWhereANumericColumnReadsANumber()
        Dim sheet = OpenSheet(494, 9)
        Type(sheet, 1, 1, "007")
        sheet.SS.SetActiveCell(0, 1, True)
        Command(sheet, "Column", "Text")
        Type(sheet, 1, 2, "007")
        Assert.Equal({7.0, "007"}, {sheet.SS.GetValue(0, 0), sheet.SS.GetValue(0, 1)})
    End Sub

    ''' <summary>The file dialogs' filters are hidden strings, which a file dialog refuses.</summary>
    <Fact>
    Public Sub WorkbookCommandsStopAtTheirDialogsHiddenFileFilter()
        Dim sheet = OpenSheet(635, 47)
        For Each item In {"Save workbook...", "Open workbook..."}
            Dim stop_ = Assert.Throws(Of ArgumentException)(Sub() Command(sheet, "File", item))
            Assert.Contains("Filter", stop_.StackTrace)
        Next
    End Sub

    ''' <summary>Procedure 70 from the main window adds a column to the data sheet, sized by the Options window.</summary>
    <Fact>
    Public Sub AddParameterShowsTheDataSheetWithANewColumn()
        SetSheetSize(Program.Open(689))
        Program.Open(70)
        Dim sheet = GroupSequential.My.Forms.SpreadsheetFrm
        Dim before = sheet.SS.ColumnCount
        Program.Open(70)
        Assert.True(sheet.Visible)
        Assert.Equal({Rows, before + 1}, {sheet.SS.RowCount, sheet.SS.ColumnCount})
    End Sub
End Class
