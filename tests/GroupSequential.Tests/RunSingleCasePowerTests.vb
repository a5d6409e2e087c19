Imports GroupSequential

<Collection("Program")>
Public Class RunSingleCasePowerTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Procedure 861 (solve-for list at its default, N; two-sided) searches N for power 0.8 with
    ''' φ 0.5, ρ 0.2, δ 0.5, M 2, K 1, α 0.05. Its t approximation (df 2b²/c, λ = δ√(b/a)) worked
    ''' out independently gives power 0.78951 at N 31 and 0.80239 at N 32, so N = 32, 2·K·M = 4.
    ''' </summary>
    <Fact>
    Public Sub SearchFindsTheSmallestNReachingThePower()
        Dim frm = Program.Open(861)
        ' The precision and iteration options; fresh settings hold hidden defaults.
        Program.SetOptions(frm, -12, 500)
        For Each entry In {({1, "0.5"}), ({2, "0.2"}), ({3, "0.5"}), ({4, "2"}), ({6, "1"}), ({7, "10"}), ({8, "0.05"}), ({9, "0.8"})}
            frm.Textbox1(CInt(entry(0))).Text = CStr(entry(1))
        Next
        ' Line ends are hidden strings, so each table rule rewrites the document's one "line":
        ' the rows are read as they are written.
        Dim output = Globals.SecondaryOutputForm.textControl1, written As New List(Of String)
        Dim keep As EventHandler = Sub() written.Add(output.Text)
        AddHandler output.TextChanged, keep
        Program.Messages.Clear()

        frm.RunProcedure()
        RemoveHandler output.TextChanged, keep

        Assert.DoesNotContain(Program.Messages, Function(m) Text.RegularExpressions.Regex.IsMatch(m, "^\d+: "))
        Dim sep = StringTable.GetResourceString(102516)
        Dim row = String.Join(sep, {"0.80000", "0.80239", "32", "1", "2", "4", "0.50000", "0.20000", "0.50000", "0.05000"})
        Assert.Contains(written, Function(t) t.Contains(row))

        ' δ 0.2: after N 118 fails and 294 passes, the search steps a third of the gap up from
        ' 118 (not three gaps, to 646, past the upper bound) and ends at N = 195.
        frm.Textbox1(3).Text = "0.2"
        written.Clear()
        AddHandler output.TextChanged, keep
        frm.RunProcedure()
        RemoveHandler output.TextChanged, keep
        row = String.Join(sep, {"0.80000", "0.80112", "195", "1", "2", "4", "0.20000"})
        Assert.Contains(written, Function(t) t.Contains(row))

        ' Alpha 1.5 is refused with a message after the report window was cleared and disabled.
        frm.Textbox1(8).Text = "1.5"
        frm.RunProcedure()
        Assert.True(Globals.SecondaryOutputForm.Enabled)
    End Sub
End Class
