' Runs a modal registration dialog: it shows the current license, checks a typed key on every
' edit, and passes activation and deactivation to a separate activation form. ShowRegistration
' assigns Globals.LicenseStatus to NewLicense before showing, because Load reads that working
' license right away. Key edits, activation and deactivation all change NewLicense. It is copied
' back to Globals.LicenseStatus on successful activation and in SaveLicenseToFile. When the form
' closes, FormClosed saves an accepted license and then pushes the global status to every open
' window's title, purchase button, help menus and trial-limited fields.
Imports GroupSequential
Namespace Global.Pass2023
Public NotInheritable Class RegistrationFrm

    ''' <summary>
    ''' Set only at the end of Load. It limits the cursor and image setup to the first show, and it
    ''' stops TextChanged from validating while Load fills the key textbox.
    ''' </summary>
    Private DoneStartupShow As Boolean
    ''' <summary>
    ''' The working license the dialog edits and validates. Other windows only see it after it is
    ''' assigned to Globals.LicenseStatus.
    ''' </summary>
    Private NewLicense As LicenseModel.LicenseInfo
    ''' <summary>
    ''' Decides whether FormClosed saves the license. TextChanged sets it to Not IsTrial, the
    ''' non-compliant activation path sets it True, and deactivation sets it False.
    ''' </summary>
    Private LicenseAccepted As Boolean
    ''' <summary>
    ''' A one-shot flag. FormClosing cancels the next close request while it is set and clears it,
    ''' so the close after that goes through.
    ''' </summary>
    Private CloseWithAcceptedSN As Boolean

    '========================================
    Private Sub RegistrationFrm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Need this check because form may appear twice
        If DoneStartupShow = False Then
            ' Runs on the first show only, so a second Load does not re-crop the purchase image.
            ActivityLog.SetForegroundWindow(Me, False)

            ' Resize the purchase button image
            ButtonPurchase.Image = ActivityLog.CropBitmap(ImageResources.Purchase, 1.0, True)

        End If

        ' These labels are shown only when the fixed SN label is visible (see
        ' SetLicenseStatusText).
        LabelUserName.Text = NewLicense.Proxy

        LabelUserCompany.Text = NewLicense.Server

        ' With an empty Name, the textbox and masked label keep their designer text. On the first
        ' load this assignment does not trigger validation, because DoneStartupShow is still
        ' False.
        If NewLicense.Name <> "" Then
            TextBoxLicenseKey.Text = NewLicense.Name

            LabelSNx.Text = KeyValidator.MaskKey(NewLicense.Name)
        End If

        ' Order matters here. SetSNInputState decides LabelSNx visibility, which both status
        ' methods read, and SetLicenseStatusText copies the colour that SetSNStatusText has just
        ' set.
        SetSNInputState()

        ' Set status
        SetSNStatusText()
        SetLicenseStatusText()

        LabelNC1.Text = Globals.ReportPrefix & "-PASS"

        ' Set last, so the textbox assignment above is not treated as user input.
        DoneStartupShow = True
    End Sub

    Private Sub RegistrationFrm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Set focus to the SN textbox
        TextBoxLicenseKey.Focus()
    End Sub

    Private Sub RegistrationFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Set after an activation that came back non-compliant, so the user stays on the form to
        ' correct the key.
        If CloseWithAcceptedSN = True Then
            CloseWithAcceptedSN = False
            e.Cancel = True
            Exit Sub
        End If

        ' The key is cleared in two cases: IsTrial and IsEnabled are both False and the license is
        ' not compliant, or IsTrial is True and IsEnabled is False. Clearing a non-empty textbox
        ' fires TextChanged, which revalidates NewLicense with an empty key and recomputes
        ' LicenseAccepted before FormClosed decides whether to save.
        If (NewLicense.IsTrial = False) And (NewLicense.IsEnabled = False) And Not (NewLicense.Options.Kind = ComplianceUpdater.ComplianceLevel.Compliant) Then
            ' SN is not valid and not compliant, so clear the entered text
            TextBoxLicenseKey.Text = ""
        ElseIf (NewLicense.IsTrial = True) And (NewLicense.IsEnabled = False) Then
            TextBoxLicenseKey.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Every window is refreshed from Globals.LicenseStatus, not from NewLicense. If nothing was
    ''' saved or activated, the windows show the status that was in place before the dialog opened.
    ''' </summary>
    Private Sub RegistrationFrm_FormClosed(sender As Object, e As EventArgs) Handles MyBase.FormClosed
        ' We're closing, so save license to file.
        If LicenseAccepted = True Then
            ' Save information to key file
            SaveLicenseToFile()
        End If
        ' Update the main window title
        If My.Forms.Form_RunAnalysis IsNot Nothing Then
            ' A locked license leaves the report prefix out of the main window title.
            If Globals.LicenseStatus.IsLocked Then
                My.Forms.Form_RunAnalysis.Text = Trim("PASS 2023 - " & Globals.LicenseStatus.Owner)
            Else
                My.Forms.Form_RunAnalysis.Text = Trim(Globals.ReportPrefix & " PASS 2023 - " & Globals.LicenseStatus.Owner)
            End If
            ' The same visibility rules are repeated for the panel forms and both output forms:
            ' the purchase button and the purchase and video help items are hidden while IsTrial
            ' is True, and Menu_Alpha appears only for Trial_Limited_30.
            My.Forms.Form_RunAnalysis.Btn_Purchase.Visible = Not Globals.LicenseStatus.IsTrial
            My.Forms.Form_RunAnalysis.Menu_Help_PurchaseInfo.Visible = (Not Globals.LicenseStatus.IsTrial)
            My.Forms.Form_RunAnalysis.Menu_Help_DemoVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            My.Forms.Form_RunAnalysis.Menu_Help_FeaturesVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            My.Forms.Form_RunAnalysis.Menu_Alpha.Visible = (Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Limited_30)
        End If

        ' Update All open forms.
        For i As Integer = 1 To Globals.gNumActiveForms
            ' Panels are indexed from 1 to gNumActiveForms. The index is also cast to
            ' Enums.ProcId, so a panel's slot number must match its procedure id.
            If Globals.FormAttr(i).IsOpen <> Enums.FormOpenedorClosed.Closed Then
                If Globals.PanelForms(i) IsNot Nothing Then
                    With Globals.PanelForms(i)
                        ' Update the window title
                        .Text = Trim(Globals.FormAttr(i).Title & " - " & Globals.LicenseStatus.Owner)
                        ' Reset based on purchase status
                        .Btn_Purchase.Visible = Not Globals.LicenseStatus.IsTrial
                        .Menu_Help_PurchaseInfo.Visible = (Not Globals.LicenseStatus.IsTrial)
                        .Menu_Help_DemoVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
                        .Menu_Help_FeaturesVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
                        .Menu_Alpha.Visible = (Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Limited_30)

                        For j As Integer = 1 To .NumFields
                            ' tempb keeps the field's TrialDisable value from before the update.
                            ' The row's enabled state is reapplied only when UpdateTrialDisable
                            ' changed it, for example True to False after a full license is
                            ' entered. ApplyTrialDefault runs whenever the field is still
                            ' disabled, even if nothing changed.
                            Dim tempb As Boolean
                            tempb = .Field(j).TrialDisable
                            ' Update the trial state of the field
                            PanelBuilder.UpdateTrialDisable(.Field(j), CType(i, Enums.ProcId))
                            If .Field(j).TrialDisable = True Then
                                PanelBuilder.ApplyTrialDefault(.Field(j), CType(i, Enums.ProcId))
                            End If
                            If .Field(j).TrialDisable <> tempb Then
                                ' Now change the enabled state (if needed)
                                PanelBuilder.ApplyRowEnabledState(j, .Field(j), Globals.PanelForms(i))
                            End If
                        Next
                    End With
                End If
            End If
        Next

        If Globals.SecondaryOutputForm IsNot Nothing Then
            Globals.SecondaryOutputForm.Btn_Purchase.Visible = Not Globals.LicenseStatus.IsTrial
            Globals.SecondaryOutputForm.Menu_Help_PurchaseInfo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.SecondaryOutputForm.Menu_Help_DemoVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.SecondaryOutputForm.Menu_Help_FeaturesVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.SecondaryOutputForm.Menu_Alpha.Visible = (Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Limited_30)
            ' Only the secondary output form gets its title rebuilt here; the main output form
            ' below only has its buttons and menus updated.
            Globals.SecondaryOutputForm.UpdateWindowTitle()
        End If

        If Globals.MainOutputForm IsNot Nothing Then
            Globals.MainOutputForm.Btn_Purchase.Visible = Not Globals.LicenseStatus.IsTrial
            Globals.MainOutputForm.Menu_Help_PurchaseInfo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.MainOutputForm.Menu_Help_DemoVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.MainOutputForm.Menu_Help_FeaturesVideo.Visible = (Not Globals.LicenseStatus.IsTrial)
            Globals.MainOutputForm.Menu_Alpha.Visible = (Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Limited_30)
        End If
    End Sub

    '========================================
    Private Sub TextBoxLicenseKey_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLicenseKey.TextChanged

        ' Edits made before Load finishes are ignored.
        If DoneStartupShow = True Then
            ' Get the license key entered by the user:
            NewLicense.Name = Trim(TextBoxLicenseKey.Text)
            ' Change this from dashes to no dashes:
            NewLicense.Timeout = ActivityLog.ToNoDash(NewLicense.Name)

            ' Now check the validity of this license Key
            KeyValidator.ValidateLicense(NewLicense)

            ' Recomputed on every keystroke, so the last edit before closing decides whether
            ' FormClosed saves.
            LicenseAccepted = (Not NewLicense.IsTrial)

            ' Set Status as to the validity of the license
            SetSNStatusText()
            SetLicenseStatusText()
        End If
    End Sub

    '========================================
    Public Sub SetSNInputState()
        ' When IsEnabled is True, the masked SN label replaces the input box at LabelNC1's top and
        ' LabelLicenseStatus's left. The status icon and text are then placed 6 DPI-scaled pixels
        ' to the right of whichever control is showing.
        If NewLicense.IsEnabled = True Then
            ' Show Fixed Serial number rather than the input window
            LabelSNx.Top = LabelNC1.Top
            LabelSNx.Left = LabelLicenseStatus.Left
            LabelSNx.Visible = True

            TextBoxLicenseKey.Visible = False
            PictureBoxLicenseStatus.Left = LabelSNx.Right + ActivityLog.ScaleDpi(6)
            LabelSNStatus.Left = PictureBoxLicenseStatus.Right + ActivityLog.ScaleDpi(6)

            ButtonChangeSN.Visible = True
            ButtonDeactivate.Visible = True
            ' A width limit of 375 scaled pixels makes the status text wrap beside the fixed SN.
            ' Size(0, 0) in the other branch removes the limit.
            LabelLicenseStatus.MaximumSize = New Size(ActivityLog.ScaleDpi(375), 0)
        Else
            ' Show input window and not the SN or the buttons
            ' Plus, the license status label must be closer to the SN input window
            LabelSNx.Visible = False
            TextBoxLicenseKey.Visible = True

            ButtonChangeSN.Visible = False
            ButtonDeactivate.Visible = False

            PictureBoxLicenseStatus.Left = TextBoxLicenseKey.Right + ActivityLog.ScaleDpi(6)
            LabelSNStatus.Left = PictureBoxLicenseStatus.Right + ActivityLog.ScaleDpi(6)
            LabelLicenseStatus.MaximumSize = New Size(0, 0)
        End If
    End Sub

    '========================================
    Public Sub SetLicenseStatusText()

        ' The licensee labels follow the visibility of the fixed SN label, so they appear only for
        ' an enabled license.
        If LabelSNx.Visible = True Then
            LabelLicensee.Visible = True
            LabelUserName.Visible = True
            LabelUserCompany.Visible = True
        Else
            LabelLicensee.Visible = False
            LabelUserName.Visible = False
            LabelUserCompany.Visible = False
        End If

        ' Takes its colour from LabelSNStatus, so SetSNStatusText must run first to get green or
        ' red.
        LabelLicenseStatus.Text = NewLicense.Email
        LabelLicenseStatus.ForeColor = LabelSNStatus.ForeColor
    End Sub

    '========================================
    Public Sub SetSNStatusText()
        ' The accepted branch covers IsTrial or any of the three trial license kinds. The
        ' Commercial or Academic suffix is added only when IsTrial is True, and it is chosen by
        ' IsEnabled.
        If (NewLicense.IsTrial Or (NewLicense.License = LicenseModel.myLicense.Trial_Full_7) Or (NewLicense.License = LicenseModel.myLicense.Trial_Full_30) Or (NewLicense.License = LicenseModel.myLicense.Trial_Limited_30)) Then
            LabelSNStatus.Text = "Full Professional Version"

            If (NewLicense.IsTrial) Then
                If NewLicense.IsEnabled Then
                    LabelSNStatus.Text = LabelSNStatus.Text & " (Commercial version tied to your SN)"
                Else
                    LabelSNStatus.Text = LabelSNStatus.Text & " (Academic version tied to your SN)"
                End If
            End If

            LabelSNStatus.ForeColor = Color.Green

            PictureBoxLicenseStatus.Image = ImageResources.License_Accepted

            ' This caption selects the action in Btn_Click_Handler. For example, with IsTrial
            ' True, a non-trial license kind and the input box showing, the button reads Activate.
            ' Any trial kind, or a visible fixed SN, gives OK.
            If (NewLicense.License = LicenseModel.myLicense.Trial_Full_7) Or (NewLicense.License = LicenseModel.myLicense.Trial_Full_30) Or (NewLicense.License = LicenseModel.myLicense.Trial_Limited_30) Or (LabelSNx.Visible = True) Then
                ButtonClose.Text = "OK"
            Else
                ButtonClose.Text = "Activate"
            End If
        Else
            ' Not a valid SN, so see if trial is expired and change text

            If NewLicense.License = LicenseModel.myLicense.NoLicenseKey Then
                ' No license key
                LabelSNStatus.Text = "Trial Version (Cannot Activate)"
                ' Now control whether trial info should show
                If NewLicense.Options.Kind <> ComplianceUpdater.ComplianceLevel.Compliant Then
                    ' When there is no key and the license is not compliant, the compliance
                    ' message replaces the trial text.
                    LabelSNStatus.Text = NewLicense.Options.Msg
                End If
            ElseIf NewLicense.License = LicenseModel.myLicense.Trial_Full_7_Expired Then
                ' MinValue is read as an OLE Automation date and shown in short date form in every
                ' rejected case except NoLicenseKey.
                LabelSNStatus.Text = Globals.gTrialGrace & " Trial has expired on " & Date.FromOADate(NewLicense.MinValue).ToShortDateString()
            ElseIf NewLicense.License = LicenseModel.myLicense.Trial_Full_30_Expired Or NewLicense.License = LicenseModel.myLicense.Trial_Limited_30_Expired Then
                LabelSNStatus.Text = Globals.gTrialGradePlus & " Trial has expired on " & Date.FromOADate(NewLicense.MinValue).ToShortDateString()
            ElseIf NewLicense.License = LicenseModel.myLicense.Trial_ExpiredDate Then
                LabelSNStatus.Text = "License key expired. This version expires on " & Date.FromOADate(NewLicense.MinValue).ToShortDateString()
            Else
                ' License key invalid, trial version and date still good
                LabelSNStatus.Text = "License key not recognized. Trial version expires on " & Date.FromOADate(NewLicense.MinValue).ToShortDateString()
            End If

            ' Every rejected case ends with red text, the not-accepted icon and an OK button, so
            ' clicking the button simply closes the form.
            LabelSNStatus.ForeColor = Color.Red

            PictureBoxLicenseStatus.Image = ImageResources.License_NotAccepted

            ButtonClose.Text = "OK"

        End If

        ' Show purchase button only when the license is not valid
        ButtonPurchase.Visible = Not NewLicense.IsTrial

    End Sub

    '========================================
    Private Sub RichTextBox1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        ' Open the hyperlink
        Dim proc As Process = Process.Start(e.LinkText)
    End Sub

    '========================================
    Friend Sub ShowRegistration()
        ' Must come before ShowDialog, because Load reads NewLicense. The form is disposed once
        ' the dialog returns, so an instance can be shown only once.
        NewLicense = Globals.LicenseStatus

        ' Modal
        ShowDialog()

        Dispose()

    End Sub

    '========================================
    Private Sub LinkLabel1_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim str As String = "www.product-site.example"
        ShellHelper.StartWebSite(str, 0)
        ' Marks the link as visited once the site has been handed to ShellHelper.
        LinkLabel1.LinkVisited = True
    End Sub


    '========================================
    Private Sub Btn_Click_Handler(sender As Object, e As EventArgs) Handles ButtonClose.Click, ButtonDeactivate.Click, ButtonChangeSN.Click
        Dim MyMessage As String
        Dim MyMessage2 As String
        ' The clicked button is identified by its control Name, so this handler expects the sender
        ' to be a Button.
        Dim name As String = CType(sender, System.Windows.Forms.Button).Name

        ' Deactivate and Change SN are HANDLED AS IF WE ARE CHANGING THE SN.
        If name = ButtonChangeSN.Name Then

            ' Change SN and Deactivate differ only in their warning text; on Yes, both run the
            ' same deactivation procedure.
            MyMessage = "Changing your Serial Number (SN) will remove your current SN from this computer and require a new 16-digit " &
                        "license key."

            MyMessage = MyMessage & vbCrLf & vbCrLf & "Do you wish to change your SN on this computer, now?"

            If MessageBox.Show(MyMessage, "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                DeActivationProcedure()
            End If
        ElseIf name = ButtonDeactivate.Name Then

            MyMessage2 = "Your current 20-digit Serial Number (SN) will be removed from this computer and a new 16-digit " &
                        "license key will be required."

            MyMessage2 = MyMessage2 & vbCrLf & vbCrLf & "Do you wish to deactivate your SN on this computer, now?"

            If MessageBox.Show(MyMessage2, "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                DeActivationProcedure()
            End If

        ElseIf name = ButtonClose.Name Then
            ' Is SN good/valid?
            If ButtonClose.Text = "Activate" Then
                ' Activate now
                DoActivation(True)

                ' DoActivation has already replaced NewLicense with the activation form's result.
                ' A compliant result is committed globally and the form closes, which saves it.
                ' Otherwise the status is refreshed, the license stays accepted, the next close is
                ' cancelled once, and the key is selected for editing.
                If NewLicense.Options.Kind = ComplianceUpdater.ComplianceLevel.Compliant Then
                    Globals.LicenseStatus = NewLicense

                    LicenseAccepted = True

                    ' When this form closes, the sn/license status will be updated
                    Close()
                Else
                    ' Just change the status
                    SetSNStatusText()

                    SetLicenseStatusText()

                    LicenseAccepted = True

                    CloseWithAcceptedSN = True

                    TextBoxLicenseKey.SelectAll()
                    TextBoxLicenseKey.Focus()
                End If

            Else ' Is trial, so close this GUI

                Close()

            End If

        End If


    End Sub

    '========================================
    Public Sub DoActivation(ByVal Activating As Boolean)
        ' Activating is passed straight through; deactivation passes False. The activation form is
        ' centred on this dialog, and its _currentLicense is read after it closes modally and
        ' before it is disposed.
        Dim Activate As New ActivateLicenseFrm(Activating, NewLicense)
        DataFileUtils.PositionForm(DataFileUtils.FormPlacement.OwnerCentered, Me, Activate)
        Activate.ShowDialog()
        NewLicense = Activate._currentLicense
        Activate.Dispose()
    End Sub

    '========================================
    Private Sub Menu_Help_PurchaseInfo_Click(sender As Object, e As EventArgs) Handles ButtonPurchase.Click
        HelpLauncher.ShowHelp(HelpLauncher.HelpTopic.PurchaseInfo)
    End Sub

    '========================================
    Private Sub SaveLicenseToFile()
        ' Commits NewLicense globally before the write, so other windows and the key file get the
        ' same data.
        Globals.LicenseStatus = NewLicense

        KeyValidator.LoadLicenseData(1, Globals.LicenseStatus)
    End Sub

    '========================================
    Private Sub DeActivationProcedure()

        ' Clearing the textbox fires TextChanged and revalidates with an empty key. The layout and
        ' status are then rebuilt as in Load, and the result is saved at once.
        DoActivation(False)

        ' Clear previous failed SN text
        TextBoxLicenseKey.Text = ""

        ' ALL SHOULD BE MUCH LIKE THE ON-LOAD PROCEDURE
        SetSNInputState()
        TextBoxLicenseKey.Focus()
        SetSNStatusText()
        SetLicenseStatusText()

        SaveLicenseToFile()

        ' Set last, overriding the value that TextChanged left, so FormClosed does not save the
        ' same deactivated license a second time.
        LicenseAccepted = False

    End Sub

End Class

End Namespace
