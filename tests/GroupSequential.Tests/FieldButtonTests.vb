Imports GroupSequential

<Collection("Program")>
Public Class FieldButtonTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' A multi-value field's drop-down (procedure 861's φ) lists the values its entry holds, sorted,
    ''' and the one chosen becomes the entry.
    ''' </summary>
    <Fact>
    Public Sub ValuesButtonListsTheEntrysValues()
        Dim frm = Program.Open(861)
        frm.Textbox1(1).Text = "0.5 0.3"
        frm.ButtonMV1(1).PerformClick()
        Dim items = frm.ButtonMV1(1).ContextMenuStrip.Items.Cast(Of ToolStripItem)().ToList()
        frm.ButtonMV1(1).ContextMenuStrip.Close()
        Assert.Equal({"0.3", "0.5"}, items.Select(Function(t) t.Text))
        items(0).PerformClick()
        Assert.Equal("0.3", frm.Textbox1(1).Text)
    End Sub
End Class
