Imports GroupSequential

<Collection("Program")>
Public Class ToolWindowTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>
    ''' Seven tool windows opened by number from the main window and closed, one after another:
    ''' each opens, and a closed one no longer counts toward the program's six open windows.
    ''' </summary>
    <Fact>
    Public Sub SevenToolWindowsOpenAndCloseInARow()
        Dim main = CType(Program.MainForm, Pass2023.MainScreenFrm)
        Program.Messages.Clear()
        For Each procNum In {72, 137, 138, 80, 144, 305, 75}
            Dim before = Application.OpenForms.Cast(Of Form)().ToList()
            main.ProcedureNumber.Value = procNum
            main.Btn_Open.PerformClick()
            Application.DoEvents()
            Dim opened = Application.OpenForms.Cast(Of Form)().Except(before).Single()
            Assert.True(opened.Visible)
            opened.Close()
            Assert.Equal(0, Globals.Procs(procNum).IsEnabled)
        Next
        Assert.Empty(Program.Messages)
    End Sub
End Class
