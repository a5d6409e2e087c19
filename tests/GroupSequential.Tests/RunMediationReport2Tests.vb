Imports GroupSequential

<Collection("Program")>
Public Class RunMediationReport2Tests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Procedures 536 and 538 (solve-for list at its default, N; two-sided; simple mediator) search
    ''' N for power 0.8 with β_M 0.5, ρ_XM 0.3, σ_M 1, ψ 0.5, α 0.05: power Φ(√(N·β²σ²(1−ρ²)ψ) − z(0.975))
    ''' is 0.79999 at N 69 and 0.80561 at N 70, so N = 70 and N·ψ = 35 (538 writes it with one decimal).
    ''' </summary>
    <Theory>
    <InlineData(536, "35")>
    <InlineData(538, "35.0")>
    Public Sub SearchFindsTheSmallestNReachingThePower(ByVal procNum As Integer, ByVal nPsi As String)
        Dim frm = Program.Open(procNum)
        ' The precision, iteration and largest-N options; fresh settings hold hidden defaults.
        Program.SetOptions(frm, -12, 500, 100000)
        For Each entry In {({1, "0.5"}), ({2, "0.3"}), ({4, "1"}), ({5, "0.5"}), ({7, "50"}), ({8, "0.05"}), ({9, "0.8"})}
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
        Dim row = String.Join(sep, {"0.80561", "70", nPsi, "0.50000", "0.30000", "1.00000", "0.50000", "0.05000"})
        Assert.Contains(written, Function(t) t.Contains(row))
    End Sub
End Class
