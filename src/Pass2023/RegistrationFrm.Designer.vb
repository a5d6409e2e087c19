Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationFrm))
        Me.PanelFormBack1 = New SplitButtonControls.PanelFormBack()
        Me.PanelBlueBorder1 = New SplitButtonControls.PanelBlueBorder()
        Me.PanelNC1 = New SplitButtonControls.PanelNC()
        Me.PanelBlueBorder2 = New SplitButtonControls.PanelBlueBorder()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.PanelNC2 = New SplitButtonControls.PanelNC()
        Me.ButtonChangeSN = New SplitButtonControls.ButtonNC()
        Me.ButtonDeactivate = New SplitButtonControls.ButtonNC()
        Me.LabelSNx = New SplitButtonControls.LabelNC()
        Me.LabelUserCompany = New SplitButtonControls.LabelNC()
        Me.LabelUserName = New SplitButtonControls.LabelNC()
        Me.LabelLicensee = New SplitButtonControls.LabelNC()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LabelSNStatus = New SplitButtonControls.LabelNC()
        Me.PictureBoxLicenseStatus = New SplitButtonControls.PictureBoxNC()
        Me.LabelLicenseStatus = New SplitButtonControls.LabelNC()
        Me.LabelLicenseTitle = New SplitButtonControls.LabelNC()
        Me.LabelNC1 = New SplitButtonControls.LabelNC()
        Me.TextBoxLicenseKey = New SplitButtonControls.TextBoxNC()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.ButtonPurchase = New SplitButtonControls.ButtonNC()
        Me.ButtonClose = New SplitButtonControls.ButtonNC()
        Me.PanelFormBack1.SuspendLayout()
        Me.PanelBlueBorder1.SuspendLayout()
        Me.PanelNC1.SuspendLayout()
        Me.PanelBlueBorder2.SuspendLayout()
        Me.PanelNC2.SuspendLayout()
        CType(Me.PictureBoxLicenseStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelFormBack1
        '
        Me.PanelFormBack1.Controls.Add(Me.PanelBlueBorder1)
        Me.PanelFormBack1.Controls.Add(Me.PanelButtons)
        Me.PanelFormBack1.Location = New System.Drawing.Point(0, 0)
        Me.PanelFormBack1.Name = "PanelFormBack1"
        Me.PanelFormBack1.Padding = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.PanelFormBack1.Size = New System.Drawing.Size(745, 520)
        Me.PanelFormBack1.TabIndex = 5
        '
        'PanelBlueBorder1
        '
        Me.PanelBlueBorder1.Controls.Add(Me.PanelNC1)
        Me.PanelBlueBorder1.Location = New System.Drawing.Point(5, 5)
        Me.PanelBlueBorder1.Name = "PanelBlueBorder1"
        Me.PanelBlueBorder1.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelBlueBorder1.Size = New System.Drawing.Size(735, 470)
        Me.PanelBlueBorder1.TabIndex = 122
        '
        'PanelNC1
        '
        Me.PanelNC1.BackColor = System.Drawing.Color.White
        Me.PanelNC1.Controls.Add(Me.PanelBlueBorder2)
        Me.PanelNC1.Controls.Add(Me.PanelNC2)
        Me.PanelNC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelNC1.Location = New System.Drawing.Point(1, 1)
        Me.PanelNC1.Name = "PanelNC1"
        Me.PanelNC1.Padding = New System.Windows.Forms.Padding(10)
        Me.PanelNC1.Size = New System.Drawing.Size(733, 468)
        Me.PanelNC1.TabIndex = 0
        '
        'PanelBlueBorder2
        '
        Me.PanelBlueBorder2.Controls.Add(Me.RichTextBox1)
        Me.PanelBlueBorder2.Location = New System.Drawing.Point(10, 10)
        Me.PanelBlueBorder2.Name = "PanelBlueBorder2"
        Me.PanelBlueBorder2.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelBlueBorder2.Size = New System.Drawing.Size(713, 294)
        Me.PanelBlueBorder2.TabIndex = 3
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Ubuntu", 8.0!)
        Me.RichTextBox1.Location = New System.Drawing.Point(1, 1)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(711, 292)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'PanelNC2
        '
        Me.PanelNC2.AutoSize = True
        Me.PanelNC2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelNC2.Controls.Add(Me.ButtonChangeSN)
        Me.PanelNC2.Controls.Add(Me.ButtonDeactivate)
        Me.PanelNC2.Controls.Add(Me.LabelSNx)
        Me.PanelNC2.Controls.Add(Me.LabelUserCompany)
        Me.PanelNC2.Controls.Add(Me.LabelUserName)
        Me.PanelNC2.Controls.Add(Me.LabelLicensee)
        Me.PanelNC2.Controls.Add(Me.LinkLabel1)
        Me.PanelNC2.Controls.Add(Me.LabelSNStatus)
        Me.PanelNC2.Controls.Add(Me.PictureBoxLicenseStatus)
        Me.PanelNC2.Controls.Add(Me.LabelLicenseStatus)
        Me.PanelNC2.Controls.Add(Me.LabelLicenseTitle)
        Me.PanelNC2.Controls.Add(Me.LabelNC1)
        Me.PanelNC2.Controls.Add(Me.TextBoxLicenseKey)
        Me.PanelNC2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelNC2.Location = New System.Drawing.Point(10, 304)
        Me.PanelNC2.Name = "PanelNC2"
        Me.PanelNC2.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.PanelNC2.Size = New System.Drawing.Size(713, 154)
        Me.PanelNC2.TabIndex = 1
        '
        'ButtonChangeSN
        '
        Me.ButtonChangeSN.Location = New System.Drawing.Point(545, 75)
        Me.ButtonChangeSN.Name = "Btn_ChangeSN"
        Me.ButtonChangeSN.Size = New System.Drawing.Size(168, 35)
        Me.ButtonChangeSN.TabIndex = 1
        Me.ButtonChangeSN.Text = "ChangeSN"
        Me.ButtonChangeSN.UseVisualStyleBackColor = True
        '
        'ButtonDeactivate
        '
        Me.ButtonDeactivate.Location = New System.Drawing.Point(545, 116)
        Me.ButtonDeactivate.Name = "Btn_Deactivate"
        Me.ButtonDeactivate.Size = New System.Drawing.Size(168, 35)
        Me.ButtonDeactivate.TabIndex = 2
        Me.ButtonDeactivate.Text = "Deactivate"
        Me.ButtonDeactivate.UseVisualStyleBackColor = True
        '
        'LabelSNx
        '
        Me.LabelSNx.AutoSize = True
        Me.LabelSNx.Font = New System.Drawing.Font("Ubuntu", 7.6!, System.Drawing.FontStyle.Bold)
        Me.LabelSNx.Location = New System.Drawing.Point(154, 18)
        Me.LabelSNx.Name = "Label_SNx"
        Me.LabelSNx.Size = New System.Drawing.Size(42, 16)
        Me.LabelSNx.TabIndex = 23
        Me.LabelSNx.Text = "(None)"
        '
        'LabelUserCompany
        '
        Me.LabelUserCompany.AutoSize = True
        Me.LabelUserCompany.Font = New System.Drawing.Font("Ubuntu", 7.6!, System.Drawing.FontStyle.Bold)
        Me.LabelUserCompany.Location = New System.Drawing.Point(154, 128)
        Me.LabelUserCompany.Name = "Label_UserCompany"
        Me.LabelUserCompany.Size = New System.Drawing.Size(89, 16)
        Me.LabelUserCompany.TabIndex = 22
        Me.LabelUserCompany.Text = "Trial (50 hours)"
        '
        'LabelUserName
        '
        Me.LabelUserName.AutoSize = True
        Me.LabelUserName.Font = New System.Drawing.Font("Ubuntu", 7.6!, System.Drawing.FontStyle.Bold)
        Me.LabelUserName.Location = New System.Drawing.Point(154, 112)
        Me.LabelUserName.Name = "Label_UserName"
        Me.LabelUserName.Size = New System.Drawing.Size(98, 16)
        Me.LabelUserName.TabIndex = 21
        Me.LabelUserName.Text = "Trial - 50 hours"
        '
        'LabelLicensee
        '
        Me.LabelLicensee.AutoSize = True
        Me.LabelLicensee.Location = New System.Drawing.Point(-2, 112)
        Me.LabelLicensee.Name = "Label_Licensee"
        Me.LabelLicensee.Size = New System.Drawing.Size(81, 16)
        Me.LabelLicensee.TabIndex = 20
        Me.LabelLicensee.Text = "Licensee:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.LinkLabel1.Location = New System.Drawing.Point(540, 6)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(173, 16)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.product-site.example"
        '
        'LabelSNStatus
        '
        Me.LabelSNStatus.AutoSize = True
        Me.LabelSNStatus.Location = New System.Drawing.Point(421, 40)
        Me.LabelSNStatus.Name = "Label_SNStatus"
        Me.LabelSNStatus.Size = New System.Drawing.Size(208, 16)
        Me.LabelSNStatus.TabIndex = 5
        Me.LabelSNStatus.Text = "Trial Version (Cannot Activate)"
        '
        'PictureBoxLicenseStatus
        '
        Me.PictureBoxLicenseStatus.Image = Global.GroupSequential.ImageResources.License_NotAccepted
        Me.PictureBoxLicenseStatus.Location = New System.Drawing.Point(391, 34)
        Me.PictureBoxLicenseStatus.Name = "PictureBox_LicenseStatus"
        Me.PictureBoxLicenseStatus.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxLicenseStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxLicenseStatus.TabIndex = 4
        Me.PictureBoxLicenseStatus.TabStop = False
        '
        'LabelLicenseStatus
        '
        Me.LabelLicenseStatus.AutoSize = True
        Me.LabelLicenseStatus.Font = New System.Drawing.Font("Ubuntu", 7.6!, System.Drawing.FontStyle.Bold)
        Me.LabelLicenseStatus.Location = New System.Drawing.Point(154, 77)
        Me.LabelLicenseStatus.Margin = New System.Windows.Forms.Padding(3, 0, 3, 20)
        Me.LabelLicenseStatus.Name = "Label_LicenseStatus"
        Me.LabelLicenseStatus.Size = New System.Drawing.Size(141, 16)
        Me.LabelLicenseStatus.TabIndex = 3
        Me.LabelLicenseStatus.Text = "Label_LicenseStatus"
        '
        'LabelLicenseTitle
        '
        Me.LabelLicenseTitle.AutoSize = True
        Me.LabelLicenseTitle.Location = New System.Drawing.Point(-2, 77)
        Me.LabelLicenseTitle.Margin = New System.Windows.Forms.Padding(3, 0, 3, 20)
        Me.LabelLicenseTitle.Name = "Label_LicenseTitle"
        Me.LabelLicenseTitle.Size = New System.Drawing.Size(87, 16)
        Me.LabelLicenseTitle.TabIndex = 2
        Me.LabelLicenseTitle.Text = "Trial Version :"
        '
        'LabelNC1
        '
        Me.LabelNC1.AutoSize = True
        Me.LabelNC1.Location = New System.Drawing.Point(-2, 40)
        Me.LabelNC1.Name = "LabelNC1"
        Me.LabelNC1.Size = New System.Drawing.Size(146, 16)
        Me.LabelNC1.TabIndex = 1
        Me.LabelNC1.Text = "Enter license key here:"
        '
        'TextBoxLicenseKey
        '
        Me.TextBoxLicenseKey.Location = New System.Drawing.Point(157, 34)
        Me.TextBoxLicenseKey.Name = "TextBox_LicenseKey"
        Me.TextBoxLicenseKey.Size = New System.Drawing.Size(228, 24)
        Me.TextBoxLicenseKey.TabIndex = 0
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.ButtonPurchase)
        Me.PanelButtons.Controls.Add(Me.ButtonClose)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(5, 475)
        Me.PanelButtons.Name = "Panel_Buttons"
        Me.PanelButtons.Size = New System.Drawing.Size(735, 45)
        Me.PanelButtons.TabIndex = 121
        '
        'ButtonPurchase
        '
        Me.ButtonPurchase.Image = Global.GroupSequential.ImageResources.Purchase
        Me.ButtonPurchase.Location = New System.Drawing.Point(0, 5)
        Me.ButtonPurchase.Name = "Btn_Purchase"
        Me.ButtonPurchase.Size = New System.Drawing.Size(174, 35)
        Me.ButtonPurchase.TabIndex = 28
        Me.ButtonPurchase.Text = "Purchase"
        Me.ButtonPurchase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonPurchase.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonClose.Location = New System.Drawing.Point(635, 5)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonClose.Name = "Btn_Close"
        Me.ButtonClose.Size = New System.Drawing.Size(100, 35)
        Me.ButtonClose.TabIndex = 27
        Me.ButtonClose.Text = "Activate"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'RegistrationFrm
        '
        Me.AcceptButton = Me.ButtonClose
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(745, 520)
        Me.Controls.Add(Me.PanelFormBack1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Activation"
        Me.PanelFormBack1.ResumeLayout(False)
        Me.PanelBlueBorder1.ResumeLayout(False)
        Me.PanelNC1.ResumeLayout(False)
        Me.PanelNC1.PerformLayout()
        Me.PanelBlueBorder2.ResumeLayout(False)
        Me.PanelNC2.ResumeLayout(False)
        Me.PanelNC2.PerformLayout()
        CType(Me.PictureBoxLicenseStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelFormBack1 As PanelFormBack
    Friend WithEvents PanelBlueBorder1 As PanelBlueBorder
    Friend WithEvents PanelNC1 As PanelNC
    Friend WithEvents PanelButtons As Panel
    Friend WithEvents ButtonClose As ButtonNC
    Friend WithEvents PanelNC2 As PanelNC
    Friend WithEvents TextBoxLicenseKey As TextBoxNC
    Friend WithEvents LabelNC1 As LabelNC
    Friend WithEvents LabelLicenseStatus As LabelNC
    Friend WithEvents LabelLicenseTitle As LabelNC
    Friend WithEvents PictureBoxLicenseStatus As PictureBoxNC
    Friend WithEvents PanelBlueBorder2 As PanelBlueBorder
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents LabelSNStatus As LabelNC
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents LabelUserCompany As LabelNC
    Friend WithEvents LabelUserName As LabelNC
    Friend WithEvents LabelLicensee As LabelNC
    Friend WithEvents LabelSNx As LabelNC
    Friend WithEvents ButtonDeactivate As ButtonNC
    Friend WithEvents ButtonChangeSN As ButtonNC
    Friend WithEvents ButtonPurchase As ButtonNC
End Class
End Namespace
