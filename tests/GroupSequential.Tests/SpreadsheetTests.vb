Imports GroupSequential

''' <summary>
''' The data sheets: a procedure's input sheet opened from its input-table field, and the sheet's
''' commands.
''' </summary>
<Collection("Program")>
Public Class SpreadsheetTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Opens procedure procNum and its input sheet with the input-table field's button.</summary>
    Private Function OpenSheet(ByVal procNum As Integer, ByVal field As Integer) As Pass2023.SpreadsheetFrm
        Dim frm = Program.Open(procNum)
        frm.Button1(field).PerformClick()
        Application.DoEvents()
        Return frm.SpreadsheetForm
    End Function

    Private Shared Sub Command(ByVal sheet As Pass2023.SpreadsheetFrm, ByVal menu As String, ByVal item As String)
        Dim strip = sheet.Controls.OfType(Of MenuStrip)().Single()
        CType(strip.Items.Cast(Of ToolStripMenuItem)().Single(Function(m) m.Text = menu).DropDownItems.Cast(Of ToolStripItem)().Single(Function(m) m.Text = item), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub InputTableFieldShowsTheProceduresOwnSheet()
        Dim sheet = OpenSheet(40, 128)
        Assert.True(sheet.Visible)
        Assert.Equal(Pass2023.SpreadsheetDataType.Input, sheet.SheetType)
        Assert.Equal(40, sheet.SheetIndex)
    End Sub

    ''' <summary>The file dialogs' filters are hidden strings, which a file dialog refuses.</summary>
    <Fact>
    Public Sub WorkbookCommandsStopAtTheirDialogsHiddenFileFilter()
        Dim sheet = OpenSheet(5, 337)
        For Each item In {"Save workbook...", "Open workbook..."}
            Dim stop_ = Assert.Throws(Of ArgumentException)(Sub() Command(sheet, "File", item))
            Assert.Contains("Filter", stop_.StackTrace)
        Next
    End Sub
End Class
