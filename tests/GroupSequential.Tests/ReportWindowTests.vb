Imports GroupSequential

<Collection("Program")>
Public Class ReportWindowTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Runs procedure 484 from its window (Δ 0.4, σ 1.5, α 0.05, K 3, C 8, M1 6, M2 4) after OK in
    ''' its Options window (precision 1E-12, 500 iterations; the page size list is hidden, so the
    ''' page stays the one kept: letter); returns the report window.
    ''' </summary>
    Private Function Run484() As Pass2023.OutputFrm
        Dim frm = Program.Open(484)
        Program.SetOptions(frm, -12, 500)
        For Each entry In {({118, "0.4"}), ({2, "1.5"}), ({8, "0.05"}), ({4, "3"}), ({3, "8"}), ({117, "6"}), ({163, "4"})}
            frm.Textbox1(CInt(entry(0))).Text = CStr(entry(1))
        Next
        frm.RunProcedure()
        Return Globals.SecondaryOutputForm
    End Function

    ''' <summary>Answers the next file dialog as a user: types the path as the file name and presses its OK button.</summary>
    Private Sub AnswerFileDialog(ByVal path As String)
        Program.Answer = Function(f)
                             If f.GetType().DeclaringType IsNot GetType(CommonDialog) Then Return False
                             Program.Answer = Nothing
                             f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                             CType(f.AcceptButton, Button).PerformClick()
                             Return True
                         End Function
    End Sub

    ''' <summary>The report's characters are drawn in the colours the Options window keeps (opaque), the text in its table text colour.</summary>
    <Fact>
    Public Sub ReportTextIsDrawnInTheOptionsColours()
        Dim tc = Run484().textControl1
        Assert.True(tc.Visible AndAlso tc.TextLength > 0)
        Dim colours As New List(Of Color)
        For i = 0 To tc.TextLength - 1
            tc.Select(i, 1)
            colours.Add(tc.SelectionColor)
        Next
        Assert.All(colours, Sub(c) Assert.Equal(255, CInt(c.A)))
        Assert.Contains(Color.FromArgb(Globals.TableTextColor), colours)
    End Sub

    ''' <summary>File, Save writes the report to the file the user names; File, Open shows that file in a new numbered report window.</summary>
    <Fact>
    Public Sub SavedReportOpensInANewNumberedWindow()
        Dim report = Run484(), path = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".rtf")
        AnswerFileDialog(path)
        report.Menu_File_Save.PerformClick()
        Assert.StartsWith("{\rtf", IO.File.ReadAllText(path))
        Assert.EndsWith(IO.Path.GetFileName(path), report.Text)

        AnswerFileDialog(path)
        report.Menu_File_Open.PerformClick()
        Dim opened = Globals.OutputForms(1)
        Assert.True(opened.Visible)
        Assert.Equal(report.textControl1.Text, opened.textControl1.Text)
        Assert.EndsWith(" 1 - " & IO.Path.GetFileName(path), opened.Text)
        opened.Close()
        Assert.Null(Globals.OutputForms(1))
        IO.File.Delete(path)
    End Sub

    ''' <summary>File, New shows an empty report window numbered by the first free slot; an Open whose file dialog is cancelled keeps no window.</summary>
    <Fact>
    Public Sub NewShowsAnEmptyNumberedWindow()
        Globals.SecondaryOutputForm.Menu_File_New.PerformClick()
        Dim added = Globals.OutputForms(1)
        Assert.True(added.Visible)
        Assert.Equal(0, added.textControl1.TextLength)
        Assert.EndsWith(" 1", added.Text)

        added.Menu_File_Open.PerformClick()
        Assert.Null(Globals.OutputForms(2))
        added.Close()
        Assert.Null(Globals.OutputForms(1))
    End Sub

    ''' <summary>File, Print Layout shows the report on a page of the size the Options window keeps, with the printing margins.</summary>
    <Fact>
    Public Sub PrintLayoutShowsTheReportOnTheOptionsPage()
        Dim report = Run484()
        report.Menu_File_PrintLayout.PerformClick()
        Dim layout = Application.OpenForms.OfType(Of Pass2023.PrintingFrm)().Last()
        Assert.True(layout.Visible)
        Assert.Equal(report.textControl1.Text, layout.textControl1.Text)
        Assert.Equal({850.0F, 1100.0F}, {layout.textControl1.PageSize.Width, layout.textControl1.PageSize.Height})
        Assert.Equal({50.0F, 50.0F, 50.0F, 50.0F}, {layout.textControl1.PageMargins.Left, layout.textControl1.PageMargins.Top, layout.textControl1.PageMargins.Right, layout.textControl1.PageMargins.Bottom})
        layout.Close()
    End Sub
End Class
