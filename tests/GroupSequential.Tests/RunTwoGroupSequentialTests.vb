Imports GroupSequential

<Collection("Program")>
Public Class RunTwoGroupSequentialTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' One number of each two-group loader (sets T1, T2, T4 to T8 and the spare 810) opens with
    ''' its fields, takes the typed design (two proportions or means, alpha 0.05, power 0.9, three
    ''' looks) and runs: the entries read it and stop where the program stops, at the power list
    ''' turned into betas joined by a hidden separator (0.1 for power 0.9) or at the member called
    ''' by a hidden name.
    ''' </summary>
    <Theory>
    <InlineData(720, False), InlineData(731, False), InlineData(760, True), InlineData(770, False)>
    <InlineData(780, False), InlineData(790, False), InlineData(800, True), InlineData(810, False)>
    Public Sub TwoGroupEntriesReadTheTypedDesign(ByVal procNum As Integer, ByVal hiddenName As Boolean)
        Dim frm = Program.Open(procNum)
        For Each v In New Dictionary(Of Integer, String) From {{2, "0.5"}, {3, "0.3"}, {8, "0.05"}, {9, "0.9"}, {1054, "3"}, {40, "7"}}
            frm.Textbox1(v.Key).Text = v.Value
        Next
        Program.Messages.Clear()
        frm.RunProcedure()
        Dim stopText = If(hiddenName, StringTable.GetResourceString(245132), "0.1" & StringTable.GetResourceString(71756))
        Assert.Contains(Program.Messages, Function(m) m.Contains(stopText))
    End Sub

    ''' <summary>
    ''' The design typed into procedure 720's window (two-sided, O'Brien-Fleming-type spending,
    ''' alpha 0.05, five equal looks) gives the boundaries worked out independently with the
    ''' multivariate normal: 4.8769, 3.3570, 2.6803, 2.2898, 2.0310; Pocock-type spending gives
    ''' 2.4380, 2.4268, 2.4102, 2.3966, 2.3860.
    ''' </summary>
    <Fact>
    Public Sub TwoSidedSpendingBoundariesOfTheTypedDesign()
        Dim frm = Program.Open(720)
        ' The precision options (Options window); fresh settings hold hidden defaults.
        Program.SetOptions(frm, -12, 500)
        frm.Textbox1(1054).Text = "5"
        For Each fn In {1, 2}
            frm.FieldLines(1085).Values2(0) = fn
            Dim design() As DesignModel.LookType = Nothing, means As DesignModel.GSMeanType, nudge, minBndZ, ta, tb As Double
            Dim f(9) As String, mp, cp, dr, td, t3, eb, er, sd, ed, nSt As Integer, note As String = "", ind() As Integer = Nothing
            GSDesignEngine.GSReadDesign(frm.FieldLines, 0.05, 0.5, 0.3, 1, 1, 100, 100, nudge, minBndZ, design, means, f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(7), f(8), f(9),
                                        mp, cp, dr, td, t3, eb, er, sd, ed, ta, tb, note)
            GSDesignEngine.GSSolveBounds(design, mp, minBndZ, ind, frm, nSt)
            Dim expected = If(fn = 1, {4.8769, 3.357, 2.6803, 2.2898, 2.031}, {2.438, 2.4268, 2.4102, 2.3966, 2.386})
            For k = 1 To 5
                Assert.Equal(expected(k - 1), design(0).BE.HiBndZ(k), 3)
                Assert.Equal(-expected(k - 1), design(0).BE.LoBndZ(k), 3)
            Next
        Next
    End Sub
End Class
