' Runs an asynchronous compliance check, then reacts to the status that check leaves in the shared
' Globals.LicenseStatus object. CheckAndReportAsync awaits CheckAsync, updates window titles for
' warning or failure states, and may show the registration form.
Imports System.Net

Partial Module ComplianceUpdater

  Public Async Function CheckAndReportAsync() As Task

    Dim checkResult As Boolean = Await CheckAsync()

    ' This reads the status CheckAsync just wrote; Compliant and Pending take no action.
    Select Case Globals.LicenseStatus.Options.Status
      Case ComplianceLevel.Compliant, ComplianceLevel.Pending

      Case ComplianceLevel.Warning, ComplianceLevel.Expired, ComplianceLevel.Invalid, ComplianceLevel.Failed
        AppHost.Forms.GetPASSForm().Text = Trim(Globals.ReportPrefix & StringTable.GetResourceString(177927) & Globals.LicenseStatus.StatusText)
        Globals.SecondaryOutputForm.UpdateWindowTitle()

        Select Case Globals.LicenseStatus.Options.Status
          Case ComplianceLevel.Expired, ComplianceLevel.Invalid, ComplianceLevel.Failed
            ' The registration form is shown only for expired, invalid or failed states whose
            ' Matched flag is false.
            If Not Globals.LicenseStatus.Options.Matched Then
              Dim RegistrationPresenter As AppHost.FormsCollection = AppHost.Forms
              Dim regForm As Form = RegistrationPresenter.GetRegistrationForm()
              DataFileUtils.CenterFormOnScreen(regForm)
              RegistrationPresenter.SetRegistrationForm(CType(regForm, Pass2023.RegistrationFrm))
              AppHost.Forms.GetRegistrationForm().ShowRegistration()
            End If
        End Select
    End Select

    Dim runResult As Boolean = Await AsyncHelpers.RunAsyncCheck(True)
    AsyncHelpers.CompleteCheck()

  End Function

  Public Async Function CheckAsync() As Task(Of Boolean)

    ' When no check is due, this returns False and leaves the status untouched; otherwise it
    ' returns True even if the download fails.
    If Not IsCheckDue(False, Globals.LicenseStatus) Then
      Return False
    End If

    Try
      Dim client As WebClient = New WebClient()
      Dim response As String = Await client.DownloadStringTaskAsync(StringTable.GetResourceString(258688))

      client.Dispose()
      ParseComplianceXml(response, Globals.LicenseStatus)

      Globals.LicenseStatus.Options.Downloaded = True
    Catch ex As Exception
      ' On any exception, the flag is cleared and ProcessStep(0, ...) runs in place of parsing, so
      ' the handler and message box below still run.
      Globals.LicenseStatus.Options.Downloaded = False
      ProcessStep(0, Globals.LicenseStatus)
    End Try

    RunStatusHandler(False, Globals.LicenseStatus)
    ShowMessageBox(Globals.LicenseStatus)

    Return True
  End Function

End Module
