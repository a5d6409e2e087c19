Imports GroupSequential

Namespace Global.Pass2023

Partial Public Class PanelFrm

    Friend WithEvents Menu_Run As ToolStripMenuItem

    ''' <summary>True while a run is under way.</summary>
    Public IsRunning As Boolean

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Menu_Run = New ToolStripMenuItem("Run") With {.ShortcutKeys = Keys.F9}
        MainMenuStrip.Items.Insert(1, Menu_Run)
        KeyPreview = True
        MyBase.OnLoad(e)
    End Sub

    Private Sub Menu_Run_Click(sender As Object, e As EventArgs) Handles Menu_Run.Click
        RunProcedure()
    End Sub

    ''' <summary>
    ''' The run command: the run entry for ProcIdNum reads the fields (refusing values outside their
    ''' ranges with its own checks), computes and writes the report into the output window. Escape
    ''' during the run sets Globals.cancelKeyPress to 2, which the long loops' check
    ''' (DataFileUtils.HandleExpiredTrial) answers by stopping the run.
    ''' </summary>
    Public Sub RunProcedure()
        Globals.cancelKeyPress = 0
        Globals.ProcedureNumber = ProcIdNum
        IsRunning = True
        Try
            If Not ProcedureRuns.RunEntry(ProcIdNum, FieldLines, Me) Then MsgBox(Text, MsgBoxStyle.Information, Menu_Run.Text)
            ' An entry that refuses a typed value after ResetDocument returns without EnableEditing.
            If Not Globals.SecondaryOutputForm.Enabled Then ArgumentBridge.EnableEditing(True)
        Catch ex As Exception
            ArgumentBridge.EnableEditing(True)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
        Finally
            IsRunning = False
        End Try
    End Sub

    Private Sub PanelFrm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If IsRunning AndAlso e.KeyCode = Keys.Escape Then Globals.cancelKeyPress = 2
    End Sub

End Class

End Namespace
