Imports GroupSequential

<Collection("Program")>
Public Class RunPowerSheetReportTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Procedure 484 solves for power: Δ 0.5, σ 1, ρ 0, α 0.05, C 10, K 2, M1 = M2 = 5 give
    ''' Φ(0.5·√(10·2·5 / 2) − z(0.975)) = Φ(1.5756) = 0.94244 and N = (5 + 5)·2·10 = 200.
    ''' </summary>
    <Fact>
    Public Sub PowerAndSizeFollowTheTypedValues()
        Dim frm = Program.Open(484)
        ' The precision option (a power of ten); fresh settings hold a hidden default, read as 10^0.
        Program.SetOptions(frm, -12, 500)
        For Each entry In {({118, "0.5"}), ({2, "1"}), ({8, "0.05"}), ({9, "0.8"}), ({6, "0"}), ({4, "2"}), ({3, "10"}), ({117, "5"}), ({163, "5"})}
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
        Dim row = "0.94244" & StringTable.GetResourceString(102516) & "200.00000"
        Assert.Contains(written, Function(t) t.Contains(row))
    End Sub
End Class
