Imports GroupSequential

<Collection("Program")>
Public Class OptionsWindowTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>The precision and iteration values the Options window shows, read and left with Cancel.</summary>
    Private Function ShownOptions(ByVal frm As Pass2023.PanelFrm) As Decimal()
        Dim shown As Decimal() = Nothing
        Program.OpenOptions(frm, Sub(options)
                                     shown = {options.SpinBox0.Value, options.SpinBox4.Value}
                                     options.Btn_Cancel.PerformClick()
                                 End Sub)
        Return shown
    End Function

    ''' <summary>
    ''' From procedure 861: Options popup, Options window, precision 1E-12 and 500 iterations, OK.
    ''' The window shows them when opened again, and again after a restart reads the settings file.
    ''' </summary>
    <Fact>
    Public Sub ValuesAreKeptAfterOkAndAfterARestart()
        Dim frm = Program.Open(861)
        Program.SetOptions(frm, -12, 500)
        Assert.Equal({-12D, 500D}, ShownOptions(frm))

        ' The start's own settings load, from the file.
        ActivityLog.Initialize()
        KeyValidator.LoadSettings()
        Assert.Equal({-12D, 500D}, ShownOptions(frm))
    End Sub

    ''' <summary>
    ''' Procedure 861 with its options set only in the Options window (precision 1E-12, 500
    ''' iterations): φ 0.3, ρ 0.4, δ 0.8, M 3, K 2, α 0.05, power 0.9 gives N 8 with power 0.92862.
    ''' </summary>
    <Fact>
    Public Sub ProcedureRunUsesTheOptionsSetInTheWindow()
        Dim frm = Program.Open(861)
        Program.SetOptions(frm, -12, 500)
        For Each entry In {({1, "0.3"}), ({2, "0.4"}), ({3, "0.8"}), ({4, "3"}), ({6, "2"}), ({8, "0.05"}), ({9, "0.9"})}
            frm.Textbox1(CInt(entry(0))).Text = CStr(entry(1))
        Next
        Dim output = Globals.SecondaryOutputForm.textControl1, written As New List(Of String)
        Dim keep As EventHandler = Sub() written.Add(output.Text)
        AddHandler output.TextChanged, keep

        frm.RunProcedure()
        RemoveHandler output.TextChanged, keep

        Dim row = String.Join(StringTable.GetResourceString(102516), {"0.90000", "0.92862", "8", "2", "3", "12", "0.80000", "0.40000", "0.30000", "0.05000"})
        Assert.Contains(written, Function(t) t.Contains(row))
    End Sub

    ''' <summary>The popup opens 400 pixels wide, closes by its Close button, and stays usable through its colour drop-down (no Windows call).</summary>
    <Fact>
    Public Sub PopupClosesByItsButtonAndAfterItsColourDropDown()
        Dim frm = Program.Open(861)
        Dim popup = Function() CType(CType(frm.popupHelper.Items(0), ToolStripControlHost).Control, Pass2023.ToolbarPopupFrm)
        frm.Btn_Options.PerformClick()
        Dim first = popup()
        Assert.Equal(400, first.Width)
        first.Btn_Close.PerformClick()
        Assert.True(first.IsDisposed)

        frm.Btn_Options.PerformClick()
        popup().CheckBox_HighlightSolveFor.Checked = True
        popup().Btn_HighlightSolveForColor.ShowDropDown()
        popup().Btn_HighlightSolveForColor.popupHelper.Close()
        frm.popupHelper.Close()
        Assert.True(popup().IsDisposed)
    End Sub
End Class
