Imports GroupSequential

<Collection("Program")>
Public Class ProcedureWindowTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Types the text into the box and leaves it, as a user moving to the next field.</summary>
    Private Shared Sub TypeAndLeave(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
    End Sub

    <Theory>
    <InlineData(46)>
    <InlineData(511)>
    <InlineData(590)>
    Public Sub OpensWithItsLayoutAndRefusesAnAlphaOutOfRange(ByVal procNum As Integer)
        Dim frm = Program.Open(procNum)
        Assert.True(frm.Visible)
        Assert.True(frm.NumFields > 100)
        Assert.True(frm.NumTabs > 1)
        Dim alpha = Enumerable.Range(1, frm.NumFields).First(Function(i) frm.FieldLines(i).RangeType = Pass2023.Enums._RangeType.Alpha AndAlso frm.Textbox1(i) IsNot Nothing)
        Dim box = frm.Textbox1(alpha)
        Assert.True(frm.LayoutPanel1.Item(frm.FieldLines(alpha).Page + 1).Controls.Contains(box) OrElse box.Parent IsNot Nothing)

        TypeAndLeave(box, "0.05")
        Assert.Equal("0.05", CStr(frm.FieldLines(alpha).Values2(0)))
        Assert.NotEqual(Color.Red, box.ForeColor)

        TypeAndLeave(box, "1.5")
        Assert.Equal(Color.Red, box.ForeColor)
        Dim message As String = ""
        Assert.False(PanelBuilder.IsValidEntry(box.Text, frm.FieldLines(alpha), message, procNum))
        Assert.Contains("out of range", message)
    End Sub
End Class
