Imports GroupSequential

<Collection("Program")>
Public Class RunGroupSequentialTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Opens procNum from the main window, types the values by field id and runs it; returns the report texts written.</summary>
    Private Function Run(ByVal procNum As Integer, ByVal values As Dictionary(Of Integer, String)) As List(Of String)
        Dim frm = Program.Open(procNum)
        For Each v In values
            frm.Textbox1(v.Key).Text = v.Value
        Next
        Dim output = Globals.SecondaryOutputForm.textControl1, written As New List(Of String)
        Dim keep As EventHandler = Sub() written.Add(output.Text)
        AddHandler output.TextChanged, keep
        Program.Messages.Clear()
        frm.RunProcedure()
        RemoveHandler output.TextChanged, keep
        Return written
    End Function

    ''' <summary>
    ''' Procedure 92 (field set F1) reads the typed design and stops where the power list is turned
    ''' into betas joined by a hidden separator, with its own message; 93 stops at the member it
    ''' calls by a hidden name.
    ''' </summary>
    <Fact>
    Public Sub F1StopsAtTheHiddenSeparatorOfThePowerList()
        Run(92, New Dictionary(Of Integer, String) From {{2, "1.5"}, {3, "1"}, {8, "0.05"}, {9, "0.8"}, {1054, "3"}, {40, "7"}})
        Assert.Contains(Program.Messages, Function(m) m.Contains("0.2" & StringTable.GetResourceString(71756)))
        Run(93, New Dictionary(Of Integer, String) From {{8, "0.05"}, {9, "0.8"}, {40, "7"}})
        Assert.Contains(Program.Messages, Function(m) m.Contains(StringTable.GetResourceString(245132)))
    End Sub
End Class
