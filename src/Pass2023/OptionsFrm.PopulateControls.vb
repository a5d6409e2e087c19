' Loads the options form's controls from the shared settings in GroupSequential.Globals and
' GroupSequential.FormatSettings. Small Init helpers fill check boxes, spin boxes, combo boxes,
' color split buttons, a text box and labels, and each helper gets the control, the stored value
' and a field of this form. Some enabled states and label texts are built from fields set a few
' lines earlier, so the order of the calls matters. Most of the button click hooks are attached at
' the end.
Option Strict Off
Option Explicit On

Imports GroupSequential
Imports SplitButtonControls
Imports GroupSequential.ArgumentBridge
Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
	Inherits System.Windows.Forms.Form

	Private Sub PopulateControls()
		Dim itemList As String
		' The font name combo is set through DataFileUtils rather than an Init helper; the stored
		' font name and a flag field go with it.
		GroupSequential.DataFileUtils.SetComboText(ComboBox_FontName, GroupSequential.Globals.FontSettings.Font.FontName, FontName, FontNameFlag)
		InitSpinBoxInt(Spin_ReportFontSize, GroupSequential.Globals.FontSettings.Font.Size, FontSize)
		InitSpinBoxInt(Spin_FootnoteFontSize, GroupSequential.Globals.FootnoteFontSize, SpinSetting)
		InitCheckBox(CheckBox22, GroupSequential.Globals.ReportOption1, CheckSetting1)
		InitCheckBox(CheckBox0, GroupSequential.Globals.ReportOption2, CheckSetting2)
		InitCheckBox(CheckBox42, GroupSequential.Globals.ReportOption3, CheckSetting3)
		' The table line style combo gets its item list from a shared text item, and the chosen
		' index is kept in ComboSetting.
		InitComboBoxIndex(DropDown_TableLines, GroupSequential.Globals.TextItems(3364), GroupSequential.Globals.TableLineStyle, ComboSetting)
		' This runs right after the table line combo is loaded, before the remaining report
		' options are set.
		UpdateDependentControlsState()
		InitCheckBox(CheckBox3, GroupSequential.Globals.ReportOption4, CheckSetting4)
		InitCheckBox(CheckBox52, GroupSequential.Globals.ReportOption5, CheckSetting5)
		InitCheckBox(CheckBox5, GroupSequential.Globals.ReportOption6, CheckSetting6)
		InitSplitButton(Btn_PageTitleColor, GroupSequential.Globals.PageTitleColor, ColorSetting4)
		InitSplitButton(Btn_PageHeaderColor, GroupSequential.Globals.PageHeaderColor, ColorSetting1)
		InitSplitButton(Btn_TableTitleColor, GroupSequential.Globals.TableTitleColor, ColorSetting2)
		InitSplitButton(Btn_TableLineColor, GroupSequential.Globals.TableLineColor, ColorSetting3)
		InitSplitButton(Btn_TableTextColor, GroupSequential.Globals.TableTextColor, ColorSetting5)
		InitCheckBox(Check_HighlightSolveFor, GroupSequential.Globals.ReportEnabled, CheckSetting7)
		InitSplitButton(Btn_HighlightSolveForColor, GroupSequential.Globals.HighlightSolveForColor, ColorSetting6)
		' This runs after the highlight check box and its color button are loaded, the two
		' controls it follows.
		UpdateCheckDependentState()
		InitCheckBox(CheckBox32, GroupSequential.Globals.ReportOption7, CheckSetting8)
		InitCheckBox(CheckBox6, GroupSequential.Globals.ReportOption8, CheckSetting9)
		InitCheckBox(Check_NoReportFormatMsg, GroupSequential.Globals.NoReportFormatMsg, CheckSetting10)
		InitCheckBox(CheckBox4, GroupSequential.Globals.ReportOption9, CheckSetting11)
		InitCheckBox(Check_AutosaveProcSettings, GroupSequential.Globals.AutosaveProcSettings, CheckSetting14)
		InitCheckBox(Check_CheckForUpdates, GroupSequential.Globals.CheckForUpdatesSetting, CheckSetting15)
		' The update check frequency combo gets its item list from the string table and keeps its
		' index in CheckSetting16.
		InitComboBoxIndex(DropDown_UpdateCheckFreq, StringTable.GetString(135445), GroupSequential.Globals.UpdateCheckFrequency, CheckSetting16)
		LabelNC19.Enabled = CheckSetting15 <> 0
		DropDown_UpdateCheckFreq.Enabled = CheckSetting15 <> 0
		HookButtonClick(Btn_Update)
		InitCheckBox(CheckBox2, GroupSequential.Globals.ReportOption10, CheckSetting12)
		InitCheckBox(CheckBox1, GroupSequential.Globals.ReportOption11, CheckSetting13)
		itemList = StringTable.GetString(135761)
		' The stored list default is converted with CInt before it is used as the combo index.
		InitComboBoxIndex(ComboBox0, itemList, CInt(GroupSequential.Globals.ListSelectionDefault), ListSelection)
		InitTextBox(1, TextBox0, GroupSequential.Globals.DefaultText, TextBoxValue)
		InitSpinBoxInt(SpinBox5, GroupSequential.FormatSettings.DefaultColumnCount, NumberSetting3)
		InitSpinBoxInt(SpinBox42, GroupSequential.FormatSettings.DefaultRowCount, NumberSetting4)
		InitSpinBoxInt(SpinBox22, GroupSequential.FormatSettings.RecordHandle, NumberSetting1)
		InitSpinBoxInt(SpinBox32, GroupSequential.FormatSettings.EnvironmentHandle, NumberSetting2)
		InitSpinBoxInt(SpinBox3, GroupSequential.Globals.ToleranceExponent2, LabelIndex2)
		' The label text joins a string table entry with FormatPowerOfTen of the exponent that the
		' spin box above just stored in LabelIndex2. The spin box must be loaded first for the
		' label to match it.
		SetLabelText(Label42, StringTable.GetString(116314) & FormatPowerOfTen(LabelIndex2), "")
		InitSpinBoxInt(SpinBox0, GroupSequential.Globals.ToleranceExponent, LabelIndex1)
		' The same pattern repeats for the second tolerance exponent, using LabelIndex1 from the
		' spin box just above.
		SetLabelText(Label5, StringTable.GetString(116314) & FormatPowerOfTen(LabelIndex1), "")
		InitSpinBoxDouble(SpinBox4, GroupSequential.Globals.MaxIterations, SpacingValue)
		InitSpinBoxDouble(SpinBox2, GroupSequential.Globals.MaxIterations2, ScaleValue)
		InitComboBoxIndex(DropDown_PageSize, GroupSequential.Globals.TextItems(3363), GroupSequential.Globals.PageSizeSetting, AlignmentSetting)
		InitComboBoxIndex(DropDown_PageOrientation, GroupSequential.Globals.TextItems(3362), GroupSequential.Globals.PageOrientationSetting, BorderSetting)
		SetLabelText(Label12, GroupSequential.Globals.ContinuationState.Description, LabelText3)
		SetLabelText(Label10, GroupSequential.Globals.InfoText1, LabelText1)
		SetLabelText(Label16, GroupSequential.Globals.InfoText2, LabelText4)
		SetLabelText(Label9, GroupSequential.Globals.HelpUrl, "")
		' The shown report location is built from the report path, a string table separator and
		' the report prefix, joined in that order.
		SetLabelText(Label14, GroupSequential.Globals.ReportPath & StringTable.GetString(23199) & GroupSequential.Globals.ReportPrefix, LabelText2)
		HookButtonClick(Button4)
		HookButtonClick(Button7)
		HookButtonClick(Button10)
		HookButtonClick(Button9)
		HookButtonClick(Button6)
		HookButtonClick(Button5)
		HookButtonClick(Button3)
		HookButtonClick(Button8)
	End Sub
End Class
End Namespace
