Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox0, CheckBox1, CheckBox2, CheckBox22, CheckBox3, CheckBox32, CheckBox4, CheckBox42, CheckBox5, CheckBox52, CheckBox6 As CheckBoxNC
    Friend WithEvents SpinBox0, SpinBox2, SpinBox22, SpinBox3, SpinBox32, SpinBox4, SpinBox42, SpinBox5 As SpinBoxNC
    Friend WithEvents Label5, Label9, Label10, Label12, Label14, Label16, Label42 As LabelNC
    Friend WithEvents Button3, Button4, Button5, Button6, Button7, Button8, Button9, Button10 As ButtonNC
    Friend WithEvents TextBox0 As TextBoxNC
    Friend WithEvents ComboBox0 As ComboBoxNC

    Private Function GetCheckBox() As CheckBoxNC
        Return CheckBox0
    End Function
    Private Function GetCheckBox1() As CheckBoxNC
        Return CheckBox1
    End Function
    Private Function GetCheckBox2() As CheckBoxNC
        Return CheckBox2
    End Function
    Private Function GetCheckBox22() As CheckBoxNC
        Return CheckBox22
    End Function
    Private Function GetCheckBox3() As CheckBoxNC
        Return CheckBox3
    End Function
    Private Function GetCheckBox32() As CheckBoxNC
        Return CheckBox32
    End Function
    Private Function GetCheckBox4() As CheckBoxNC
        Return CheckBox4
    End Function
    Private Function GetCheckBox42() As CheckBoxNC
        Return CheckBox42
    End Function
    Private Function GetCheckBox5() As CheckBoxNC
        Return CheckBox5
    End Function
    Private Function GetCheckBox52() As CheckBoxNC
        Return CheckBox52
    End Function
    Private Function GetCheckBox6() As CheckBoxNC
        Return CheckBox6
    End Function
    Private Sub SetCheckBox(ByVal value As CheckBoxNC)
        CheckBox0 = value
    End Sub
    Private Sub SetCheckBox1(ByVal value As CheckBoxNC)
        CheckBox1 = value
    End Sub
    Private Sub SetCheckBox2(ByVal value As CheckBoxNC)
        CheckBox22 = value
    End Sub
    Private Sub SetCheckBox22(ByVal value As CheckBoxNC)
        CheckBox2 = value
    End Sub
    Private Sub SetCheckBox3(ByVal value As CheckBoxNC)
        CheckBox32 = value
    End Sub
    Private Sub SetCheckBox32(ByVal value As CheckBoxNC)
        CheckBox3 = value
    End Sub
    Private Sub SetCheckBox4(ByVal value As CheckBoxNC)
        CheckBox42 = value
    End Sub
    Private Sub SetCheckBox42(ByVal value As CheckBoxNC)
        CheckBox4 = value
    End Sub
    Private Sub SetCheckBox5(ByVal value As CheckBoxNC)
        CheckBox5 = value
    End Sub
    Private Sub SetCheckBox52(ByVal value As CheckBoxNC)
        CheckBox52 = value
    End Sub
    Private Sub SetCheckBox6(ByVal value As CheckBoxNC)
        CheckBox6 = value
    End Sub
    Private Function GetSpinBox() As SpinBoxNC
        Return SpinBox0
    End Function
    Private Function GetSpinBox2() As SpinBoxNC
        Return SpinBox2
    End Function
    Private Function GetSpinBox22() As SpinBoxNC
        Return SpinBox22
    End Function
    Private Function GetSpinBox3() As SpinBoxNC
        Return SpinBox3
    End Function
    Private Function GetSpinBox32() As SpinBoxNC
        Return SpinBox32
    End Function
    Private Function GetSpinBox4() As SpinBoxNC
        Return SpinBox4
    End Function
    Private Function GetSpinBox42() As SpinBoxNC
        Return SpinBox42
    End Function
    Private Function GetSpinBox5() As SpinBoxNC
        Return SpinBox5
    End Function
    Private Function GetLabel5() As LabelNC
        Return Label5
    End Function
    Private Function GetLabel9() As LabelNC
        Return Label9
    End Function
    Private Function GetLabel10() As LabelNC
        Return Label10
    End Function
    Private Function GetLabel12() As LabelNC
        Return Label12
    End Function
    Private Function GetLabel14() As LabelNC
        Return Label14
    End Function
    Private Function GetLabel16() As LabelNC
        Return Label16
    End Function
    Private Function GetLabel42() As LabelNC
        Return Label42
    End Function
    Private Sub SetLabel10(ByVal value As LabelNC)
        Label10 = value
    End Sub
    Private Sub SetLabel12(ByVal value As LabelNC)
        Label12 = value
    End Sub
    Private Sub SetLabel16(ByVal value As LabelNC)
        Label16 = value
    End Sub
    Private Function GetButton3() As ButtonNC
        Return Button3
    End Function
    Private Function GetButton4() As ButtonNC
        Return Button4
    End Function
    Private Function GetButton5() As ButtonNC
        Return Button5
    End Function
    Private Function GetButton6() As ButtonNC
        Return Button6
    End Function
    Private Function GetButton7() As ButtonNC
        Return Button7
    End Function
    Private Function GetButton8() As ButtonNC
        Return Button8
    End Function
    Private Function GetButton9() As ButtonNC
        Return Button9
    End Function
    Private Function GetButton10() As ButtonNC
        Return Button10
    End Function
    Private Function GetTextBox() As TextBoxNC
        Return TextBox0
    End Function
    Private Function GetComboBox() As ComboBoxNC
        Return ComboBox0
    End Function
    Private Function GetTabControl() As TabControlNC
        Return TabControlNC1
    End Function

    Private Shared Function Make(Of T As {Control, New})(ByVal name As String) As T
        Return New T() With {.Name = name}
    End Function

    Private Shared Function Spin(ByVal name As String, ByVal minimum As Decimal, ByVal maximum As Decimal) As SpinBoxNC
        Return New SpinBoxNC() With {.Name = name, .Minimum = minimum, .Maximum = maximum, .Width = 80}
    End Function

    ''' <summary>A line of controls side by side.</summary>
    Private Shared Function Row(ByVal ParamArray controls() As Control) As FlowLayoutPanel
        Dim line As New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        line.Controls.AddRange(controls)
        Return line
    End Function

    ''' <summary>A tab page whose controls stand one under the other.</summary>
    Private Shared Function Page(ByVal tab As TabPage, ByVal ParamArray controls() As Control) As TabPage
        Dim column As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .Padding = New Padding(10)}
        column.Controls.AddRange(controls)
        tab.Controls.Add(column)
        Return tab
    End Function

    ''' <summary>
    ''' Makes the controls the dialog's code reads and writes, on six pages: report contents,
    ''' report format, input, calculation, folders and program, with OK and Cancel below.
    ''' </summary>
    Private Sub InitializeComponent()
        _components = New System.ComponentModel.Container()
        CheckBox0 = New CheckBoxNC() With {.Name = "CheckBox0", .AutoSize = True}
        CheckBox1 = New CheckBoxNC() With {.Name = "CheckBox1", .AutoSize = True}
        CheckBox2 = New CheckBoxNC() With {.Name = "CheckBox2", .AutoSize = True}
        CheckBox22 = New CheckBoxNC() With {.Name = "CheckBox22", .AutoSize = True}
        CheckBox3 = New CheckBoxNC() With {.Name = "CheckBox3", .AutoSize = True}
        CheckBox32 = New CheckBoxNC() With {.Name = "CheckBox32", .AutoSize = True}
        CheckBox4 = New CheckBoxNC() With {.Name = "CheckBox4", .AutoSize = True}
        CheckBox42 = New CheckBoxNC() With {.Name = "CheckBox42", .AutoSize = True}
        CheckBox5 = New CheckBoxNC() With {.Name = "CheckBox5", .AutoSize = True}
        CheckBox52 = New CheckBoxNC() With {.Name = "CheckBox52", .AutoSize = True}
        CheckBox6 = New CheckBoxNC() With {.Name = "CheckBox6", .AutoSize = True}
        Check_NoReportFormatMsg = Make(Of CheckBoxNC)("Check_NoReportFormatMsg")
        Check_HighlightSolveFor = Make(Of CheckBoxNC)("Check_HighlightSolveFor")
        Check_AutosaveProcSettings = Make(Of CheckBoxNC)("Check_AutosaveProcSettings")
        Check_CheckForUpdates = Make(Of CheckBoxNC)("Check_CheckForUpdates")
        LabelNC17 = Make(Of LabelNC)("LabelNC17")
        LabelNC19 = Make(Of LabelNC)("LabelNC19")
        LabelNC25 = Make(Of LabelNC)("LabelNC25")
        Label5 = New LabelNC() With {.Name = "Label5", .AutoSize = True}
        Label9 = New LabelNC() With {.Name = "Label9", .AutoSize = True}
        Label10 = New LabelNC() With {.Name = "Label10", .AutoSize = True}
        Label12 = New LabelNC() With {.Name = "Label12", .AutoSize = True}
        Label14 = New LabelNC() With {.Name = "Label14", .AutoSize = True}
        Label16 = New LabelNC() With {.Name = "Label16", .AutoSize = True}
        Label42 = New LabelNC() With {.Name = "Label42", .AutoSize = True}
        Button3 = New ButtonNC() With {.Name = "Button3", .Size = New Size(28, 23), .Text = "..."}
        Button4 = New ButtonNC() With {.Name = "Button4", .Size = New Size(28, 23), .Text = "..."}
        Button5 = New ButtonNC() With {.Name = "Button5", .Size = New Size(28, 23), .Text = "..."}
        Button6 = New ButtonNC() With {.Name = "Button6", .Size = New Size(28, 23), .Text = "..."}
        Button7 = New ButtonNC() With {.Name = "Button7", .Size = New Size(28, 23), .Text = "..."}
        Button8 = New ButtonNC() With {.Name = "Button8", .Size = New Size(28, 23), .Text = "..."}
        Button9 = New ButtonNC() With {.Name = "Button9", .Size = New Size(28, 23), .Text = "..."}
        Button10 = New ButtonNC() With {.Name = "Button10", .Size = New Size(28, 23), .Text = "..."}
        Btn_PageTitleColor = Make(Of SplitButton)("Btn_PageTitleColor")
        Btn_PageHeaderColor = Make(Of SplitButton)("Btn_PageHeaderColor")
        Btn_TableTitleColor = Make(Of SplitButton)("Btn_TableTitleColor")
        Btn_TableLineColor = Make(Of SplitButton)("Btn_TableLineColor")
        Btn_TableTextColor = Make(Of SplitButton)("Btn_TableTextColor")
        Btn_HighlightSolveForColor = Make(Of SplitButton)("Btn_HighlightSolveForColor")
        Btn_Update = Make(Of ButtonNC)("Btn_Update")
        Btn_OK = New Button() With {.Name = "Btn_OK", .Text = "OK", .DialogResult = DialogResult.OK}
        Btn_Cancel = New Button() With {.Name = "Btn_Cancel", .DialogResult = DialogResult.Cancel}
        ComboBox_FontName = Make(Of ComboBoxNC)("ComboBox_FontName")
        ComboBox_FontName.Items.AddRange(FontFamily.Families.Select(Function(f) CObj(f.Name)).ToArray())
        DropDown_TableLines = New ComboBoxNC() With {.Name = "DropDown_TableLines", .DropDownStyle = ComboBoxStyle.DropDownList}
        DropDown_PageSize = New ComboBoxNC() With {.Name = "DropDown_PageSize", .DropDownStyle = ComboBoxStyle.DropDownList}
        DropDown_PageOrientation = New ComboBoxNC() With {.Name = "DropDown_PageOrientation", .DropDownStyle = ComboBoxStyle.DropDownList}
        DropDown_UpdateCheckFreq = New ComboBoxNC() With {.Name = "DropDown_UpdateCheckFreq", .DropDownStyle = ComboBoxStyle.DropDownList}
        ComboBox0 = New ComboBoxNC() With {.Name = "ComboBox0", .DropDownStyle = ComboBoxStyle.DropDownList}
        TextBox0 = New TextBoxNC() With {.Name = "TextBox0", .Width = 300}
        Spin_ReportFontSize = Spin("Spin_ReportFontSize", 2, 72)
        Spin_FootnoteFontSize = Spin("Spin_FootnoteFontSize", 2, 72)
        SpinBox5 = Spin("SpinBox5", 1, 100000)
        SpinBox42 = Spin("SpinBox42", 1, 100000)
        SpinBox22 = Spin("SpinBox22", 0, 100000)
        SpinBox32 = Spin("SpinBox32", 0, 100000)
        SpinBox3 = Spin("SpinBox3", -20, 0)
        SpinBox0 = Spin("SpinBox0", -20, 0)
        SpinBox4 = Spin("SpinBox4", 0, 10000000)
        SpinBox2 = Spin("SpinBox2", 0, 10000000)
        AddHandler Btn_OK.Click, AddressOf OnOkClick
        AddHandler Btn_Cancel.Click, AddressOf OnCancelClick

        TabControlNC1 = New TabControlNC() With {.Name = "TabControlNC1", .Dock = DockStyle.Fill}
        TabControlNC1.TabPages.AddRange({
            Page(New TabPage(), CheckBox22, CheckBox0, CheckBox42, CheckBox3, CheckBox52, CheckBox5, CheckBox32, CheckBox6, CheckBox4, CheckBox2, CheckBox1, Check_NoReportFormatMsg, Row(Check_HighlightSolveFor, LabelNC25, Btn_HighlightSolveForColor)),
            Page(New TabPage(), ComboBox_FontName, Row(Spin_ReportFontSize, Spin_FootnoteFontSize), Row(DropDown_TableLines, LabelNC17, Btn_TableLineColor), Row(Btn_PageTitleColor, Btn_PageHeaderColor, Btn_TableTitleColor, Btn_TableTextColor), Row(DropDown_PageSize, DropDown_PageOrientation)),
            Page(New TabPage(), TextBox0, ComboBox0, Row(SpinBox5, SpinBox42), Row(SpinBox22, SpinBox32)),
            Page(New TabPage(), Row(SpinBox3, Label42), Row(SpinBox0, Label5), Row(SpinBox4, SpinBox2)),
            Page(New TabPage(), Row(Label12, Button4, Button5), Row(Label10, Button7, Button3), Row(Label16, Button10, Button9), Row(Label14, Button8), Row(Label9, Button6)),
            Page(New TabPage(), Check_AutosaveProcSettings, Check_CheckForUpdates, Row(LabelNC19, DropDown_UpdateCheckFreq, Btn_Update))})
        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        buttons.Controls.AddRange({Btn_Cancel, Btn_OK})
        Controls.AddRange({TabControlNC1, buttons})
        AcceptButton = Btn_OK
        CancelButton = Btn_Cancel
        HelpButton = True
        MaximizeBox = False
        MinimizeBox = False
    End Sub

End Class
End Namespace
