Imports GroupSequential

<Collection("Program")>
Public Class RunCancelTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Procedure 861 solves for N by a search whose every step writes a note, and each note passes
    ''' the cancel check. Escape pressed during the search stops the run with the red stop text.
    ''' </summary>
    <Fact>
    Public Sub EscapeDuringTheSearchStopsTheRun()
        Dim frm = Program.Open(861)
        Program.SetOptions(frm, -12, 500)
        For Each entry In {({1, "0.2"}), ({2, "0.5"}), ({3, "1"}), ({4, "5"}), ({6, "2"}), ({7, "10"}), ({8, "0.05"}), ({9, "0.8"})}
            frm.Textbox1(CInt(entry(0))).Text = CStr(entry(1))
        Next
        Dim stepNote = StringTable.GetResourceString(327533)
        Dim pressed = False, notesAfter = 0
        ' The key goes through the window's message queue, as a key pressed while the run works.
        AddHandler frm.RichTextBox_Notes.TextChanged,
            Sub()
                If pressed Then
                    notesAfter += 1
                ElseIf frm.IsRunning AndAlso frm.RichTextBox_Notes.Text.Contains(stepNote) Then
                    pressed = True
                    frm.BeginInvoke(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, {New KeyEventArgs(Keys.Escape)}))
                End If
            End Sub
        Program.Messages.Clear()
        Globals.SecondaryOutputForm.textControl1.Text = ""

        frm.RunProcedure()

        Assert.True(pressed)
        Assert.Equal(2, Globals.cancelKeyPress)
        Assert.Equal(0, notesAfter)
        Dim report As String = Globals.SecondaryOutputForm.textControl1.Text
        Dim stopText = StringTable.GetResourceString(303976)
        Assert.EndsWith(stopText, report.TrimEnd())
        Assert.Equal(Drawing.Color.Red, Globals.gColorProbability)
        Assert.Contains(Program.Messages, Function(m) m.StartsWith("32000"))
        Assert.False(frm.IsRunning)
    End Sub
End Class
