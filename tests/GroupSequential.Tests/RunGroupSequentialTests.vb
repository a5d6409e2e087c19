Imports GroupSequential

<Collection("Program")>
Public Class RunGroupSequentialTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' One number of each one-group loader (sets F1 to F6, and 93 of F1's other entry) opens with
    ''' its fields, takes the typed design (alpha 0.05, power 0.8, three looks) and runs: the entry
    ''' reads it and stops where the program stops, at the power list turned into betas joined by a
    ''' hidden separator (0.2 for power 0.8) or at the member it calls by a hidden name.
    ''' </summary>
    <Theory>
    <InlineData(92, False), InlineData(93, True), InlineData(100, False), InlineData(550, True)>
    <InlineData(660, False), InlineData(664, False), InlineData(670, True)>
    Public Sub OneGroupEntriesReadTheTypedDesign(ByVal procNum As Integer, ByVal hiddenName As Boolean)
        Dim frm = Program.Open(procNum)
        For Each v In New Dictionary(Of Integer, String) From {{2, "0.5"}, {3, "0.3"}, {8, "0.05"}, {9, "0.8"}, {1054, "3"}, {40, "7"}}
            frm.Textbox1(v.Key).Text = v.Value
        Next
        Program.Messages.Clear()
        frm.RunProcedure()
        Dim stopText = If(hiddenName, StringTable.GetResourceString(245132), "0.2" & StringTable.GetResourceString(71756))
        Assert.Contains(Program.Messages, Function(m) m.Contains(stopText))
    End Sub
End Class
