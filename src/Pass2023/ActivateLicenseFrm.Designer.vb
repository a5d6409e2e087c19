Imports GroupSequential
Namespace Global.Pass2023
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class ActivateLicenseFrm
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
        Me.components = New System.ComponentModel.Container
        Me.PanelFormBack1 = New SplitButtonControls.PanelFormBack
        Me.PanelBlueBorder1 = New SplitButtonControls.PanelBlueBorder
        Me.PanelNC1 = New SplitButtonControls.PanelNC
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label_Heading = New SplitButtonControls.LabelNC
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelFormBack1.SuspendLayout()
        Me.PanelBlueBorder1.SuspendLayout()
        Me.PanelNC1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelFormBack1
        '
        Me.PanelFormBack1.Controls.Add(Me.PanelBlueBorder1)
        Me.PanelFormBack1.Location = New System.Drawing.Point(0, 0)
        Me.PanelFormBack1.Name = "PanelFormBack1"
        Me.PanelFormBack1.Padding = New System.Windows.Forms.Padding(5)
        Me.PanelFormBack1.Size = New System.Drawing.Size(410, 105)
        Me.PanelFormBack1.TabIndex = 3
        '
        'PanelBlueBorder1
        '
        Me.PanelBlueBorder1.Controls.Add(Me.PanelNC1)
        Me.PanelBlueBorder1.Location = New System.Drawing.Point(5, 5)
        Me.PanelBlueBorder1.Name = "PanelBlueBorder1"
        Me.PanelBlueBorder1.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelBlueBorder1.Size = New System.Drawing.Size(400, 95)
        Me.PanelBlueBorder1.TabIndex = 122
        '
        'PanelNC1
        '
        Me.PanelNC1.BackColor = System.Drawing.Color.White
        Me.PanelNC1.Controls.Add(Me.Label_Heading)
        Me.PanelNC1.Controls.Add(Me.ProgressBar1)
        Me.PanelNC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelNC1.Location = New System.Drawing.Point(1, 1)
        Me.PanelNC1.Name = "PanelNC1"
        Me.PanelNC1.Padding = New System.Windows.Forms.Padding(10, 5, 10, 10)
        Me.PanelNC1.Size = New System.Drawing.Size(398, 93)
        Me.PanelNC1.TabIndex = 0
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 48)
        Me.ProgressBar1.MarqueeAnimationSpeed = 50
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(370, 30)
        Me.ProgressBar1.Step = 20
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 0
        '
        'Label_Heading
        '
        Me.Label_Heading.AutoSize = True
        Me.Label_Heading.Location = New System.Drawing.Point(11, 18)
        Me.Label_Heading.Name = "Label_Heading"
        Me.Label_Heading.Size = New System.Drawing.Size(121, 16)
        Me.Label_Heading.TabIndex = 1
        Me.Label_Heading.Text = "Activating license..."
        '
        'Timer1
        '
        Me.Timer1.Interval = 4000
        '
        'ActivateLicenseFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(410, 105)
        Me.Controls.Add(Me.PanelFormBack1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActivateLicenseFrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "License"
        Me.PanelFormBack1.ResumeLayout(False)
        Me.PanelBlueBorder1.ResumeLayout(False)
        Me.PanelNC1.ResumeLayout(False)
        Me.PanelNC1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelFormBack1 As SplitButtonControls.PanelFormBack
    Friend WithEvents PanelBlueBorder1 As SplitButtonControls.PanelBlueBorder
    Friend WithEvents PanelNC1 As SplitButtonControls.PanelNC
    Friend WithEvents Label_Heading As SplitButtonControls.LabelNC
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
End Namespace
