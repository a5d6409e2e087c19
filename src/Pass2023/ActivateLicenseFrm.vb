' Runs license activation or uninstall on a BackgroundWorker while the form shows a marquee
' progress bar, then reports the outcome in a message box and closes. The constructor picks the
' mode and the license object. The worker changes that license, and RunWorkerCompleted sets
' ThreadFinished. A timer polls that flag every two seconds and, once it is set, reads the license
' state to choose the message.
Imports GroupSequential
Namespace Global.Pass2023
Public NotInheritable Class ActivateLicenseFrm

    Private BackgroundWorker As System.ComponentModel.BackgroundWorker
    Dim ActvateOK As Boolean = False
    Dim InstalUninstall As Boolean = False
    Dim ThreadFinished As Boolean = False
    Friend _currentLicense As LicenseModel.LicenseInfo

    ''' <summary>
    ''' InstallUninstallParam True means activate and False means uninstall. The worker later
    ''' changes the license object kept here.
    ''' </summary>
    Friend Sub New(ByVal InstallUninstallParam As Boolean, ByRef LicenseOption1Param As LicenseModel.LicenseInfo)


        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InstalUninstall = InstallUninstallParam

        _currentLicense = LicenseOption1Param

    End Sub

    Private Sub ActivateLicenseFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The worker is created only while ActvateOK is False, and RunWorkerAsync below needs it
        ' to exist.
        If ActvateOK = False Then
            ActivityLog.SetDoubleBuff(Me, False)
            Me.BackgroundWorker = New System.ComponentModel.BackgroundWorker
            AddHandler Me.BackgroundWorker.DoWork, AddressOf BackgroundWorker_DoWork
            AddHandler Me.BackgroundWorker.RunWorkerCompleted, AddressOf BackgroundWorker_RunWorkerCompleted
        End If

        If InstalUninstall = True Then
            Label_Heading.Text = "Activating license..."
        Else
            Label_Heading.Text = "Unlicensing (uninstall)..."
        End If

        ' Completion is only checked on each tick, so the result can appear up to two seconds
        ' after the worker ends.
        Timer1.Interval = 2000

        Me.ProgressBar1.MarqueeAnimationSpeed = 25

        ThreadFinished = False

        Me.BackgroundWorker.RunWorkerAsync()

        Me.Timer1.Start()
    End Sub
    Private Sub BackgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Activation enables the license only if the downloaded compliance state is Compliant.
        ' Uninstall always disables the license and logs the result.
        If InstalUninstall = True Then
            ComplianceUpdater.DownloadCompliance(Me._currentLicense)
            If _currentLicense.Options.LicenseState = ComplianceUpdater.ComplianceLevel.Compliant Then
                _currentLicense.IsEnabled = True
                Logger.LogMessage(Logic.C_LicenseManagement.cs_ActivationSucceeded, _currentLicense)
            Else
                _currentLicense.IsEnabled = False
            End If
        Else
            _currentLicense.IsEnabled = False
            Logger.LogMessage(Logic.C_LicenseManagement.cs_UninstallSucceeded, _currentLicense)
        End If
    End Sub
    Private Sub BackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ThreadFinished = True
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If ThreadFinished = True Then

            ' The form is hidden first so only the dialog remains, and DoEvents lets the hide take
            ' effect at once.
            Me.Hide()
            Application.DoEvents()

            ' Stopping here keeps further ticks from running this block again while the message
            ' box pumps messages.
            Me.Timer1.Stop()

            Dim Mess As String

            Dim MsgIcon As MessageBoxIcon

            If InstalUninstall = True Then
                If _currentLicense.Options.LicenseState = ComplianceUpdater.ComplianceLevel.Compliant Then
                    Mess = Logic.C_LicenseManagement.cs_MessageWhenActivate
                    MsgIcon = MessageBoxIcon.Information
                Else
                    ' A generic failure text is used unless activation came from an offline key,
                    ' which has its own error message.
                    If _currentLicense.Options.ActivateFromOfflineKey = False Then
                        Mess = Logic.C_LicenseManagement.cs_MessageWhenActivateFail
                    Else
                        Mess = ComplianceUpdater.FormatMessage(_currentLicense.Options.ActivateErrorMessage)
                    End If
                    MsgIcon = MessageBoxIcon.Error
                End If
            Else
                Mess = Logic.C_LicenseManagement.cs_MessageWhenUninstall
                MsgIcon = MessageBoxIcon.Information
            End If

            Dim ret As DialogResult

            ret = MessageBox.Show(Mess, "License", MessageBoxButtons.OK, MsgIcon)

            Me.Close()
        End If
    End Sub
End Class
End Namespace
