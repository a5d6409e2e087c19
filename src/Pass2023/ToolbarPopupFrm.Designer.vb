Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolbarPopupFrm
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
        Me.components = New System.ComponentModel.Container()
        Me.PanelFormBack1 = New SplitButtonControls.PanelFormBack()
        Me.Panel_ReportOptions = New SplitButtonControls.PanelBlueBorder()
        Me.PanelNC3 = New SplitButtonControls.PanelNC()
        Me.PanelHeadingUnderlineTop4 = New SplitButtonControls.PanelHeadingUnderlineTop()
        Me.CheckBox_AutosaveProcSettings = New SplitButtonControls.CheckBoxNC()
        Me.LabelNC25 = New SplitButtonControls.LabelNC()
        Me.Btn_HighlightSolveForColor = New SplitButtonControls.SplitButton()
        Me.HeadingLine4 = New SplitButtonControls.HeadingLine()
        Me.CheckBox_HighlightSolveFor = New SplitButtonControls.CheckBoxNC()
        Me.HeadingLine3 = New SplitButtonControls.HeadingLine()
        Me.Spin_FooterFontSize = New SplitButtonControls.SpinBoxNC()
        Me.HeadingLine1 = New SplitButtonControls.HeadingLine()
        Me.LabelNC1 = New SplitButtonControls.LabelNC()
        Me.HeadingLine2 = New SplitButtonControls.HeadingLine()
        Me.Spin_ReportFontSize = New SplitButtonControls.SpinBoxNC()
        Me.CheckBox_PageBreaks = New SplitButtonControls.CheckBoxNC()
        Me.ComboBox_FontName = New SplitButtonControls.ComboBoxNC()
        Me.LabelNC2 = New SplitButtonControls.LabelNC()
        Me.LabelNC3 = New SplitButtonControls.LabelNC()
        Me.DropDown_PageOrientation = New SplitButtonControls.ComboBoxNC()
        Me.LabelNC17 = New SplitButtonControls.LabelNC()
        Me.PanelHeadingUnderlineTop3 = New SplitButtonControls.PanelHeadingUnderlineTop()
        Me.Btn_AllReportOptions = New SplitButtonControls.ButtonNC()
        Me.Panel_Close = New SplitButtonControls.PanelNC()
        Me.Btn_Close = New SplitButtonControls.ButtonNC()
        Me.PanelBlueBorder2 = New SplitButtonControls.PanelBlueBorder()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelFormBack1.SuspendLayout()
        Me.Panel_ReportOptions.SuspendLayout()
        Me.PanelNC3.SuspendLayout()
        Me.PanelHeadingUnderlineTop4.SuspendLayout()
        CType(Me.Spin_FooterFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Spin_ReportFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelHeadingUnderlineTop3.SuspendLayout()
        Me.Panel_Close.SuspendLayout()
        Me.PanelBlueBorder2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelFormBack1
        '
        Me.PanelFormBack1.Controls.Add(Me.Panel_ReportOptions)
        Me.PanelFormBack1.Controls.Add(Me.Panel_Close)
        Me.PanelFormBack1.Location = New System.Drawing.Point(1, 1)
        Me.PanelFormBack1.Name = "PanelFormBack1"
        Me.PanelFormBack1.Padding = New System.Windows.Forms.Padding(5)
        Me.PanelFormBack1.Size = New System.Drawing.Size(398, 544)
        Me.PanelFormBack1.TabIndex = 3
        '
        'Panel_ReportOptions
        '
        Me.Panel_ReportOptions.AutoSize = True
        Me.Panel_ReportOptions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_ReportOptions.Controls.Add(Me.PanelNC3)
        Me.Panel_ReportOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_ReportOptions.Location = New System.Drawing.Point(5, 5)
        Me.Panel_ReportOptions.Name = "Panel_ReportOptions"
        Me.Panel_ReportOptions.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel_ReportOptions.Size = New System.Drawing.Size(388, 498)
        Me.Panel_ReportOptions.TabIndex = 1
        '
        'PanelNC3
        '
        Me.PanelNC3.AutoSize = True
        Me.PanelNC3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelNC3.BackColor = System.Drawing.Color.White
        Me.PanelNC3.Controls.Add(Me.PanelHeadingUnderlineTop3)
        Me.PanelNC3.Controls.Add(Me.PanelHeadingUnderlineTop4)
        Me.PanelNC3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelNC3.Location = New System.Drawing.Point(1, 1)
        Me.PanelNC3.Name = "PanelNC3"
        Me.PanelNC3.Padding = New System.Windows.Forms.Padding(10)
        Me.PanelNC3.Size = New System.Drawing.Size(386, 496)
        Me.PanelNC3.TabIndex = 0
        '
        'PanelHeadingUnderlineTop4
        '
        Me.PanelHeadingUnderlineTop4.AutoSize = True
        Me.PanelHeadingUnderlineTop4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.CheckBox_AutosaveProcSettings)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.LabelNC25)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.Btn_HighlightSolveForColor)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.HeadingLine4)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.CheckBox_HighlightSolveFor)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.HeadingLine3)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.Spin_FooterFontSize)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.HeadingLine1)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.LabelNC1)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.HeadingLine2)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.Spin_ReportFontSize)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.CheckBox_PageBreaks)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.ComboBox_FontName)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.LabelNC2)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.LabelNC3)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.DropDown_PageOrientation)
        Me.PanelHeadingUnderlineTop4.Controls.Add(Me.LabelNC17)
        Me.PanelHeadingUnderlineTop4.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeadingUnderlineTop4.LabelText = "Reports and Printing"
        Me.PanelHeadingUnderlineTop4.Location = New System.Drawing.Point(10, 10)
        Me.PanelHeadingUnderlineTop4.Name = "PanelHeadingUnderlineTop4"
        Me.PanelHeadingUnderlineTop4.Size = New System.Drawing.Size(366, 403)
        Me.PanelHeadingUnderlineTop4.TabIndex = 1
        '
        'CheckBox_AutosaveProcSettings
        '
        Me.CheckBox_AutosaveProcSettings.AutoSize = True
        Me.CheckBox_AutosaveProcSettings.Location = New System.Drawing.Point(11, 363)
        Me.CheckBox_AutosaveProcSettings.Margin = New System.Windows.Forms.Padding(3, 3, 3, 20)
        Me.CheckBox_AutosaveProcSettings.Name = "CheckBox_AutosaveProcSettings"
        Me.CheckBox_AutosaveProcSettings.Size = New System.Drawing.Size(277, 20)
        Me.CheckBox_AutosaveProcSettings.TabIndex = 30
        Me.CheckBox_AutosaveProcSettings.Tag = ""
        Me.CheckBox_AutosaveProcSettings.Text = "Add Page Break After Each Scenario"
        Me.ToolTip1.SetToolTip(Me.CheckBox_AutosaveProcSettings, "Check this if you want to add page breaks for each scenario.")
        Me.CheckBox_AutosaveProcSettings.UseVisualStyleBackColor = True
        '
        'LabelNC25
        '
        Me.LabelNC25.AutoSize = True
        Me.LabelNC25.Location = New System.Drawing.Point(250, 295)
        Me.LabelNC25.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNC25.Name = "LabelNC25"
        Me.LabelNC25.Size = New System.Drawing.Size(43, 16)
        Me.LabelNC25.TabIndex = 1328
        Me.LabelNC25.Text = "Color"
        '
        'Btn_HighlightSolveForColor
        '
        Me.Btn_HighlightSolveForColor.AnimationSpeed = 0
        Me.Btn_HighlightSolveForColor.ButtonCount = 36
        Me.Btn_HighlightSolveForColor.ButtonHeight = 30
        Me.Btn_HighlightSolveForColor.ButtonTextColor = System.Drawing.SystemColors.ControlText
        Me.Btn_HighlightSolveForColor.ButtonWidth = 30
        Me.Btn_HighlightSolveForColor.ColumnCount = 9
        Me.Btn_HighlightSolveForColor.CustomButtonShow = True
        Me.Btn_HighlightSolveForColor.CustomButtonText = "&More Colors"
        Me.Btn_HighlightSolveForColor.Location = New System.Drawing.Point(296, 285)
        Me.Btn_HighlightSolveForColor.Margin = New System.Windows.Forms.Padding(5)
        Me.Btn_HighlightSolveForColor.Name = "Btn_HighlightSolveForColor"
        Me.Btn_HighlightSolveForColor.Padding = New System.Windows.Forms.Padding(4)
        Me.Btn_HighlightSolveForColor.popupHelper = Nothing
        Me.Btn_HighlightSolveForColor.Size = New System.Drawing.Size(56, 36)
        Me.Btn_HighlightSolveForColor.TabIndex = 21
        Me.Btn_HighlightSolveForColor.Tag = ""
        Me.ToolTip1.SetToolTip(Me.Btn_HighlightSolveForColor, "Click to change the color for the 'Solve For' item on the report. Click on the dr" & _
        "opdown to provide a custom color.")
        Me.Btn_HighlightSolveForColor.UseVisualStyleBackColor = True
        '
        'HeadingLine4
        '
        Me.HeadingLine4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeadingLine4.LabelText = "Colors and Font Sizes"
        Me.HeadingLine4.Location = New System.Drawing.Point(5, 332)
        Me.HeadingLine4.Name = "HeadingLine4"
        Me.HeadingLine4.Size = New System.Drawing.Size(356, 16)
        Me.HeadingLine4.TabIndex = 1329
        '
        'CheckBox_HighlightSolveFor
        '
        Me.CheckBox_HighlightSolveFor.AutoSize = True
        Me.CheckBox_HighlightSolveFor.Location = New System.Drawing.Point(11, 294)
        Me.CheckBox_HighlightSolveFor.Margin = New System.Windows.Forms.Padding(3, 3, 3, 15)
        Me.CheckBox_HighlightSolveFor.Name = "CheckBox_HighlightSolveFor"
        Me.CheckBox_HighlightSolveFor.Size = New System.Drawing.Size(200, 20)
        Me.CheckBox_HighlightSolveFor.TabIndex = 20
        Me.CheckBox_HighlightSolveFor.Tag = ""
        Me.CheckBox_HighlightSolveFor.Text = "Highlight Solve For"
        Me.ToolTip1.SetToolTip(Me.CheckBox_HighlightSolveFor, "Solve For results will be highlighted with the set color if this is checked.")
        Me.CheckBox_HighlightSolveFor.UseVisualStyleBackColor = True
        '
        'HeadingLine3
        '
        Me.HeadingLine3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeadingLine3.LabelText = "Reports"
        Me.HeadingLine3.Location = New System.Drawing.Point(5, 130)
        Me.HeadingLine3.Name = "HeadingLine3"
        Me.HeadingLine3.Size = New System.Drawing.Size(356, 16)
        Me.HeadingLine3.TabIndex = 81
        '
        'Spin_FooterFontSize
        '
        Me.Spin_FooterFontSize.Location = New System.Drawing.Point(133, 221)
        Me.Spin_FooterFontSize.Margin = New System.Windows.Forms.Padding(5, 5, 5, 15)
        Me.Spin_FooterFontSize.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.Spin_FooterFontSize.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Spin_FooterFontSize.Name = "Spin_FooterFontSize"
        Me.Spin_FooterFontSize.Size = New System.Drawing.Size(44, 24)
        Me.Spin_FooterFontSize.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Spin_FooterFontSize, "Set the font size for the reports")
        Me.Spin_FooterFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'HeadingLine1
        '
        Me.HeadingLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeadingLine1.LabelText = "Usability"
        Me.HeadingLine1.Location = New System.Drawing.Point(5, 263)
        Me.HeadingLine1.Name = "HeadingLine1"
        Me.HeadingLine1.Size = New System.Drawing.Size(356, 16)
        Me.HeadingLine1.TabIndex = 80
        '
        'LabelNC1
        '
        Me.LabelNC1.AutoSize = True
        Me.LabelNC1.Location = New System.Drawing.Point(8, 223)
        Me.LabelNC1.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNC1.Name = "LabelNC1"
        Me.LabelNC1.Size = New System.Drawing.Size(120, 16)
        Me.LabelNC1.TabIndex = 1328
        Me.LabelNC1.Text = "Footer Font Size"
        '
        'HeadingLine2
        '
        Me.HeadingLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeadingLine2.LabelText = "Interface and General"
        Me.HeadingLine2.Location = New System.Drawing.Point(5, 28)
        Me.HeadingLine2.Name = "HeadingLine2"
        Me.HeadingLine2.Size = New System.Drawing.Size(356, 16)
        Me.HeadingLine2.TabIndex = 79
        '
        'Spin_ReportFontSize
        '
        Me.Spin_ReportFontSize.Location = New System.Drawing.Point(133, 190)
        Me.Spin_ReportFontSize.Margin = New System.Windows.Forms.Padding(5, 5, 5, 15)
        Me.Spin_ReportFontSize.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.Spin_ReportFontSize.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Spin_ReportFontSize.Name = "Spin_ReportFontSize"
        Me.Spin_ReportFontSize.Size = New System.Drawing.Size(44, 24)
        Me.Spin_ReportFontSize.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Spin_ReportFontSize, "Set the font size for the reports")
        Me.Spin_ReportFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CheckBox_PageBreaks
        '
        Me.CheckBox_PageBreaks.AutoSize = True
        Me.CheckBox_PageBreaks.Location = New System.Drawing.Point(11, 92)
        Me.CheckBox_PageBreaks.Margin = New System.Windows.Forms.Padding(3, 3, 3, 15)
        Me.CheckBox_PageBreaks.Name = "CheckBox_PageBreaks"
        Me.CheckBox_PageBreaks.Size = New System.Drawing.Size(137, 20)
        Me.CheckBox_PageBreaks.TabIndex = 2
        Me.CheckBox_PageBreaks.Tag = ""
        Me.CheckBox_PageBreaks.Text = "Highlight Solve For"
        Me.ToolTip1.SetToolTip(Me.CheckBox_PageBreaks, "Solve For results will be highlighted with the set color if this is checked.")
        Me.CheckBox_PageBreaks.UseVisualStyleBackColor = True
        '
        'ComboBox_FontName
        '
        Me.ComboBox_FontName.DropDownHeight = 249
        Me.ComboBox_FontName.FormattingEnabled = True
        Me.ComboBox_FontName.IntegralHeight = False
        Me.ComboBox_FontName.Location = New System.Drawing.Point(133, 158)
        Me.ComboBox_FontName.Name = "ComboBox_FontName"
        Me.ComboBox_FontName.Size = New System.Drawing.Size(218, 24)
        Me.ComboBox_FontName.TabIndex = 10
        Me.ComboBox_FontName.Text = "Microsoft Sans Serif"
        Me.ToolTip1.SetToolTip(Me.ComboBox_FontName, "Choose a font to use for the program. Use Arial for a good resyult.")
        '
        'LabelNC2
        '
        Me.LabelNC2.AutoSize = True
        Me.LabelNC2.Location = New System.Drawing.Point(8, 161)
        Me.LabelNC2.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNC2.Name = "LabelNC2"
        Me.LabelNC2.Size = New System.Drawing.Size(117, 16)
        Me.LabelNC2.TabIndex = 1283
        Me.LabelNC2.Text = "Active Font Name:"
        '
        'LabelNC3
        '
        Me.LabelNC3.AutoSize = True
        Me.LabelNC3.Location = New System.Drawing.Point(8, 192)
        Me.LabelNC3.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNC3.Name = "LabelNC3"
        Me.LabelNC3.Size = New System.Drawing.Size(108, 16)
        Me.LabelNC3.TabIndex = 1
        Me.LabelNC3.Text = "Report Font Size"
        '
        'DropDown_PageOrientation
        '
        Me.DropDown_PageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropDown_PageOrientation.FormattingEnabled = True
        Me.DropDown_PageOrientation.Location = New System.Drawing.Point(123, 56)
        Me.DropDown_PageOrientation.Margin = New System.Windows.Forms.Padding(5, 5, 0, 15)
        Me.DropDown_PageOrientation.Name = "DropDown_PageOrientation"
        Me.DropDown_PageOrientation.Size = New System.Drawing.Size(96, 24)
        Me.DropDown_PageOrientation.TabIndex = 1
        Me.DropDown_PageOrientation.Tag = ""
        Me.ToolTip1.SetToolTip(Me.DropDown_PageOrientation, "Select either Portrait or Landscape")
        '
        'LabelNC17
        '
        Me.LabelNC17.AutoSize = True
        Me.LabelNC17.Location = New System.Drawing.Point(8, 59)
        Me.LabelNC17.Margin = New System.Windows.Forms.Padding(5)
        Me.LabelNC17.Name = "LabelNC17"
        Me.LabelNC17.Size = New System.Drawing.Size(108, 16)
        Me.LabelNC17.TabIndex = 1
        Me.LabelNC17.Text = "Page Orientation"
        '
        'PanelHeadingUnderlineTop3
        '
        Me.PanelHeadingUnderlineTop3.AutoSize = True
        Me.PanelHeadingUnderlineTop3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelHeadingUnderlineTop3.Controls.Add(Me.Btn_AllReportOptions)
        Me.PanelHeadingUnderlineTop3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeadingUnderlineTop3.LabelText = "More Options"
        Me.PanelHeadingUnderlineTop3.Location = New System.Drawing.Point(10, 413)
        Me.PanelHeadingUnderlineTop3.Name = "PanelHeadingUnderlineTop3"
        Me.PanelHeadingUnderlineTop3.Size = New System.Drawing.Size(366, 73)
        Me.PanelHeadingUnderlineTop3.TabIndex = 2
        '
        'Btn_AllReportOptions
        '
        Me.Btn_AllReportOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_AllReportOptions.Image = CType(ImageResources.Options, System.Drawing.Image)
        Me.Btn_AllReportOptions.Location = New System.Drawing.Point(10, 28)
        Me.Btn_AllReportOptions.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.Btn_AllReportOptions.Name = "Btn_AllReportOptions"
        Me.Btn_AllReportOptions.Size = New System.Drawing.Size(346, 40)
        Me.Btn_AllReportOptions.TabIndex = 1
        Me.Btn_AllReportOptions.Text = "Set Program Options"
        Me.Btn_AllReportOptions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_AllReportOptions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Btn_AllReportOptions, "Open the Dialog box for setting all of the program's option.")
        Me.Btn_AllReportOptions.UseVisualStyleBackColor = True
        '
        'Panel_Close
        '
        Me.Panel_Close.Controls.Add(Me.Btn_Close)
        Me.Panel_Close.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Close.Location = New System.Drawing.Point(5, 510)
        Me.Panel_Close.Name = "Panel_Close"
        Me.Panel_Close.Size = New System.Drawing.Size(388, 29)
        Me.Panel_Close.TabIndex = 121
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_Close.Location = New System.Drawing.Point(314, 4)
        Me.Btn_Close.Margin = New System.Windows.Forms.Padding(5)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(75, 26)
        Me.Btn_Close.TabIndex = 2
        Me.Btn_Close.Text = "Close"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'PanelBlueBorder2
        '
        Me.PanelBlueBorder2.Controls.Add(Me.PanelFormBack1)
        Me.PanelBlueBorder2.Location = New System.Drawing.Point(0, 0)
        Me.PanelBlueBorder2.Name = "PanelBlueBorder2"
        Me.PanelBlueBorder2.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelBlueBorder2.Size = New System.Drawing.Size(400, 546)
        Me.PanelBlueBorder2.TabIndex = 123
        '
        'ToolTip1
        '
        Me.ToolTip1.ForeColor = System.Drawing.Color.Transparent
        '
        'ToolbarPopupFrm
        '
        Me.AcceptButton = Me.Btn_Close
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(400, 546)
        Me.Controls.Add(Me.PanelBlueBorder2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ToolbarPopupFrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RENLEVO"
        Me.PanelFormBack1.ResumeLayout(False)
        Me.PanelFormBack1.PerformLayout()
        Me.Panel_ReportOptions.ResumeLayout(False)
        Me.Panel_ReportOptions.PerformLayout()
        Me.PanelNC3.ResumeLayout(False)
        Me.PanelNC3.PerformLayout()
        Me.PanelHeadingUnderlineTop4.ResumeLayout(False)
        Me.PanelHeadingUnderlineTop4.PerformLayout()
        CType(Me.Spin_FooterFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Spin_ReportFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelHeadingUnderlineTop3.ResumeLayout(False)
        Me.PanelHeadingUnderlineTop3.PerformLayout()
        Me.Panel_Close.ResumeLayout(False)
        Me.PanelBlueBorder2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelFormBack1 As PanelFormBack
    Friend WithEvents Panel_Close As PanelNC
    Friend WithEvents Btn_Close As ButtonNC
    Friend WithEvents PanelBlueBorder2 As PanelBlueBorder
    Friend WithEvents Panel_ReportOptions As PanelBlueBorder
    Friend WithEvents PanelNC3 As PanelNC
    Friend WithEvents CheckBox_PageBreaks As CheckBoxNC
    Friend WithEvents LabelNC17 As LabelNC
    Friend WithEvents CheckBox_AutosaveProcSettings As CheckBoxNC
    Friend WithEvents Btn_AllReportOptions As ButtonNC
    Friend WithEvents DropDown_PageOrientation As ComboBoxNC
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LabelNC2 As LabelNC
    Friend WithEvents LabelNC3 As LabelNC
    Friend WithEvents ComboBox_FontName As ComboBoxNC
    Friend WithEvents Spin_ReportFontSize As SpinBoxNC
    Friend WithEvents Spin_FooterFontSize As SpinBoxNC
    Friend WithEvents LabelNC1 As LabelNC
    Friend WithEvents CheckBox_HighlightSolveFor As CheckBoxNC
    Friend WithEvents LabelNC25 As LabelNC
    Friend WithEvents Btn_HighlightSolveForColor As SplitButton
    Friend WithEvents PanelHeadingUnderlineTop3 As PanelHeadingUnderlineTop
    Friend WithEvents PanelHeadingUnderlineTop4 As PanelHeadingUnderlineTop
    Friend WithEvents HeadingLine2 As HeadingLine
    Friend WithEvents HeadingLine3 As HeadingLine
    Friend WithEvents HeadingLine1 As HeadingLine
    Friend WithEvents HeadingLine4 As HeadingLine
End Class
End Namespace
