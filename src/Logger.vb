Imports System.IO

''' <summary>
''' The program's log: lines with the date and time in a file beside the settings file, and the
''' record of the procedures opened in this session.
''' </summary>
Module Logger

    Public Structure WorkflowState
        Public Stepper As WorkflowStepper
    End Structure

    Public Structure WorkflowStepper
        Public ProcedureCount As Integer

        ''' <summary>
        ''' Counts a procedure opened for the first time in this session and logs it.
        ''' </summary>
        Public Sub AddProcedure(ByVal message As Messages.MessageIds, ByVal procNum As Integer)
            ProcedureCount += 1
            LogMessage(message.ToString() & " " & procNum, Globals.LicenseStatus)
        End Sub
    End Structure

    Private _log As StreamWriter

    Public Sub LogMessage(ByVal message As String, ByVal license As LicenseModel.LicenseInfo)
        If _log Is Nothing Then
            Dim logFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Globals.ProjectPath & ".log")
            Directory.CreateDirectory(Path.GetDirectoryName(logFile))
            _log = New StreamWriter(logFile, True)
        End If
        _log.WriteLine(Now.ToString("s") & vbTab & message & vbTab & license.License.ToString())
        _log.Flush()
    End Sub

    ''' <summary>
    ''' Shows a notice that stays until the user closes it, with the licence owner line under it.
    ''' </summary>
    Public Sub ShowStaticMessage(ByVal message As String, ByVal license As LicenseModel.LicenseInfo)
        MessageBox.Show(Trim(message & vbCrLf & license.Owner), Globals.ReportPrefix, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub Shutdown()
        If _log IsNot Nothing Then _log.Close()
        _log = Nothing
    End Sub

End Module
